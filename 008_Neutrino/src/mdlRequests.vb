Imports ClientServer
Imports GalneVex
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon
''' <summary>
''' Builds request structures and sends them to the interactive server (SendMsg2RC) or the broadcast
''' server (SendMsg2BC). Each method logs its own exceptions, so Boolean methods return False on
''' failure.
''' </summary>
Public Module mdlRequests
    ''' <summary>
    ''' Module-level log writer, created when the module's shared fields are first initialized. Its
    ''' path is built from the executable's startup folder, so the logs subfolder moves with the
    ''' installation rather than with the current working directory.
    ''' </summary>
    Dim oLog As New ClassLibrary.clsWriteLog(Application.StartupPath & "\logs\ScripReq.log")

    ''' <summary>
    ''' Heartbeat to the interactive server. The result of SendMsg2RC is dropped, so a caller cannot
    ''' tell from here whether the heartbeat went out. Only an exception leaves a trace, and that
    ''' trace is in the error log.
    ''' </summary>
    Public Sub ReqSendHtBt()
        Try
            ' The heartbeat carries no payload.
            SendMsg2RC(New Byte() {}, MessageCodes.HT_BT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Logs the user off. The login flag is cleared, a logout message goes to the interactive
    ''' server when connected, and the local OnLogout handling runs in either case.
    ''' </summary>
    Public Sub RequestLogOff()
        Try
            Dim stLogout As New ClientCode
            ' Concatenating with "" turns a Nothing UserID into an empty string before it is
            ' stored in the structure. Every ClientCode payload in this module built from UserID
            ' with & "" relies on this.
            stLogout.ClientCode = gblVar.UserID & ""

            ' The login status is cleared first. OnLogout runs whether or not the interactive
            ' server is connected, and the logout message is sent only when it is connected.
            gblVar.AppLoginStatus = False

            If (g_objRC.IsConnected) Then
                ' The send comes before OnLogout, so the logout request is issued before the local
                ' logout handling runs.
                SendMsg2RC(Struct2Bytes(stLogout), MessageCodes.REQ_LOGOUT)

                OnLogout()
            Else
                OnLogout()
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Announces the logged-in user to the interactive server with the RCCONN code. It uses the
    ''' same single-field ClientCode payload and the same Nothing-to-empty handling as the logout
    ''' request.
    ''' </summary>
    Public Sub SendRCConn()
        Try
            Dim stRCConn As New ClientCode
            stRCConn.ClientCode = gblVar.UserID & ""
            SendMsg2RC(Struct2Bytes(stRCConn), MessageCodes.RCCONN)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ReqResetPwd, ReqResetTrxPwd and ReqResetBothPwd all serialize the same PwdDetails structure
    ''' and differ only in message code. The caller's structure decides which user and which
    ''' passwords are named.
    ''' </summary>
    Public Function ReqResetPwd(ByVal stPwdDet As PwdDetails) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stPwdDet), MessageCodes.RESET_PASSWORD)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ReqResetTrxPwd(ByVal stPwdDet As PwdDetails) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stPwdDet), MessageCodes.RESET_TRX_PASSWORD)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ReqResetBothPwd(ByVal stPwdDet As PwdDetails) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stPwdDet), MessageCodes.RESET_BOTH_PASSWORDS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds one ChangeStatus packet for a list of clients and sends it with the caller's message
    ''' code. The suspend, revoke, reactivate and unlock helpers further down all call it with a
    ''' one-element list. A Nothing list throws on Length, and the logged exception makes the
    ''' function return False.
    ''' </summary>
    Public Function RequestSRAU(ByVal aClients() As String, ByVal MsgCd As MessageCodes) As Boolean
        Try
            ' An empty client list returns False without sending anything.
            If (aClients.Length = 0) Then Return False

            ' ChangeStatus comes from the mdlAdmin structures.
            Dim stRes As New mdlAdmin.ChangeStatus
            ' ClientCodes has 500 fixed slots. More than 500 clients throws inside the loop, the
            ' error is logged, and False is returned with nothing sent.
            ReDim stRes.ClientCodes(499)
            stRes.ActionBy = gblVar.UserID
            ' NoOfRecs tells the receiver how many of the 500 slots hold real codes. For example,
            ' 3 clients fill slots 0 to 2, set NoOfRecs to 3, and leave the other 497 slots at
            ' their defaults.
            stRes.NoOfRecs = aClients.Length
            For iIndex As Integer = 0 To aClients.Length - 1
                stRes.ClientCodes(iIndex).ClientCode = aClients(iIndex)
            Next
            Return SendMsg2RC(Struct2Bytes(stRes), MsgCd)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Asks which clients are mapped to the logged-in administrator. The payload carries the user's
    ''' own ID and user type, both read from gblVar when the call is made.
    ''' </summary>
    Public Sub RequestMappedClients()
        Try
            Dim stOTRR As New MappedClientsRequest

            stOTRR.AdminCode = gblVar.UserID
            stOTRR.ClientType = gblVar.ClientType

            SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.MAPPEDCLIENTS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Activity report for one client. Only ClientCode is set, so the time window and dealer fields
    ''' of OrdersTradesReportRequest keep their defaults.
    ''' </summary>
    Public Sub ReqActivityRep(ByVal sClCd As String)
        Try
            Dim stOTRR As New OrdersTradesReportRequest

            stOTRR.ClientCode = sClCd

            SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.ACTIVITY)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-requests the order, trade and spread order books. Each request is either sent at once or,
    ''' while the scrip master is still downloading, parked in g_htReqAfterScripMastDwnld. bFullDnld
    ''' forces a purge and a download from time 0. Without it, only the user types not listed below
    ''' ask incrementally from the latest time already held.
    ''' </summary>
    Public Sub RequestOrdTrdBook(Optional ByVal bFullDnld As Boolean = False)
        Try
            ' The downloaded flags are reset before the books are cleared and re-requested, so a
            ' stale True cannot survive a re-download.
            gblVar.OrdBkDwnlded = False
            gblVar.TrdBkDwnlded = False
            gblVar.SpdOrdBkDwnlded = False

            Dim stOTRR As New OrdersTradesReportRequest
            ' Each book object is created only when missing, always keyed by UserID. An existing
            ' book keeps its identity and is only cleared or flagged below.
            If (g_objOrderBook Is Nothing) Then g_objOrderBook = New clsOrderBook(gblVar.UserID)
            If (g_objTradeBook Is Nothing) Then g_objTradeBook = New clsTradeBook(gblVar.UserID)
            If (g_objNetPosn Is Nothing) Then g_objNetPosn = New clsNetPosn(gblVar.UserID)
            If (g_objSpdOrderBook Is Nothing) Then g_objSpdOrderBook = New clsSpdOrderBook(gblVar.UserID)
            If (g_objExerciseBook Is Nothing) Then g_objExerciseBook = New clsExerciseBook(gblVar.UserID)
            If (g_objTradeHistoryBook Is Nothing) Then g_objTradeHistoryBook = New clsTradeHistoryBook(gblVar.UserID)

            ' Only the order, trade and net-position tables are emptied here. The spread, exercise
            ' and trade-history books are not cleared. The spread book is reloaded through its own
            ' request and Purge flag further down.
            g_objOrderBook.ClearDT()
            g_objTradeBook.ClearDT()
            g_objNetPosn.ClearDT()
            ' Choice of ClientCode. For example, a DEALER whose gblVar.ClientCode is "C1" asks for
            ' C1's books, a DEALER with an empty ClientCode asks for its own UserID, and a CLIENT
            ' always asks for its own UserID whatever ClientCode holds.
            If ((gblVar.ClientType = UserType.BRANCH_ADMIN) OrElse (gblVar.ClientType = UserType.DEALER_ADMIN) OrElse _
                (gblVar.ClientType = UserType.DEALER)) Then
                If (gblVar.ClientCode IsNot Nothing) AndAlso (gblVar.ClientCode <> String.Empty) Then
                    stOTRR.ClientCode = gblVar.ClientCode
                Else
                    stOTRR.ClientCode = gblVar.UserID
                End If
            Else
                stOTRR.ClientCode = gblVar.UserID
            End If


            If bFullDnld OrElse (gblVar.ClientType = UserType.CLIENT OrElse gblVar.ClientType = UserType.BRANCH _
                                OrElse gblVar.ClientType = UserType.BRANCH_ADMIN _
                                OrElse gblVar.ClientType = UserType.DEALER_ADMIN OrElse gblVar.ClientType = UserType.DEALER _
                                OrElse gblVar.ClientType = UserType.SUB_BROKER) Then
                ' StartExchTime 0 asks for the whole book. Every listed user type always takes a
                ' full download. Only other types ask from the latest time already held.
                stOTRR.StartExchTime = 0
            Else
                ' GetMaxBOEOTime gives the latest time already in the order book, so the server
                ' sends only newer entries. This branch is reached only when bFullDnld is False
                ' and the user type is outside the listed set.
                stOTRR.StartExchTime = g_objOrderBook.GetMaxBOEOTime()
            End If

            ' Purge follows bFullDnld alone, separately from StartExchTime. A listed user type
            ' therefore asks from time 0 without purging when bFullDnld is False.
            g_objOrderBook.Purge = bFullDnld
            stOTRR.EndExchTime = 0
            ' DealerCode is always the logged-in user, even when ClientCode names another client.
            stOTRR.DealerCode = gblVar.UserID
            ' The master download's end (on its own thread) sends the queue: each check and queuing is
            ' made under the queue's lock, so no request is queued after the queue was sent.
            SyncLock g_htReqAfterScripMastDwnld
            ' Checking DwnldComp and sending or queuing inside the same lock keeps this decision
            ' consistent with whoever drains the queue.
            If g_objScripMaster.DwnldComp = True Then
                UpdateLogFile(eServer.BroadCastServer, "Request sent to Interactive Server for " & _
                MessageCodes.REQ_ORDERBOOK.ToString & "for clientcode " & stOTRR.ClientCode & ".")
                SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.REQ_ORDERBOOK)
            Else
                g_objMDINeutrino.ShowMsg("Req for OrdBk for " & stOTRR.ClientCode & " kept in memory as Master Download in progress", eMsgType.SysMsg)
                ' The queue is keyed by message code, so only the first queued order-book request
                ' is kept. Later requests made while the master is still downloading are dropped,
                ' not merged.
                If Not g_htReqAfterScripMastDwnld.Contains(MessageCodes.REQ_ORDERBOOK) Then
                    ' The queued value is the serialized byte array, not the structure, so later
                    ' changes to stOTRR in this method do not affect what is replayed.
                    g_htReqAfterScripMastDwnld.Add(MessageCodes.REQ_ORDERBOOK, Struct2Bytes(stOTRR))
                End If
            End If


            ' The order-book bytes were already produced by Struct2Bytes, so reusing stOTRR for
            ' the trade-book request leaves them unchanged. DealerCode and ClientCode carry over
            ' from above.
            If bFullDnld OrElse (gblVar.ClientType = UserType.CLIENT OrElse gblVar.ClientType = UserType.BRANCH _
                                OrElse gblVar.ClientType = UserType.BRANCH_ADMIN _
                                OrElse gblVar.ClientType = UserType.DEALER_ADMIN OrElse gblVar.ClientType = UserType.DEALER _
                                OrElse gblVar.ClientType = UserType.SUB_BROKER) Then
                stOTRR.StartExchTime = 0
            Else
                ' For an incremental trade-book request, the start time comes from the trade
                ' book's own latest time, not the order book's.
                stOTRR.StartExchTime = g_objTradeBook.GetMaxETTime()
            End If
            g_objTradeBook.Purge = bFullDnld
            ' Net position takes the same Purge flag as the trade book. No separate net-position
            ' request is sent here.
            g_objNetPosn.Purge = bFullDnld
            stOTRR.EndExchTime = 0
            If g_objScripMaster.DwnldComp = True Then
                UpdateLogFile(eServer.BroadCastServer, "Request sent to Interactive Server for " & _
                             MessageCodes.REQ_TRADEBOOK.ToString & "for clientcode " & stOTRR.ClientCode & ".")
                SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.REQ_TRADEBOOK)
            Else
                g_objMDINeutrino.ShowMsg("Req for TrdBk for " & stOTRR.ClientCode & " kept in memory as Master Download in progress", eMsgType.SysMsg)
                If Not g_htReqAfterScripMastDwnld.Contains(MessageCodes.REQ_TRADEBOOK) Then
                    g_htReqAfterScripMastDwnld.Add(MessageCodes.REQ_TRADEBOOK, Struct2Bytes(stOTRR))
                End If
            End If

            '*** SPREAD ORDER BOOK ***
            stOTRR = New OrdersTradesReportRequest
            ' The fresh structure drops the DealerCode set above, so the spread request carries
            ' only ClientCode and the time window. ClientCode is always UserID, even for admins
            ' and dealers viewing another client.
            stOTRR.ClientCode = gblVar.UserID

            ' The spread book is fully downloaded only when bFullDnld is set. Unlike the order and
            ' trade books, user type plays no part.
            If (bFullDnld) Then 'Download entire Spread OB for purging
                stOTRR.StartExchTime = 0
            Else
                stOTRR.StartExchTime = g_objSpdOrderBook.GetMaxBOEOTime()
            End If

            g_objSpdOrderBook.Purge = bFullDnld
            stOTRR.EndExchTime = 0
            If g_objScripMaster.DwnldComp = True Then
                UpdateLogFile(eServer.BroadCastServer, "Request sent to Interactive Server for " & _
                       MessageCodes.REQ_SPREADORDERBOOK.ToString & "for clientcode " & stOTRR.ClientCode & ".")
                SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.REQ_SPREADORDERBOOK)
            Else
                g_objMDINeutrino.ShowMsg("Req for SpdOrdBk for " & stOTRR.ClientCode & " kept in memory as Master Download in progress", eMsgType.SysMsg)
                If Not g_htReqAfterScripMastDwnld.Contains(MessageCodes.REQ_SPREADORDERBOOK) Then
                    g_htReqAfterScripMastDwnld.Add(MessageCodes.REQ_SPREADORDERBOOK, Struct2Bytes(stOTRR))
                End If
            End If
            End SyncLock

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Token-filtered reload: both books are always purged, and one request carries the Token and
    ''' DealerCode for both. The spread-book flag is left as it is.
    ''' </summary>
    Public Sub RequestOrdTrdBook(ByVal iToken As UInteger)
        ' Token-based overload. It does not create the books, so it assumes the other overload has
        ' already run. A missing book raises an exception that is logged, and the remaining
        ' requests are then skipped.
        Try
            gblVar.OrdBkDwnlded = False
            gblVar.TrdBkDwnlded = False

            Dim stOTRR As New OrdersTradesReportRequest
            ' Only Token, DealerCode and EndExchTime are set. ClientCode and StartExchTime keep
            ' their defaults in both requests sent below.
            stOTRR.Token = iToken
            stOTRR.DealerCode = gblVar.UserID
            ' The order book is flagged to purge before the request goes out or is queued, so a
            ' reply arriving early still finds the flag set.
            g_objOrderBook.Purge = True
            stOTRR.EndExchTime = 0
            If g_objScripMaster.DwnldComp = True Then
                UpdateLogFile(eServer.BroadCastServer, "Request sent to Interactive Server for " & _
                            MessageCodes.REQ_ORDERBOOK.ToString & "for clientcode " & stOTRR.DealerCode & ".")
                SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.REQ_ORDERBOOK)
            Else
                ' The on-screen note names the token rather than a client code.
                g_objMDINeutrino.ShowMsg("Req for OrdBk for " & iToken & " kept in memory as Master Download in progress", eMsgType.SysMsg)
                ' The queue keys are the same as in the other overload, so whichever overload
                ' queues an order-book request first blocks the other's until the queue is sent.
                If Not g_htReqAfterScripMastDwnld.Contains(MessageCodes.REQ_ORDERBOOK) Then
                    g_htReqAfterScripMastDwnld.Add(MessageCodes.REQ_ORDERBOOK, Struct2Bytes(stOTRR))
                End If
            End If

            g_objTradeBook.Purge = True
            g_objNetPosn.Purge = True

            If g_objScripMaster.DwnldComp = True Then
                UpdateLogFile(eServer.BroadCastServer, "Request sent to Interactive Server for " & _
                             MessageCodes.REQ_TRADEBOOK.ToString & "for clientcode " & stOTRR.DealerCode & ".")
                ' The structure is unchanged since the order-book send, so the trade-book request
                ' carries the same bytes under a different message code.
                SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.REQ_TRADEBOOK)
            Else
                g_objMDINeutrino.ShowMsg("Req for TrdBk for " & iToken & " kept in memory as Master Download in progress", eMsgType.SysMsg)
                If Not g_htReqAfterScripMastDwnld.Contains(MessageCodes.REQ_TRADEBOOK) Then
                    g_htReqAfterScripMastDwnld.Add(MessageCodes.REQ_TRADEBOOK, Struct2Bytes(stOTRR))
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Query-book request for any client, segment and product type. Results go into separate g_Qry*
    ''' books, so the user's own books are untouched.
    ''' </summary>
    Public Sub ReqQryBooks(ByVal Rep As eRepType, ByVal Seg As ExchSegment, ByVal sClCd As String, ByVal bIntraDayOnly As Boolean, ByVal ProdType As eProdType)
        Try
            Dim stQB As New QryBooks

            ' Query books are created lazily, one per report type. A book that already exists is
            ' not cleared here.
            If Rep = eRepType.OrderBook AndAlso g_QryOrdBk Is Nothing Then
                ' Query books are keyed by an empty user ID rather than the logged-in user.
                g_QryOrdBk = New clsOrderBook("")
                g_QryOrdBk.ClearDT()
            End If

            If Rep = eRepType.TradeBook AndAlso g_QryTrdBk Is Nothing Then
                g_QryTrdBk = New clsTradeBook("")
                g_QryTrdBk.ClearDT()
            End If

            If Rep = eRepType.NetPosn AndAlso g_QryNetPosn Is Nothing Then
                g_QryNetPosn = New clsNetPosn("")
                g_QryNetPosn.ClearDT()
            End If

            ' Report type, segment, client, intraday flag and product type are copied straight
            ' from the arguments. Only Rep is temporarily overridden below.
            stQB.Rep = Rep
            stQB.Seg = Seg
            stQB.ClientCode = sClCd
            stQB.IntraDayOnly = bIntraDayOnly
            stQB.ProdType = ProdType

            ' The order report carries no average rate: for an order book the client's trades are
            ' asked first (they open no trade book window), and ProcessQryOrdBk gives each traded
            ' order the average of its trades. Any other query clears the flag, which a query left
            ' unanswered (a client the user may not see) would leave set.
            g_bQryTrdsForOrdBk = (Rep = eRepType.OrderBook)
            If Rep = eRepType.OrderBook Then
                stQB.Rep = eRepType.TradeBook
                ' For an order-book query, two QRY_BOOKS messages go out in order: first with Rep
                ' set to TradeBook, then with the original Rep restored.
                SendMsg2RC(Struct2Bytes(stQB), MessageCodes.QRY_BOOKS)
                stQB.Rep = Rep
            End If

            SendMsg2RC(Struct2Bytes(stQB), MessageCodes.QRY_BOOKS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Requests the delivery (beginning-of-day) position for one client, always from time 0. Like
    ''' the book requests, it is queued while the scrip master is downloading.
    ''' </summary>
    Public Sub RequestCFDPosn(Optional ByVal sClCd As String = "")
        Try
            ' BoDInProcess is set before the request, whether it is sent now or queued.
            gblVar.BoDInProcess = True
            Dim stOTRR As New OrdersTradesReportRequest

            If sClCd = String.Empty Then
                ' A non-Nothing ClientCode is used even when it is empty. UserID is used only when
                ' ClientCode is Nothing.
                If gblVar.ClientCode IsNot Nothing Then
                    sClCd = gblVar.ClientCode
                Else
                    sClCd = gblVar.UserID
                End If

            End If
            stOTRR.ClientCode = sClCd
            ' No incremental form exists here: the window is always 0 to 0.
            stOTRR.StartExchTime = 0
            stOTRR.EndExchTime = 0
            ' As with the book requests, DealerCode is the logged-in user even when ClientCode
            ' names someone else.
            stOTRR.DealerCode = gblVar.UserID

            If g_objScripMaster.DwnldComp = True Then
                UpdateLogFile(eServer.BroadCastServer, "Request sent to Interactive Server for " & _
                           MessageCodes.REQ_DELIVERY_POSITION.ToString & "for clientcode " & stOTRR.ClientCode & ".")
                SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.REQ_DELIVERY_POSITION)
            Else
                g_objMDINeutrino.ShowMsg("Req for BoD for " & stOTRR.ClientCode & " kept in memory as Master Download in progress", eMsgType.SysMsg)
                ' Only the first queued delivery-position request survives, so a later call for a
                ' different client made during the download is dropped.
                If Not g_htReqAfterScripMastDwnld.Contains(MessageCodes.REQ_DELIVERY_POSITION) Then
                    g_htReqAfterScripMastDwnld.Add(MessageCodes.REQ_DELIVERY_POSITION, Struct2Bytes(stOTRR))
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReqExerBook()
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Requests the order and trade message logs for gblVar.ClientCode as it stands. Unlike the
    ''' book requests, there is no fallback to UserID when it is empty.
    ''' </summary>
    Public Sub RequestOrdTrdMsgs()
        Try

            Dim stOTRR As New OrdersTradesReportRequest
            stOTRR.ClientCode = gblVar.ClientCode
            stOTRR.StartExchTime = 0
            stOTRR.EndExchTime = 0
            ' One request payload serves both the order and trade message logs, always from time
            ' 0.
            SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.REQ_ORDERBOOKMSG)
            SendMsg2RC(Struct2Bytes(stOTRR), MessageCodes.REQ_TRADEBOOKMSG)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a full scrip-master download for one segment, or for all segments by default.
    ''' </summary>
    Public Sub RequestScripMaster(Optional ByVal Segment As ExchSegment = ExchSegment.All)
        Try
            ' DwnldComp stays False from here, so book requests made meanwhile are queued in
            ' g_htReqAfterScripMastDwnld.
            g_objScripMaster.DwnldComp = False
            Dim stMDL As New MasterDownloadRequest
            ' The segment goes to the server as passed. ExchSegment.All is the default when the
            ' caller names none.
            stMDL.Segment = Segment

            SendMsg2RC(Struct2Bytes(stMDL), MessageCodes.REQ_MASTER)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Incremental scrip-master download covering every segment enabled for viewing.
    ''' </summary>
    Public Sub RequestIncrScripMaster()
        Try
            g_objScripMaster.DwnldComp = False
            ' Only segments enabled for viewing, from BSECash to MCXSXCASH, are marked Requested.
            For iCntr As ExchSegment = ExchSegment.BSECash To ExchSegment.MCXSXCASH
                ' Segments not enabled for viewing keep whatever download status they already had.
                If gblVar.Seg4Viewing(iCntr) Then g_objScripMaster.DwnldStatus(iCntr) = eDwnldStatus.Requested
            Next

            Dim stMDL As New IncrMasterDownloadRequest
            ' The whole Seg4Viewing array is sent as the permitted-segment set, not just the
            ' indexes marked Requested above.
            stMDL._SegPermitted = gblVar.Seg4Viewing
            ' The request starts from the newest date already in the master, so only later entries
            ' are asked for.
            stMDL._FromDate = g_objScripMaster.GetMaxDate
            SendMsg2RC(Struct2Bytes(stMDL), MessageCodes.REQ_INCREMENTAL_MASTER)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for the logged-in user's own details. Only ClientCode is filled.
    ''' </summary>
    Public Sub RequestUserDetails()
        Try
            Dim stREQ As New ClientDetRequest
            stREQ.ClientCode = gblVar.UserID
            SendMsg2RC(Struct2Bytes(stREQ), MessageCodes.REQ_USER_DETAILS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Default groups need no payload, so an empty byte array is sent.
    ''' </summary>
    Public Sub RequestDefGroups()
        Try
            SendMsg2RC(New Byte() {}, MessageCodes.REQ_DEFAULT_GRPS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Regular-order send. The result is SendMsg2RC's result for the chosen code, and ReqPlaceOrd
    ''' relies on it to mark failed sends.
    ''' </summary>
    Public Function RequestPlaceOrder(ByVal stOER As OrderRequest) As Boolean
        Try
            ' The status is set before serialization, so the sent packet carries it. A ReqType
            ' other than Place, Modify or Cancel returns False without sending.
            stOER.Status = "Sent to Broker"
            If stOER.ReqType = eRequestType.Place Then
                Return SendMsg2RC(Struct2Bytes(stOER), MessageCodes.REQ_PLCRD_ORDER)
            ElseIf stOER.ReqType = eRequestType.Modify Then
                Return SendMsg2RC(Struct2Bytes(stOER), MessageCodes.REQ_MODRD_ORDER)
            ElseIf stOER.ReqType = eRequestType.Cancel Then
                Return SendMsg2RC(Struct2Bytes(stOER), MessageCodes.REQ_CNCLRD_ORDER)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Spread-order counterpart. The same ReqType rules apply, mapped to the spread place, modify
    ''' and cancel codes, and any other ReqType returns False.
    ''' </summary>
    Public Function RequestPlaceOrder(ByVal stOER As SPDOrderRequest) As Boolean
        Try

            stOER.Status = "Sent to Broker"

            If stOER.ReqType = eRequestType.Place Then
                Return SendMsg2RC(Struct2Bytes(stOER), MessageCodes.REQ_PLCSPD_ORDER)
            ElseIf stOER.ReqType = eRequestType.Modify Then
                Return SendMsg2RC(Struct2Bytes(stOER), MessageCodes.REQ_MODSPD_ORDER)
            ElseIf stOER.ReqType = eRequestType.Cancel Then
                Return SendMsg2RC(Struct2Bytes(stOER), MessageCodes.REQ_CNCLSPD_ORDER)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Requests the stored packet of one order, identified by its broker order ID.
    ''' </summary>
    Public Sub RequestOrdPkt(ByVal BrokerOrderID As ULong)
        Try
            Dim [stOP] As New OrdPktReq
            [stOP].BrokerOrderID = BrokerOrderID

            SendMsg2RC(Struct2Bytes([stOP]), MessageCodes.REQ_ORDER_PACKET)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Variant of RequestPlaceOrder using the EXPL message codes. It returns nothing, so a failed
    ''' send or an unmatched ReqType is invisible to the caller.
    ''' </summary>
    Public Sub RequestPlaceExPlOrder(ByVal stOER As OrderRequest)
        Try
            stOER.Status = "Sent to Broker"
            If stOER.ReqType = eRequestType.Place Then
                SendMsg2RC(Struct2Bytes(stOER), MessageCodes.REQ_EXPL_PLCRD_ORD)
            ElseIf stOER.ReqType = eRequestType.Modify Then
                SendMsg2RC(Struct2Bytes(stOER), MessageCodes.REQ_EXPL_MODRD_ORD)
            ElseIf stOER.ReqType = eRequestType.Cancel Then
                SendMsg2RC(Struct2Bytes(stOER), MessageCodes.REQ_EXPL_CNCLRD_ORD)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a trade-modification structure as given. No status or field is set here.
    ''' </summary>
    Public Sub RequestTrdModf(ByVal stTrdModf As TrdModf)
        Try
            SendMsg2RC(Struct2Bytes(stTrdModf), MessageCodes.REQ_MODIFY_TRADE)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only Modify and Cancel are sent. Any other ReqType returns False.
    ''' </summary>
    Public Function RequestPlaceTrade(ByVal stTER As TradeRequest) As Boolean
        Try
            stTER.Status = "Sent to Broker"
            ' Modify goes out as REQ_NOREF_CNCL_TRADE and Cancel as REQ_NOREF_DEALER_CNCL_TRADE.
            If stTER.ReqType = eRequestType.Modify Then
                Return SendMsg2RC(Struct2Bytes(stTER), MessageCodes.REQ_NOREF_CNCL_TRADE)
            ElseIf stTER.ReqType = eRequestType.Cancel Then
                Return SendMsg2RC(Struct2Bytes(stTER), MessageCodes.REQ_NOREF_DEALER_CNCL_TRADE)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Product-type change using HOLD_EX_ORDER_MODIFY, the same code ReqProdChg uses with a
    ''' ChgProdType payload.
    ''' </summary>
    Public Function ReqChgProdType(ByVal stReq As ChgProdTypeReq) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stReq), MessageCodes.HOLD_EX_ORDER_MODIFY)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function RequestPlaceOCO(ByVal stOCO As OCOOrder) As Boolean
        Try
            ' Only the entry leg's status is set. Any other legs in the OCO structure keep the
            ' status they had.
            stOCO.Entry.Status = "Sent to Broker"

            ' The entry leg's ReqType chooses the message for the whole OCO order.
            If stOCO.Entry.ReqType = eRequestType.Place Then
                Return SendMsg2RC(Struct2Bytes(stOCO), MessageCodes.REQ_PLACE_OCO)
            ElseIf stOCO.Entry.ReqType = eRequestType.Modify Then
                Return SendMsg2RC(Struct2Bytes(stOCO), MessageCodes.REQ_MOD_OCO)
            ElseIf stOCO.Entry.ReqType = eRequestType.Cancel Then
                Return SendMsg2RC(Struct2Bytes(stOCO), MessageCodes.REQ_CNCL_OCO)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function


#Region "********* Core License */Threshold Requests *********"
    ''' <summary>
    ''' RequestTM and RequestBind have identical bodies: the logged-in user's code under whatever
    ''' message code the caller passes.
    ''' </summary>
    Public Sub RequestTM(ByVal MsgCd As MessageCodes)
        Try
            Dim stReq As New ClientCode
            stReq.ClientCode = gblVar.UserID & ""
            SendMsg2RC(Struct2Bytes(stReq), MsgCd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub RequestBind(ByVal MsgCd As MessageCodes)
        Try
            Dim stReq As New ClientCode
            stReq.ClientCode = gblVar.UserID & ""
            SendMsg2RC(Struct2Bytes(stReq), MsgCd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Margin request for one client and segment. With bRiskID set, none of the client or form
    ''' checks apply and the request is always sent. Without it, the request is dropped unless the
    ''' code matches ClientCode or ClCdForOrder and the margin form is open.
    ''' </summary>
    Public Sub RequestMargin(ByVal sClientCode As String, ByVal Seg As ExchSegment, Optional ByVal bRiskID As Boolean = False)
        Try

            ' Unless bRiskID is set, margin is requested only for the current ClientCode or
            ' ClCdForOrder, and only while the margin form is open. This check compares the raw
            ' code, before "OWN" is mapped.
            If bRiskID = False AndAlso (((gblVar.ClientCode <> sClientCode) AndAlso (gblVar.ClCdForOrder <> sClientCode)) OrElse IsNothing(g_objFrmMargin) OrElse g_objFrmMargin.IsDisposed) Then Exit Sub

            ' "OWN", in any case, stands for the logged-in user.
            If sClientCode.ToUpper() = "OWN" Then sClientCode = gblVar.UserID

            ' Only ClientCode and Seg are set. Any other MgnReq fields keep their defaults.
            Dim stReq As New MgnReq

            stReq.ClientCode = sClientCode
            stReq.Seg = Seg


            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.REQ_MARGIN)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Margin details have no form or client-match check. The "OWN" mapping is the same as in
    ''' RequestMargin. A Nothing code throws on ToUpper, and the logged exception means nothing is
    ''' sent.
    ''' </summary>
    Public Sub ReqMgnDet(ByVal sClientCode As String)
        Try
            If sClientCode.ToUpper() = "OWN" Then sClientCode = gblVar.UserID

            Dim stReq As New ClientCode

            stReq.ClientCode = sClientCode

            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.REQ_MARGIN_DETAILS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Holding request for the given client code, passed as is with no "OWN" mapping.
    ''' </summary>
    Public Sub ReqHolding(ByVal sClCd As String)
        Try
            Dim hreqOTRR As New HoldingRequest

            hreqOTRR.ClientCode = sClCd


            SendMsg2RC(Struct2Bytes(hreqOTRR), MessageCodes.REQ_HOLDING)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' SPAN exposure margin request. The caller fills the whole structure.
    ''' </summary>
    Public Sub ReqSPANExpMgn(ByVal stReq As SPANExpMgnReq)
        Try
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.SPAN_EXP_MGN)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub RequestSecInfo(ByVal iToken As UInteger)
        Try
            ' The token is unsigned, so this test means nonzero. ScripCode is sized to 100 slots
            ' with only the first used.
            If CLng(iToken) > 0 Then
                ' Each call carries exactly one token, with NoOfScrips 1 telling the receiver to
                ' read only slot 0.
                Dim stReq As New ScripDetailRequest
                stReq.NoOfScrips = 1
                ReDim stReq.ScripCode(99)
                stReq.ScripCode(0) = iToken
                SendMsg2RC(Struct2Bytes(stReq), MessageCodes.REQ_DESCRIPTION)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same single-token payload as RequestSecInfo, sent under CONT_DESCRIPTN instead.
    ''' </summary>
    Public Sub RequestContractDesc(ByVal iToken As UInteger)
        Try
            If CLng(iToken) > 0 Then
                Dim stReq As New ScripDetailRequest
                stReq.NoOfScrips = 1
                ReDim stReq.ScripCode(99)
                stReq.ScripCode(0) = iToken
                SendMsg2RC(Struct2Bytes(stReq), MessageCodes.CONT_DESCRIPTN)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same single-token payload again, sent under CONT_SPECUM_BAND.
    ''' </summary>
    Public Sub RequestContSpecUM(ByVal iToken As UInteger)
        Try
            If CLng(iToken) > 0 Then
                Dim stReq As New ScripDetailRequest
                stReq.NoOfScrips = 1
                ReDim stReq.ScripCode(99)
                stReq.ScripCode(0) = iToken
                SendMsg2RC(Struct2Bytes(stReq), MessageCodes.CONT_SPECUM_BAND)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the description requests above, there is no zero-token check, so token 0 is sent as
    ''' is.
    ''' </summary>
    Public Sub ReqScripLevelLimit(ByVal iToken As UInteger)
        Try
            Dim stReq As New GalneVex.mdlAdmin.ReqData4Token
            stReq.Token = iToken
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.REQ_SCRIP_LEVEL_LIMITS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends an edited ScripLevelLimit structure back unchanged.
    ''' </summary>
    Public Sub ReqUpdScripLevelLimit(ByVal stReq As GalneVex.mdlAdmin.ScripLevelLimit)
        Try
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.UPD_SCRIP_LEVEL_LIMITS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "********* Broadcast Messages --- Requests *********"


    ''' <summary>
    ''' Identifies the user to the broadcast server under LOGIN. The third SendMsg2BC argument is
    ''' False here as in most broadcast requests. Only the back-test, spread-complete and
    ''' security-status requests pass True.
    ''' </summary>
    Public Sub SendUserID()
        Try

            Dim stCC As New ClientCode
            stCC.ClientCode = gblVar.UserID & ""
            SendMsg2BC(Struct2Bytes(stCC), MessageCodes.LOGIN, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Although it sits among the broadcast requests, market status is asked of the interactive
    ''' server under SETTLEMENT.
    ''' </summary>
    Public Sub RequestMktStatus()
        Try
            SendMsg2RC(New Byte() {}, MessageCodes.SETTLEMENT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' There is no payload and no segment filter, so index data is asked for in one message.
    ''' </summary>
    Public Sub RequestIndices()
        Try
            'Requesting Indices regardless of Selected Segment
            SendMsg2BC(New Byte() {}, MessageCodes.REQ_INDICES, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub RequestMessages()
        Try
            ' A single structure is reused, and only Segment changes between sends. For example, a
            ' viewing array of True, False, True sends two requests, for segments 0 and 2.
            Dim stReq As New Data4Seg
            ' One request per segment enabled for viewing. The segment value is the array index.
            For iCntr As Integer = 0 To mdlCommon1.SegIdx4Viewing.Length - 1
                If mdlCommon1.SegIdx4Viewing(iCntr) Then
                    stReq.Segment = iCntr
                    UpdateLogFile(eServer.BroadCastServer, "Request sent to Interactive Server for " & _
                     MessageCodes.REQ_INDEX_MSGS.ToString & "for Segment " & iCntr)
                    SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_INDEX_MSGS, False)
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub RequestHOMessages()
        Try
            SendMsg2BC(New Byte() {}, MessageCodes.REQ_HO_MESSAGES, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub RequestADST()
        Try
            SendMsg2BC(New Byte() {}, MessageCodes.GET_ADST, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Tick data for one token over an optional time window. Both bounds default to 0.
    ''' </summary>
    Public Sub RequestTickData(ByVal iToken As UInteger, Optional ByVal iTimeFrom As UInteger = 0, Optional ByVal iTimeTo As UInteger = 0)
        Try
            ' Each token is sent only while it is absent from g_alTickDataReqs. The token is
            ' recorded before sending, so a repeat call for the same token sends nothing.
            If g_alTickDataReqs.IndexOf(iToken) = -1 Then
                Dim stREQ As New TickDataRequest
                stREQ.ScripCode = iToken
                stREQ.TimeFrom = iTimeFrom
                stREQ.TimeTo = iTimeTo
                ' g_alTickDataReqs is never shrunk in this module, so a later call for the same
                ' token with a different window also sends nothing.
                g_alTickDataReqs.Add(iToken)
                SendMsg2BC(Struct2Bytes(stREQ), MessageCodes.REQ_TICKDATA, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Spread tick request for a near and far month pair given as one string. For example,
    ''' "101,202" sets NrMonToken 101 and FrMonToken 202. Parts after the second comma are ignored,
    ''' and a part that is not a number throws and is logged.
    ''' </summary>
    Public Sub RequestSpdTicks(ByVal sToken As String, Optional ByVal iTimeFrom As UInteger = 0, Optional ByVal iTimeTo As UInteger = 0)
        Try
            Dim strToken() As String
            Dim stSTReq As New SpdTickRequest
            ' sToken is expected as "near,far". Without a comma, indexing strToken(1) throws, the
            ' error is logged, and nothing is sent.
            strToken = sToken.Split(",")
            stSTReq.NrMonToken = CType(strToken(0), UInteger)
            stSTReq.FrMonToken = CType(strToken(1), UInteger)
            stSTReq.TimeFrom = iTimeFrom
            stSTReq.TimeTo = iTimeTo
            SendMsg2BC(Struct2Bytes(stSTReq), MessageCodes.REQ_SPD_TICK, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' End-of-day history for one token. The day bounds default to 0.
    ''' </summary>
    Public Sub RequestEoDData(ByVal iToken As UInteger, Optional ByVal iDtFrom As UInteger = 0, Optional ByVal iDtTo As UInteger = 0)
        Try
            ' As with tick data, only the first request per token in g_alEoDDataReqs is sent.
            If g_alEoDDataReqs.IndexOf(iToken) = -1 Then
                Dim stREod As New RequestEOD
                stREod.ScripCode = iToken
                stREod.DayFrom = iDtFrom
                stREod.DayTo = iDtTo
                g_alEoDDataReqs.Add(iToken)
                SendMsg2BC(Struct2Bytes(stREod), MessageCodes.REQ_HIST_DATA, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Subscribes to broadcast data for one token. Unlike the array overload, it sends without
    ''' checking BCConnected and queues nothing.
    ''' </summary>
    Public Sub RequestBCastData(ByVal iToken As UInteger)
        Try
            If CLng(iToken) > 0 Then

                ' Debugger.Break runs only when a debugger is attached, so normal runs pass
                ' straight through.
                If iToken = 477 AndAlso Debugger.IsAttached Then
                    Debugger.Break()
                End If

                Dim stReq As New ScripDetailRequest
                stReq.NoOfScrips = 1
                ReDim stReq.ScripCode(99)
                stReq.ScripCode(0) = iToken
                SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_SCRIP, False)
                ' LogReq is called only after the send.
                LogReq(iToken)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Subscribes many tokens at once. Zero tokens are not filtered here, and tokens are not
    ''' removed from any queue after sending.
    ''' </summary>
    Public Sub RequestBCastData(ByVal aTokens() As UInteger)
        Try
            If gblVar.BCConnected Then
                Dim stReq As New ScripDetailRequest
                If (Array.IndexOf(aTokens, 477) <> -1) AndAlso Debugger.IsAttached Then
                    Debugger.Break()
                End If
                ' Tokens go out in batches of 100, which is the fixed size of ScripCode. For
                ' example, 250 tokens are sent as batches of 100, 100 and 50.
                For iTokenCount As Integer = 0 To aTokens.Length - 1 Step 100
                    If aTokens.Length < iTokenCount + 100 Then
                        stReq.NoOfScrips = aTokens.Length - iTokenCount
                    Else
                        stReq.NoOfScrips = 100
                    End If
                    ' A fresh zeroed array is made for each batch, so a short final batch never
                    ' carries tokens left over from the previous one.
                    ReDim stReq.ScripCode(99)
                    Array.Copy(aTokens, iTokenCount, stReq.ScripCode, 0, stReq.NoOfScrips)
                    ' Each batch logs the whole token array, not just that batch.
                    SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_SCRIP, False)
                    LogReq(aTokens)
                Next
            Else
                ' While the broadcast link is down, tokens are appended to Tokens4BCastReq rather
                ' than sent. Duplicates are not filtered. ReDim to -1 gives an empty array so the
                ' append below can start at index 0.
                If IsNothing(gblVar.Tokens4BCastReq) Then ReDim gblVar.Tokens4BCastReq(-1)
                Dim iStart As Integer = gblVar.Tokens4BCastReq.Length
                ' The queue grows by the size of the new batch. For example, 3 queued plus 2 new
                ' gives upper bound 4, and the copy starts at index 3.
                ReDim Preserve gblVar.Tokens4BCastReq(gblVar.Tokens4BCastReq.Length + aTokens.Length - 1)
                Array.Copy(aTokens, 0, gblVar.Tokens4BCastReq, iStart, aTokens.Length)
                LogReq(aTokens)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Spread broadcast for one "near,far" pair. An empty string sends nothing, and a string
    ''' without a comma throws on the second index and is logged.
    ''' </summary>
    Public Sub RequestSpdBCast(ByVal sToken As String)
        Try
            If sToken <> String.Empty Then
                Dim stReq As New SpdBCastRequest
                stReq.NoOfScrips = 1
                ReDim stReq.NrMonToken(99)
                ReDim stReq.FrMonToken(99)
                Dim strToken() As String
                strToken = sToken.Split(",")
                stReq.NrMonToken(0) = CType(strToken(0), UInteger)
                stReq.FrMonToken(0) = CType(strToken(1), UInteger)
                SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_SPD_BCAST, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Spread broadcast for a list of "near,far" pairs, sent in batches of 100. An empty list sends
    ''' nothing.
    ''' </summary>
    Public Sub RequestSpdBCast(ByVal sTokens() As String)
        Try
            If sTokens.Length > 0 Then
                Dim stReq As New SpdBCastRequest
                ' This count is overwritten inside the loop before anything is sent.
                stReq.NoOfScrips = sTokens.Length

                ReDim stReq.NrMonToken(99)
                ReDim stReq.FrMonToken(99)

                ' Spread pairs go in batches of 100, matching the fixed NrMonToken and FrMonToken
                ' sizes.
                For iTokenCount As Integer = 0 To sTokens.Length - 1 Step 100

                    If sTokens.Length < iTokenCount + 100 Then
                        stReq.NoOfScrips = sTokens.Length - iTokenCount
                    Else
                        stReq.NoOfScrips = 100
                    End If
                    ' New zero-filled arrays are made for every batch, so the slots of an empty
                    ' entry are zero in each batch, not just the first.
                    ReDim stReq.NrMonToken(99)
                    ReDim stReq.FrMonToken(99)

                    Dim strToken() As String
                    For i As Integer = 0 To stReq.NoOfScrips - 1
                        ' An empty entry still counts in NoOfScrips, but its slots keep their
                        ' values, which are zero in the first batch.
                        If sTokens(iTokenCount + i) <> String.Empty Then
                            strToken = sTokens(iTokenCount + i).Split(",")
                            stReq.NrMonToken(i) = CType(strToken(0), UInteger)
                            stReq.FrMonToken(i) = CType(strToken(1), UInteger)
                        End If
                    Next
                    SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_SPD_BCAST, False)
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Market movement reuses TickDataRequest with only ScripCode set, so both time bounds are 0.
    ''' There is no zero-token check.
    ''' </summary>
    Public Sub RequestMktMvmt(ByVal iToken As UInteger)
        Try

            Dim stReq As New TickDataRequest
            stReq.ScripCode = iToken
            SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_MARKET_MOVEMENT, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub LogReq(ByVal aTokens() As UInteger)
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Private Sub LogReq(ByVal iToken As UInteger)
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops broadcast data for one token. Token 0 is ignored.
    ''' </summary>
    Public Sub RequestStopBCastData(ByVal iToken As UInteger)
        Try
            Dim stREQ As New SingleScripDetailRequest
            If CLng(iToken) > 0 Then

                stREQ.ScripCode = iToken
                SendMsg2BC(Struct2Bytes(stREQ), MessageCodes.STOP_SCRIP, False)

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Token 0 sends nothing in either direction.
    ''' </summary>
    Public Sub RequestBidOffer(ByVal iToken As UInteger, ByVal bAdd As Boolean)
        Try
            If Not (iToken = 0) Then
                Dim stOCR As New OI_ScripChangeRequest
                stOCR.ScripCode = iToken
                ' bAdd chooses between subscribing to and stopping OI and best-five data for the
                ' token.
                If bAdd Then
                    SendMsg2BC(Struct2Bytes(stOCR), MessageCodes.REQ_OI_AND_BEST_FIVE, False)
                Else
                    SendMsg2BC(Struct2Bytes(stOCR), MessageCodes.STOP_OI_AND_BEST_FIVE, False)
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Spread best-five subscription. bAdd is accepted, but the same REQ_SPD_BEST_FIVE code is sent
    ''' whatever its value.
    ''' </summary>
    Public Sub RequestSpdMD(ByVal NrMonToken As UInteger, ByVal frMonToken As UInteger, ByVal bAdd As Boolean)
        Try
            ' Both the near-month and far-month tokens must be nonzero, or nothing is sent.
            If NrMonToken <> CType(0, UInteger) AndAlso frMonToken <> CType(0, UInteger) Then
                Dim stREq As New SpdMDRequest
                stREq.NrMonToken = NrMonToken
                stREq.FrMonToken = frMonToken
                SendMsg2BC(Struct2Bytes(stREq), MessageCodes.REQ_SPD_BEST_FIVE, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the same STOP_OI_AND_BEST_FIVE code as RequestBidOffer with bAdd False, but with a
    ''' SingleScripDetailRequest payload instead of OI_ScripChangeRequest.
    ''' </summary>
    Public Sub RequestStopBidOffer(ByVal iToken As UInteger)
        Try
            If CLng(iToken) > 0 Then
                Dim stOCR As New SingleScripDetailRequest
                stOCR.ScripCode = iToken
                SendMsg2BC(Struct2Bytes(stOCR), MessageCodes.STOP_OI_AND_BEST_FIVE, False)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Active-contracts request. The caller's structure is sent unchanged.
    ''' </summary>
    Public Sub RequestActiveContracts(ByVal stReq As FNOActConScripRequest)
        Try
            SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_ACTIVE_CONTRACTS, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tells the broadcast server whether the analyzer is running. There is no payload: the message
    ''' code alone carries the state.
    ''' </summary>
    Public Sub RequestForAnalyzerBcast(ByVal bStatus As Boolean)
        Try
            Dim MsgCd As GalneVex.Custom.MessageCodes

            If bStatus Then
                MsgCd = MessageCodes.BCAST_ANALYZER_STARTED
            Else
                MsgCd = MessageCodes.BCAST_ANALYZER_STOPPED
            End If

            SendMsg2BC(New Byte() {}, MsgCd, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub




    ''' <summary>
    ''' Top gainers and losers. The caller picks the message code, and only the segment is set in
    ''' the payload.
    ''' </summary>
    Public Sub ReqTopGL(ByVal MsgCd As MessageCodes, ByVal Segment As ExchSegment)
        Try
            Dim stREq As New TopGainerLoserRequest
            stREq.Segment = Segment
            SendMsg2BC(Struct2Bytes(stREq), MsgCd, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Top-traded request for one segment under REQ_TOP_FIVE.
    ''' </summary>
    Public Sub ReqTopTrd(ByVal Segment As ExchSegment)
        Try
            Dim stREq As New TopTradedRequest
            stREq.Segment = Segment
            SendMsg2BC(Struct2Bytes(stREq), MessageCodes.REQ_TOP_FIVE, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReqBkTest(ByVal stReq As GalneVex.Custom.BkTestReq)
        Try
            SendMsg2BC(Struct2Bytes(stReq), MessageCodes.TEST_BACKTESTING, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses REQ_HIST_DATA like RequestEoDData, but with a BkTestReq payload and True as the third
    ''' argument. It is not recorded in g_alEoDDataReqs, so repeats are always sent.
    ''' </summary>
    Public Sub ReqEoDBkTest(ByVal stReq As GalneVex.Custom.BkTestReq)
        Try
            SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_HIST_DATA, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Public Sub RequestEvents(ByVal aTokens() As UInteger)
        Try
            If gblVar.BCConnected Then
                Dim stReq As New MktWatchRequest
                ' Same batching as RequestBCastData, but the list always ends with a batch of
                ' fewer than 100 (empty after a full one), which tells the server the list is
                ' complete. While disconnected, tokens are queued in Tokens4EventsReq.
                For iTokenCount As Integer = 0 To aTokens.Length Step 100
                    ' For example, 150 tokens go as 100 then 50, while an empty array still sends
                    ' one batch with NoOfScrips 0.
                    If aTokens.Length < iTokenCount + 100 Then
                        stReq.NoOfScrips = aTokens.Length - iTokenCount
                    Else
                        stReq.NoOfScrips = 100
                    End If
                    ReDim stReq.ScripCode(99)
                    Array.Copy(aTokens, iTokenCount, stReq.ScripCode, 0, stReq.NoOfScrips)
                    SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_MKT_WATCH_LIST, False)
                    LogReq(aTokens)
                Next
            Else
                If IsNothing(gblVar.Tokens4EventsReq) Then ReDim gblVar.Tokens4EventsReq(-1)
                Dim iStart As Integer = gblVar.Tokens4EventsReq.Length
                ReDim Preserve gblVar.Tokens4EventsReq(gblVar.Tokens4EventsReq.Length + aTokens.Length - 1)
                Array.Copy(aTokens, 0, gblVar.Tokens4EventsReq, iStart, aTokens.Length)
                LogReq(aTokens)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub RequestPivotWatch(ByVal aTokens() As UInteger)
        Try
            If gblVar.BCConnected Then
                Dim stReq As New PivotWatchReq
                ' SendComp starts False and is set True only in the last batch. Earlier batches
                ' therefore go out with it False.
                stReq.SendComp = False
                For iTokenCount As Integer = 0 To aTokens.Length - 1 Step 100
                    If aTokens.Length <= iTokenCount + 100 Then
                        ' A batch is marked SendComp when it is the last one, and the test uses <=
                        ' so an exact multiple of 100 still flags its final batch. For example,
                        ' 200 tokens go as 100 (SendComp False) and then 100 (SendComp True). An
                        ' empty array sends no batch at all.
                        stReq.NoOfScrips = aTokens.Length - iTokenCount
                        stReq.SendComp = True
                    Else
                        stReq.NoOfScrips = 100
                    End If
                    ReDim stReq.ScripCode(99)
                    Array.Copy(aTokens, iTokenCount, stReq.ScripCode, 0, stReq.NoOfScrips)
                    SendMsg2BC(Struct2Bytes(stReq), MessageCodes.REQ_PIVOT_WATCH, False)
                    LogReq(aTokens)

                Next
                ' After the pivot-watch batches, the same tokens are also subscribed for broadcast
                ' data. When disconnected, they are only queued in Tokens4PWReq and nothing is
                ' subscribed.
                RequestBCastData(aTokens)
            Else
                If IsNothing(gblVar.Tokens4PWReq) Then ReDim gblVar.Tokens4PWReq(-1)
                Dim iStart As Integer = gblVar.Tokens4PWReq.Length
                ReDim Preserve gblVar.Tokens4PWReq(gblVar.Tokens4PWReq.Length + aTokens.Length - 1)
                Array.Copy(aTokens, 0, gblVar.Tokens4PWReq, iStart, aTokens.Length)
                LogReq(aTokens)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReqSpdComp()
        Try
            SendMsg2BC(New Byte() {}, MessageCodes.BCAST_SPD_COMPLETE, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReqSpdCompStop()
        Try
            SendMsg2BC(New Byte() {}, MessageCodes.STOP_SPD_COMPLETE, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReqSecMktStatus()
        Try
            SendMsg2BC(New Byte() {}, MessageCodes.BCAST_SECURITY_STATUS, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Turns a received order packet into an OrderRequest for the local order book or for
    ''' resending. Symbol, expiry and NNFField fall back to the scrip master or user info when
    ''' empty.
    ''' </summary>
    Public Function OrdPkt2OER(ByVal stOrdPkt As OrderPacket) As OrderRequest
        Dim stOER As New OrderRequest
        Dim iVerID As Integer = 0

        Try
            stOER.ReqType = stOrdPkt.ReqType

            stOER.Segment = stOrdPkt.Segment
            stOER.OrderType = stOrdPkt.OrderType
            stOER.Token = stOrdPkt.Token
            stOER.Symbol = stOrdPkt.Symbol & ""
            ' An empty symbol in the packet is replaced by the scrip master's name for the token.
            If stOER.Symbol = "" Then stOER.Symbol = g_objScripMaster.GetName(stOrdPkt.Token)
            stOER.ScripName = g_objScripMaster.GetSymbol(stOrdPkt.Token, "L")
            stOER.Series = stOrdPkt.Series & ""
            stOER.InstType = stOrdPkt.InstType
            stOER.UnderlyingType = stOrdPkt.UnderlyingType
            stOER.ExpiryDate = stOrdPkt.ExpiryDate

            ' The zero test reads the stored integer expiry, _ExpiryDate, after ExpiryDate has
            ' been assigned. A zero is filled from the scrip master's Expiry value for the token.
            If stOER._ExpiryDate = 0 Then stOER._ExpiryDate = Conv2Int(g_objScripMaster.GetValue(stOrdPkt.Token, "Expiry"))
            stOER.StrikePrice = stOrdPkt.StrikeRate
            ' Qty is the original order size, rebuilt as pending plus already traded. For example,
            ' OrderQty 40 and OldTradedQty 60 give Qty 100, PendQty 40 and TrdQty 60.
            stOER.Qty = stOrdPkt.OrderQty + stOrdPkt.OldTradedQty
            stOER.DiscQty = stOrdPkt.DiscQty
            stOER.PendQty = stOrdPkt.OrderQty
            stOER.TrdQty = stOrdPkt.OldTradedQty
            stOER.OldQty = stOrdPkt.OldOrderVolume
            stOER.LimitPrice = stOrdPkt.OrderPrice
            stOER.TriggerPrice = stOrdPkt.TriggerPrice
            stOER.AtMarket = stOrdPkt.AtMarket
            ' Market protection is taken from preferences only for market orders. Limit orders
            ' keep the default.
            If stOER.AtMarket Then stOER.MktProt = gblPref.MktProt
            stOER.StopLoss = stOrdPkt.StopLoss
            stOER.SLTriggered = stOrdPkt.SLTriggered
            stOER.IOC = stOrdPkt.IOC
            stOER.ProdType = stOrdPkt.ProdType
            stOER.PreOpen = stOrdPkt.PreOpen
            stOER.BookType = stOrdPkt.BookType
            stOER.AfterHours = stOrdPkt.AfterHours
            stOER.ClientCode = stOrdPkt.OrderPlacedFor & ""
            stOER.OrderRequesterCode = stOrdPkt.OrderPlacedBy

            ' For a new order, the placer becomes the owner. Modify and cancel keep the owner
            ' carried in the packet.
            If stOrdPkt.ReqType = eRequestType.Place Then
                stOER.Owner = stOrdPkt.OrderPlacedBy
            Else
                stOER.Owner = stOrdPkt.Owner
            End If
            ' The "OWN" test is case-sensitive here, unlike the ToUpper comparison in the margin
            ' requests.
            If stOrdPkt.OrderPlacedFor = "OWN" Then stOER.ProCli = eProCli.Pro Else stOER.ProCli = eProCli.Client
            stOER.LocalOrderID = stOrdPkt.LocalOrderID
            stOER.LocalOrderTime = stOrdPkt.LocalOrderTime
            ' BrokerOrderID always starts at 0. The previous broker ID is kept in OldBrokerOrderID
            ' instead.
            stOER.BrokerOrderID = 0
            ' A new order has no exchange number yet. Modify and cancel refer to the old exchange
            ' order number.
            If stOrdPkt.ReqType = eRequestType.Place Then
                stOER.ExchOrderID = 0
            Else
                stOER.ExchOrderID = stOrdPkt.OldOrderNumber
                ' IMOrderID is carried only for the MCX, NCDEX and NMCE segments.
                If stOrdPkt.Segment = ExchSegment.MCXComm OrElse stOrdPkt.Segment = ExchSegment.NCDEXComm OrElse stOrdPkt.Segment = ExchSegment.NCME Then
                    stOER.IMOrderID = stOrdPkt.OldIMOrdNo
                End If
            End If
            stOER.OldBrokerOrderID = stOrdPkt.OldBrokerOrderID
            ' A zero NNFField is filled from the user's per-segment info.
            If stOrdPkt.NNFField = 0 Then   'It may come from the Grid or the MW.
                stOER.NNFField = GetNNFField(stOrdPkt.Segment)
            Else
                stOER.NNFField = stOrdPkt.NNFField
            End If

            stOER.ECIP = stOrdPkt.ECIP & ""
            stOER.ExPL = stOrdPkt.ExPL

            stOER.ExerciseOrd = stOrdPkt.Exercise
            stOER.MarketLot = stOrdPkt.MarketLot
            stOER._ExchOrderTime = stOrdPkt.ExchOrderTime
            ' For example, LastModifTime 1000 and ExchTradeTime 1200 give 1200. A LastModifTime of
            ' 0 gives ExchOrderTime even when a trade time exists.
            If Not stOrdPkt.LastModifTime = 0 Then
                ' The last modification time is whichever is later, the modification or the last
                ' trade. When no modification time is present, the exchange order time is used.
                stOER._LastModifiedTime = Math.Max(stOrdPkt.LastModifTime, stOrdPkt.ExchTradeTime)
            Else
                stOER._LastModifiedTime = stOrdPkt.ExchOrderTime
            End If
            stOER._LastTradedTime = stOrdPkt.ExchTradeTime  'most probably
            stOER.TimeInForce = stOrdPkt.TimeInForce
            stOER.ValidityDate = stOrdPkt.ValidityDate
            ' SecID is the same scrip-master symbol as ScripName, upper-cased.
            stOER.SecID = g_objScripMaster.GetSymbol(stOrdPkt.Token, "L").ToUpper
            'For our info
            If Not IsNothing(stOrdPkt.TerminalID) Then stOER.TerminalID = stOrdPkt.TerminalID
        Catch ex As Exception
            ' On failure, the partly filled request is still returned, with the fields set before
            ' the exception.
            ErrorLog(ex)
        End Try
        Return stOER
    End Function

    ''' <summary>
    ''' Reverse conversion, used by ReqPlaceOrd before sending. Series, BookType, NNFField, ECIP,
    ''' Exercise and the old exchange and IM order numbers are not copied, so they stay at their
    ''' packet defaults.
    ''' </summary>
    Public Function OER2OrdPkt(ByVal stOER As OrderRequest) As OrderPacket
        Dim stOrdPkt As New OrderPacket
        Dim iVerID As Integer = 0
        Try
            stOrdPkt.ReqType = stOER.ReqType

            stOrdPkt.Segment = stOER.Segment
            stOrdPkt.OrderType = stOER.OrderType
            stOrdPkt.Token = stOER.Token
            stOrdPkt.Symbol = stOER.Symbol & ""
            If stOrdPkt.Symbol = "" Then stOrdPkt.Symbol = g_objScripMaster.GetName(stOER.Token)

            stOrdPkt.InstType = stOER.InstType
            stOrdPkt.UnderlyingType = stOER.UnderlyingType
            stOrdPkt.ExpiryDate = stOER.ExpiryDate
            ' A zero expiry, measured as seconds from 1980, is filled from the scrip master's
            ' Expiry value.
            If SecondsFrom1980(stOrdPkt.ExpiryDate) = 0 Then stOrdPkt.ExpiryDate = SecondsFrom1980ToDt(Conv2Int(g_objScripMaster.GetValue(stOER.Token, "Expiry")))
            stOrdPkt.StrikeRate = stOER.StrikePrice
            ' OrderQty takes the full Qty. A packet with OrderQty 40 and OldTradedQty 60 becomes
            ' Qty 100 in OrdPkt2OER, and converting back gives OrderQty 100, not 40.
            stOrdPkt.OrderQty = stOER.Qty
            stOrdPkt.DiscQty = stOER.DiscQty

            stOrdPkt.OldTradedQty = stOER.TrdQty
            stOrdPkt.OrderPrice = stOER.LimitPrice
            stOrdPkt.TriggerPrice = stOER.TriggerPrice
            stOrdPkt.AtMarket = stOER.AtMarket
            stOrdPkt.StopLoss = stOER.StopLoss
            stOrdPkt.SLTriggered = stOER.SLTriggered
            stOrdPkt.IOC = stOER.IOC
            stOrdPkt.ProdType = stOER.ProdType
            stOrdPkt.PreOpen = stOER.PreOpen
            stOrdPkt.AfterHours = stOER.AfterHours
            stOrdPkt.OrderPlacedFor = stOER.ClientCode & ""
            stOrdPkt.OrderPlacedBy = stOER.OrderRequesterCode

            stOrdPkt.Owner = stOER.Owner

            stOrdPkt.LocalOrderID = stOER.LocalOrderID
            stOrdPkt.LocalOrderTime = stOER.LocalOrderTime
            stOrdPkt.OldBrokerOrderID = stOER.OldBrokerOrderID
            stOrdPkt.ExPL = stOER.ExPL
            stOrdPkt.MarketLot = stOER.MarketLot
            stOrdPkt.ExchOrderTime = stOER._ExchOrderTime
            stOrdPkt.LastModifTime = stOER._LastModifiedTime
            stOrdPkt.ExchTradeTime = stOER._LastTradedTime  'most probably
            stOrdPkt.TimeInForce = stOER.TimeInForce
            'For our info
            stOrdPkt.OldOrderVolume = stOER.OldQty
            stOrdPkt.ValidityDate = stOER.ValidityDate
            If Not IsNothing(stOER.TerminalID) Then stOrdPkt.TerminalID = stOER.TerminalID
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stOrdPkt
    End Function

    Public Function GetNNFField(ByVal Segment As ExchSegment) As Long
        Try
            ' When the segment has no user info, or conversion fails, the error is logged and 0 is
            ' returned.
            Return Conv2Lng(gblVar.UserInfo(Segment).UserInfo)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Cash-segment order flags from two inputs. For example, bIOC True and bStopLoss False give
    ''' FOK True, Day False and OnStop False. Every other flag is always False.
    ''' </summary>
    Private Function GetOrderFlagCash(ByVal bIOC As Boolean, ByVal bStopLoss As Boolean) As mdlNCStructures.ST_ORDER_FLAGS_NC
        Dim stOF As New mdlNCStructures.ST_ORDER_FLAGS_NC
        Try
            stOF.MF = False
            stOF.AON = False
            ' FOK and Day are always opposite: an IOC order is sent as FOK, and any other order as
            ' a day order.
            stOF.FOK = bIOC
            stOF.GTC = False
            stOF.Day = Not bIOC
            stOF.OnStop = bStopLoss
            stOF.Market = False
            stOF.ATO = False
            stOF.Frozen = False
            stOF.Traded = False
            stOF.MatchedInd = False


        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stOF
    End Function

    ''' <summary>
    ''' Derivatives-segment flags, built the same way. For example, bIOC False and bStopLoss True
    ''' give IOC False, Day True and SL True.
    ''' </summary>
    Private Function GetOrderFlagFNO(ByVal bIOC As Boolean, ByVal bStopLoss As Boolean) As mdlFNOStructures.ST_ORDER_FLAGS_OEREQ_FNO
        Dim stOF As New mdlFNOStructures.ST_ORDER_FLAGS_OEREQ_FNO
        Try
            stOF.MF = False
            stOF.AON = False
            ' IOC and Day are always opposite. All other flags except SL are fixed False.
            stOF.IOC = bIOC
            stOF.GTC = False
            stOF.Day = Not bIOC
            stOF.MIT = False
            stOF.SL = bStopLoss
            stOF.Market = False
            stOF.ATO = False
            stOF.Frozen = False
            stOF.Traded = False
            stOF.MatchedInd = False


        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stOF
    End Function

#Region "*** Place/Modify/Cancel Orders ***"
    ''' <summary>
    ''' Places, modifies or cancels a regular order. It records the order locally, sends it, and
    ''' refreshes the open order-book window for the token. fnOnLOI, where given, learns the
    ''' LocalOrderID before the request goes out.
    ''' </summary>
    Public Function ReqPlaceOrd(ByVal stOERPkt As OrderRequest, Optional ByVal fnOnLOI As Action(Of Integer) = Nothing) As Integer
        Dim stOrdPkt As OrderPacket, oData As DataRow
        Try
            ' The packet is built from the request first. The ID, time and ReqType set on it below
            ' overwrite what the conversion copied.
            stOrdPkt = OER2OrdPkt(stOERPkt)
            ' A new LocalOrderID is taken for every call, including modify and cancel. It is
            ' written to both the packet and the request so the order-book row and the sent
            ' message share it (taken under IncrLOI's lock, as another thread may place at once).
            SyncLock gblVar
                gblVar.LocalOrderID = IncrLOI()
                stOrdPkt.LocalOrderID = gblVar.LocalOrderID
                stOERPkt.LocalOrderID = gblVar.LocalOrderID
                ' The callback runs while the lock on gblVar is held, so it sees the new ID before
                ' any other placement can take the next one.
                If fnOnLOI IsNot Nothing Then fnOnLOI(gblVar.LocalOrderID)
            End SyncLock
            ' LocalOrderTime is stamped from GetDate on the packet only, not on the request.
            stOrdPkt.LocalOrderTime = GetDate()
            stOrdPkt.ReqType = stOERPkt.ReqType

            ' For modify and cancel, the existing row is updated before the new request is sent.
            If stOERPkt.ReqType = eRequestType.Modify OrElse stOERPkt.ReqType = eRequestType.Cancel Then
                ' The row to update is found by OldBrokerOrderID, so a modify or cancel whose
                ' request lacks it may leave no existing row marked.
                g_objOrderBook.UpdateBeforeModifyCancel(stOrdPkt.OldBrokerOrderID)
            End If

            ' This status is set before the zero-quantity check, which overwrites it on that path.
            stOERPkt.Status = "Sent to Broker" 'Explicitly set the Status
            'If there are very few quantities purchased then the OrderQty gets destroyed in the AdjustForLotQty routine
            If stOERPkt.Qty = 0 Then
                ' A zero quantity is reported as a rejection. The order is never added to the book
                ' or sent, and 0 is returned instead of a LocalOrderID.
                stOERPkt.Status = "Failed to Send to Broker"
                oData = Nothing
                g_objMDINeutrino.ShowConfMsg(g_objOrderBook.FailedToSendToBroker(stOERPkt, oData), eConfMsgType.Rejected)
                UpdConf(oData)
                Return 0
            End If
            ' The order is added to the book before sending, so a send failure below can mark that
            ' same row as failed.
            Add2OrdBook(stOrdPkt, stOERPkt)

            ' RequestPlaceOrder also returns False for a ReqType other than Place, Modify or
            ' Cancel, so such an order is added to the book and then marked as failed.
            If RequestPlaceOrder(stOERPkt) = False Then
                stOERPkt.Status = "Failed to Send to Broker"
                oData = Nothing
                g_objMDINeutrino.ShowConfMsg(g_objOrderBook.FailedToSendToBroker(stOERPkt, oData), eConfMsgType.Rejected)
                UpdConf(oData)
            End If

            ' The order-book window is refreshed only when it is open, and it is pointed at this
            ' order's token first.
            If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then
                g_objFrmOrdBook.Token = stOrdPkt.Token
                g_objFrmOrdBook.ShowOrders()
            End If

            ' The LocalOrderID is returned even when the send failed. Only the zero-quantity path
            ' and exceptions return 0.
            Return stOERPkt.LocalOrderID
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "*********** Reports *************"
    ''' <summary>
    ''' Forgot-password overload. Unlike the other ReqResetPwd overload, it goes through SendData2AS
    ''' rather than the interactive server.
    ''' </summary>
    Public Function ReqResetPwd(ByVal stReq As ForgotPwd) As Boolean
        Try
            Return SendData2AS(Struct2Bytes(stReq), MessageCodes.FORGOT_PASSWORD)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "***** Broadcast Messages *********"
    ''' <summary>
    ''' Dealer-wise exposure for the logged-in user. ReqClwiseExp and ReqScripwiseNetPosn send the
    ''' same UserID payload under their own codes.
    ''' </summary>
    Public Sub ReqDlrwiseExp()
        Try
            Dim stReq As New ClientCode
            stReq.ClientCode = gblVar.UserID
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.REQ_DEALER_WISE_EXPOSURE)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReqClwiseExp()
        Try
            Dim stReq As New ClientCode
            stReq.ClientCode = gblVar.UserID
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.REQ_CLIENT_WISE_EXPOSURE)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReqScripwiseNetPosn()
        Try
            Dim stReq As New ClientCode
            stReq.ClientCode = gblVar.UserID
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.REQ_SCRIP_WISE_NET_POSN)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Client-wise net position for a named client. The code is sent without "OWN" mapping or
    ''' Nothing handling.
    ''' </summary>
    Public Sub ReqCSNetPosn(ByVal sClCd As String)
        Try
            Dim stReq As New ClientCode
            stReq.ClientCode = sClCd
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.REQ_CLWISE_NET_POSN)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Net position across clients for one scrip, keyed by scrip code rather than client.
    ''' </summary>
    Public Sub ReqSCNetPosn(ByVal iScripCd As UInteger)
        Try
            Dim stReq As New ScripCode
            stReq.ScripCode = iScripCd
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.REQ_SCWISE_CL_NET_POSN)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


#End Region


#Region "********* Admin Tree *********"
    ''' <summary>
    ''' ReqAllClients, ReqAllBranches and ReqAllDealers send no payload, and the server answers for
    ''' the whole tree.
    ''' </summary>
    Public Function ReqAllClients() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_ALL_CLIENTS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqAllBranches() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_ALL_BRANCHES)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqAllDealers() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_ALL_DEALERS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' The single-field ClientCode structure is built inline. The same pattern serves the
    ''' margin-detail, limits and session-log requests below.
    ''' </summary>
    Public Function ReqClientDetails(ByVal sClientCode As String) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(New ClientCode With {.ClientCode = sClientCode}), MessageCodes.REQ_CLIENT_INFO)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function


    ''' <summary>
    ''' Add and modify requests for clients and dealers send the caller's structure unchanged. Only
    ''' the message code tells add from modify.
    ''' </summary>
    Public Function ReqAddClient(ByVal stClData As mdlAdmin.ClientData) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stClData), MessageCodes.ADD_CLIENT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqAddDealer(ByVal stDlrData As mdlAdmin.DealerData) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stDlrData), MessageCodes.ADD_DEALER)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function


    Public Function ReqModifyClient(ByVal stClData As mdlAdmin.ClientData) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stClData), MessageCodes.MODIFY_CLIENT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqModifyDealer(ByVal stDlrData As mdlAdmin.DealerData) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stDlrData), MessageCodes.MODIFY_DEALER)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "********* Client Suspend and Unlock ************"
    Public Function ReqAllClientsSumm() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_ALL_CLIENTS_SUMM)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Each wrapper passes a one-element list to RequestSRAU, which catches and logs its own
    ''' exceptions. This outer Try is therefore reached only by failures before that call.
    ''' </summary>
    Public Function ReqSuspendClient(ByVal sClientCode As String) As Boolean
        Try
            Return RequestSRAU(New String() {sClientCode}, MessageCodes.REQ_SUSPEND_CLIENT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqRevokeSuspension(ByVal sClientCode As String) As Boolean
        Try
            Return RequestSRAU(New String() {sClientCode}, MessageCodes.REQ_REVOKE_SUSPENSION)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqReactivateClient(ByVal sClientCode As String) As Boolean
        Try
            Return RequestSRAU(New String() {sClientCode}, MessageCodes.REQ_REACTIVATE_CLIENT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqUnlockClient(ByVal sClientCode As String) As Boolean
        Try
            Return RequestSRAU(New String() {sClientCode}, MessageCodes.REQ_UNLOCK_CLIENT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Margin update with a caller-built structure.
    ''' </summary>
    Public Function ReqUpdateMargin(ByVal stUpdMgn As mdlAdmin.UpdateMargin) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stUpdMgn), MessageCodes.REQ_MODIFY_MARGIN)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqMarginDetails(ByVal sClientCode As String) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(New ClientCode With {.ClientCode = sClientCode}), MessageCodes.REQ_CLIENT_MARGIN_DETAILS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Client-group blocking update with a caller-built structure.
    ''' </summary>
    Public Sub ReqUpdClientGrpBlocking(ByVal stReq As mdlAdmin.ClientGrpBlk)
        Try
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.UPD_CLIENT_GRP_BLKING)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Req4ScripGrps, Req4ClientGrps and Req4ClientGrpsBlked are payload-free lookups differing
    ''' only by message code.
    ''' </summary>
    Public Sub Req4ScripGrps()
        Try
            SendMsg2RC(New Byte() {}, MessageCodes.REQ_SCRIP_GROUPS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub



    Public Sub Req4ClientGrps()
        Try
            SendMsg2RC(New Byte() {}, MessageCodes.REQ_CLIENT_GROUPS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub Req4ClientGrpsBlked()
        Try
            SendMsg2RC(New Byte() {}, MessageCodes.REQ_CLIENT_GROUP_BLKING)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "********* Limits *********"
    ''' <summary>
    ''' ReqLimits and ReqPendOrderLimit read limits for one client. ReqUpdateLimits and
    ''' ReqUpdatePendOrdLimit write them back with the same ClientData structure used for adding
    ''' clients.
    ''' </summary>
    Public Function ReqLimits(ByVal sClientCode As String) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(New ClientCode With {.ClientCode = sClientCode}), MessageCodes.REQ_LIMITS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ReqPendOrderLimit(ByVal sClientCode As String) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(New ClientCode With {.ClientCode = sClientCode}), MessageCodes.REQ_MAX_PEND_LIMIT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ReqUpdateLimits(ByVal stClData As mdlAdmin.ClientData) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stClData), MessageCodes.UPD_LIMITS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ReqUpdatePendOrdLimit(ByVal stClData As mdlAdmin.ClientData) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(stClData), MessageCodes.UPD_PEND_ORD_LIMIT)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Full scrip details for one segment, built with an inline initializer.
    ''' </summary>
    Public Function ReqAllScripDetails(ByVal seg As ExchSegment) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(New mdlAdmin.ScripDetailsReq With {.Segment = seg}), MessageCodes.REQ_ALL_SCRIP_DETAILS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#Region "Log"
    ''' <summary>
    ''' The login and logoff log is the only log request here that names a client. The other log
    ''' requests send an empty payload.
    ''' </summary>
    Public Function ReqLoginLogoffLog(ByVal sClientCode As String) As Boolean
        Try
            Return SendMsg2RC(Struct2Bytes(New ClientCode With {.ClientCode = sClientCode}), MessageCodes.REQ_LOGGED_SESSION)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqPwdChgLog() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_CHANGE_PW_RECORDS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function


    Public Function ReqTPwdChgLog() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_TRADE_PW_RST)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqFailedLoginsLog() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_INVAL_LOGIN)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqLimitChangeLog() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_LIMIT_CHNG)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqLockUnlockLog() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_LCK_UNLCK_REC)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqSuspendRevokeLog() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_SUSPND_RVK_REC)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqReactivatedLog() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_ACTIVATD_REC)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqClCrModfLog() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_CLNT_MDFCN_REC)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqActiveClients() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_AC_CLIENT_REPO)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function ReqLastLogin() As Boolean
        Try
            Return SendMsg2RC(New Byte() {}, MessageCodes.REQ_LAST_LOGIN)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Market-close statistics for the given session number.
    ''' </summary>
    Public Sub RequestMktCloseStats(ByVal iSession As Int16)
        Try
            Dim stReq As New ReqMktCloseStatsMM
            stReq.iSession = iSession
            SendMsg2RC(Struct2Bytes(stReq), MessageCodes.MKT_CLOSE_STATS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "Watch Higher/Lower"
    ''' <summary>
    ''' Same single-token payload as the description requests, sent to the interactive server under
    ''' WATCH_HSLO. Token 0 is ignored.
    ''' </summary>
    Public Sub ReqWrHsLoc(ByVal iToken As UInteger)
        Try
            If CLng(iToken) > 0 Then
                Dim stReq As New ScripDetailRequest
                stReq.NoOfScrips = 1
                ReDim stReq.ScripCode(99)
                stReq.ScripCode(0) = iToken
                SendMsg2RC(Struct2Bytes(stReq), MessageCodes.WATCH_HSLO)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Spread order packet to request. Each leg's symbol and expiry fall back to the scrip master,
    ''' ProCli is always Client, and the last modification time is always the exchange order time.
    ''' </summary>
    Public Function OrdPkt2OER(ByVal stOrdPkt As SPDOrderPacket) As SPDOrderRequest
        Dim stOER As New SPDOrderRequest
        Dim iVerID As Integer = 0

        Try
            stOER.ReqType = stOrdPkt.ReqType

            stOER.Segment = stOrdPkt.Segment
            stOER.UnderlyingType = stOrdPkt.UnderlyingType
            stOER.Leg1Inst.OrderType = stOrdPkt.Leg1Inst.OrderType
            stOER.Leg1Inst.Token = stOrdPkt.Leg1Inst.Token
            stOER.Leg1Inst.Symbol = stOrdPkt.Leg1Inst.Symbol & ""
            If stOER.Leg1Inst.Symbol = "" Then stOER.Leg1Inst.Symbol = g_objScripMaster.GetName(stOrdPkt.Leg1Inst.Token)
            stOER.Leg1Inst.Series = stOrdPkt.Leg1Inst.Series & ""
            stOER.Leg1Inst.InstType = stOrdPkt.Leg1Inst.InstType
            stOER.Leg1Inst.ExpiryDate = stOrdPkt.Leg1Inst.ExpiryDate
            ' Each leg's expiry is checked and filled separately, so one leg can take the scrip
            ' master's value while the other keeps the packet's.
            If stOER.Leg1Inst._ExpiryDate = 0 Then stOER.Leg1Inst._ExpiryDate = Conv2Int(g_objScripMaster.GetValue(stOrdPkt.Leg1Inst.Token, "Expiry"))
            stOER.Leg1Inst.StrikeRate = stOrdPkt.Leg1Inst.StrikeRate
            stOER.Leg2Inst.OrderType = stOrdPkt.Leg2Inst.OrderType
            stOER.Leg2Inst.Token = stOrdPkt.Leg2Inst.Token
            stOER.Leg2Inst.Symbol = stOrdPkt.Leg2Inst.Symbol & ""
            If stOER.Leg2Inst.Symbol = "" Then stOER.Leg2Inst.Symbol = g_objScripMaster.GetName(stOrdPkt.Leg2Inst.Token)
            stOER.Leg2Inst.Series = stOrdPkt.Leg2Inst.Series & ""
            stOER.Leg2Inst.InstType = stOrdPkt.Leg2Inst.InstType
            stOER.Leg2Inst.ExpiryDate = stOrdPkt.Leg2Inst.ExpiryDate
            If stOER.Leg2Inst._ExpiryDate = 0 Then stOER.Leg2Inst._ExpiryDate = Conv2Int(g_objScripMaster.GetValue(stOrdPkt.Leg2Inst.Token, "Expiry"))
            stOER.Leg2Inst.StrikeRate = stOrdPkt.Leg2Inst.StrikeRate
            ' The quantity rebuild matches the regular conversion: pending plus already traded.
            stOER.Qty = stOrdPkt.OrderQty + stOrdPkt.OldTradedQty
            stOER.DiscQty = stOrdPkt.DiscQty
            stOER.PendQty = stOrdPkt.OrderQty
            stOER.TrdQty = stOrdPkt.OldTradedQty
            stOER.LimitPrice = stOrdPkt.OrderPrice
            stOER.TriggerPrice = stOrdPkt.TriggerPrice
            stOER.AtMarket = stOrdPkt.AtMarket
            stOER.StopLoss = stOrdPkt.StopLoss
            stOER.SLTriggered = stOrdPkt.SLTriggered
            stOER.IOC = stOrdPkt.IOC
            stOER.ProdType = stOrdPkt.ProdType
            stOER.PreOpen = stOrdPkt.PreOpen
            stOER.AfterHours = stOrdPkt.AfterHours
            stOER.ClientCode = stOrdPkt.OrderPlacedFor & ""
            stOER.OrderRequesterCode = stOrdPkt.OrderPlacedBy

            ' Unlike the regular conversion, Owner and MktProt are not set, and ProCli does not
            ' depend on OrderPlacedFor.
            stOER.ProCli = eProCli.Client
            stOER.LocalOrderID = stOrdPkt.LocalOrderID
            stOER.LocalOrderTime = stOrdPkt.LocalOrderTime
            stOER.BrokerOrderID = 0
            If stOrdPkt.ReqType = eRequestType.Place Then
                stOER.ExchOrderID = 0
            Else
                stOER.ExchOrderID = stOrdPkt.OldOrderNumber
                If stOrdPkt.Segment = ExchSegment.MCXComm OrElse stOrdPkt.Segment = ExchSegment.NCDEXComm OrElse stOrdPkt.Segment = ExchSegment.NCME Then
                    stOER.IMOrderID = stOrdPkt.OldIMOrdNo
                End If
            End If
            stOER.OldBrokerOrderID = stOrdPkt.OldBrokerOrderID
            If stOrdPkt.NNFField = 0 Then   'It may come from the Grid or the MW.
                stOER.NNFField = GetNNFField(stOrdPkt.Segment)
            Else
                stOER.NNFField = stOrdPkt.NNFField
            End If
            stOER.ECIP = stOrdPkt.ECIP & ""
            stOER.ExPL = stOrdPkt.ExPL

            stOER.ExerciseOrd = stOrdPkt.Exercise
            stOER.MarketLot = stOrdPkt.MarketLot
            stOER._ExchOrderTime = stOrdPkt.ExchOrderTime
            stOER._LastModifiedTime = stOrdPkt.ExchOrderTime
            stOER._LastTradedTime = stOrdPkt.ExchTradeTime  'most probably
            stOER.TimeInForce = stOrdPkt.TimeInForce
            stOER.OldQty = stOrdPkt.OldOrderVolume
            stOER.ValidityDate = stOrdPkt.ValidityDate
            ' SecID comes from leg 1's token only.
            stOER.SecID = g_objScripMaster.GetSymbol(stOrdPkt.Leg1Inst.Token, "L").ToUpper
            'For our info
            If Not IsNothing(stOrdPkt.TerminalID) Then stOER.TerminalID = stOrdPkt.TerminalID
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stOER
    End Function

    ''' <summary>
    ''' Turns a trade packet into a TradeRequest. It keeps the old client code for trade moves, and
    ''' takes every time field from ExchTradeTime.
    ''' </summary>
    Public Function TrdPkt2OER(ByVal stTrdPkt As TradePacket) As TradeRequest
        Dim iVerID As Integer = 0
        Dim stTER As New TradeRequest
        Try
            stTER.ReqType = stTrdPkt.ReqType

            stTER.Segment = stTrdPkt.Segment
            stTER.TrdReqType = stTrdPkt.TrdReqType
            stTER.Token = stTrdPkt.Token
            stTER.Symbol = stTrdPkt.Symbol & ""
            If stTER.Symbol = "" Then stTER.Symbol = g_objScripMaster.GetName(stTrdPkt.Token)
            stTER.ScripName = g_objScripMaster.GetSymbol(stTrdPkt.Token, "L")
            stTER.Series = stTrdPkt.Series & ""
            stTER.InstType = stTrdPkt.InstType
            stTER.UnderlyingType = stTrdPkt.UnderlyingType
            stTER.ExpiryDate = stTrdPkt.ExpiryDate
            If stTER._ExpiryDate = 0 Then stTER._ExpiryDate = Conv2Int(g_objScripMaster.GetValue(stTrdPkt.Token, "Expiry"))
            stTER.StrikePrice = stTrdPkt.StrikeRate
            ' For a trade, Qty, PendQty and TrdQty all equal the traded quantity.
            stTER.Qty = stTrdPkt.TradeQty
            stTER.PendQty = stTrdPkt.TradeQty
            stTER.TrdQty = stTrdPkt.TradeQty
            stTER.TrdPrice = stTrdPkt.TrdPrice
            stTER.ProdType = stTrdPkt.ProdType
            stTER.PreOpen = stTrdPkt.PreOpen

            stTER.ClientCode = stTrdPkt.TradePlacedFor & ""
            stTER.OldClientCode = stTrdPkt.OldTradePlacedFor & ""
            stTER.OrderRequesterCode = stTrdPkt.TradePlacedBy

            stTER.ProCli = eProCli.Client
            stTER.LocalTradeID = stTrdPkt.LocalReqID
            stTER.LocalTradeTime = stTrdPkt.LocalReqTime
            stTER.BrokerTradeID = 0
            ' A new trade has no exchange trade number, while ExchOrderID always comes from the
            ' packet.
            If stTrdPkt.ReqType = eRequestType.Place Then
                stTER.ExchTradeID = 0
            Else
                stTER.ExchTradeID = stTrdPkt.OldTrdNumber
            End If
            ' ExchOrderID is copied for every ReqType, including Place.
            stTER.ExchOrderID = stTrdPkt.OldOrderNumber
            stTER.OldBrokerTradeID = stTrdPkt.OldBrokerTradeID
            If stTrdPkt.NNFField = 0 Then   'It may come from the Grid or the MW.
                stTER.NNFField = GetNNFField(stTrdPkt.Segment)
            Else
                stTER.NNFField = stTrdPkt.NNFField
            End If
            stTER.ECIP = stTrdPkt.ECIP & ""

            stTER.MarketLot = stTrdPkt.MarketLot
            stTER._ExchTradeTime = stTrdPkt.ExchTradeTime
            ' Modified, traded and trade times all equal the exchange trade time, since a trade
            ' packet carries no separate modification time.
            stTER._LastModifiedTime = stTrdPkt.ExchTradeTime
            stTER._LastTradedTime = stTrdPkt.ExchTradeTime  'most probably
            stTER.OldQty = stTrdPkt.OldTradedQty
            If Not IsNothing(stTrdPkt.TerminalID) Then stTER.TerminalID = stTrdPkt.TerminalID

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stTER
    End Function

    ''' <summary>
    ''' A default GroupsReq is sent, with no field set.
    ''' </summary>
    Public Sub ReqGroups()
        Try
            SendMsg2RC(Struct2Bytes(New GroupsReq()), MessageCodes.REQ_GROUPS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tokens of one group, keyed by its code.
    ''' </summary>
    Public Sub ReqGroupTokens(ByVal iGrpCd As Int64)
        Try
            SendMsg2RC(Struct2Bytes(New GroupTokensReq With {.GroupCode = iGrpCd}), MessageCodes.REQ_GROUP_TOKENS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The exchange order ID is sent as a string, not a number.
    ''' </summary>
    Public Sub ReqOrdTrdByEOI(ByVal sEOI As String)
        Try
            SendMsg2RC(Struct2Bytes(New EOI With {.ExchOrderID = sEOI}), MessageCodes.REQ_OT_EOI)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReqCurrMonFutures(ByVal iSeg4Viewing As UInteger, ByVal sMWName As String)
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' RepType is always TradeBook. The message code is the same HOLD_EX_ORDER_MODIFY that
    ''' ReqChgProdType uses.
    ''' </summary>
    Public Sub ReqProdChg(ByVal sClCd As String, ByVal Token As UInteger, ByVal ProdType As eProdType, ByVal Qty As Integer, ByVal aTrdIDs() As Integer)
        Try
            ' NoOfTrdIDs comes from the array length. A Nothing array throws here, and nothing is
            ' sent.
            SendMsg2RC(Struct2Bytes(New ChgProdType With {.RepType = eRepType.TradeBook, .ClientCode = sClCd, .Token = Token,
                                                          .ProdType = ProdType, .Qty = Qty, .NoOfTrdIDs = aTrdIDs.Length, .ExchTrdIDs = aTrdIDs}), _
                       MessageCodes.HOLD_EX_ORDER_MODIFY)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Trade-file request for the logged-in user.
    ''' </summary>
    Public Sub ReqTradeFile()
        Try
            SendMsg2RC(Struct2Bytes(New ClientCode With {.ClientCode = gblVar.UserID}), MessageCodes.REQ_TRADE_FILE)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#Region "Hawkeye"
    ''' <summary>
    ''' Combined report, with the logged-in user as Dealer.
    ''' </summary>
    Public Sub ReqCombRep()
        Try
            SendMsg2RC(Struct2Bytes(New GalneVex.mdlHawkeye.CombRepReq With {.Dealer = gblVar.UserID}), MessageCodes.COMBBADORD_REQ)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Bad-order list for the logged-in user, in the usual single-field ClientCode payload.
    ''' </summary>
    Public Sub ReqBadOrders()
        Try
            SendMsg2RC(Struct2Bytes(New ClientCode With {.ClientCode = gblVar.UserID}), MessageCodes.GET_BAD_ORDERS)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region
End Module
