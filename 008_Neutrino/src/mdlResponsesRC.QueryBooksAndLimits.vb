' Decodes server replies that arrive as byte arrays, using Bytes2Struct to turn each into a
' fixed-layout structure, and passes the result to forms or global books. Multi-packet replies are
' held in a Static list inside each handler until a packet sets DownloadComplete; its fixed slots
' are then read up to the first empty one and loaded into a shared global book. DataTable replies
' are gathered the same way in a per-handler clsSendRecvDT until it reports SendComp. The order
' and trade book handlers share g_QryOrdBk, g_QryTrdBk and the flag g_bQryTrdsForOrdBk, so the
' order in which their downloads arrive changes what is shown.
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports ClientServer.mdlCommon
Imports GalneVex.Admin
Imports GalneVex.mdlAdmin


Partial Public Module mdlResponsesRC
    ''' <summary>
    ''' Confirmations are processed, and the order/trade store's timer started and its file written,
    ''' only if the trade book flag is already set; the spread flag is set in either case unless an
    ''' earlier call throws.
    ''' </summary>
    Private Sub SPDOrdBkDwnlded()
        Try
            If gblVar.TrdBkDwnlded Then
                g_objConfs.ProcessConfs()
                If g_objOrdTrdDB IsNot Nothing Then
                    g_objOrdTrdDB.StartTimer()
                    g_objOrdTrdDB.Write2File()
                End If
            End If
            gblVar.SpdOrdBkDwnlded = True
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub
    Public Function ProcessOrdTrdByEOI(ByVal BytesRecd() As Byte) As Boolean
        Try
            ' Static, so one collector is kept for every call to this method and partial data
            ' survives between packets until SendComp; it is cleared once the table has been
            ' taken.
            Static objSndRcvDT As New clsSendRecvDT

            Dim objByteData As New ByteData
            objByteData = CType(Bytes2Struct(BytesRecd, objByteData.GetType), ByteData)
            objSndRcvDT.Add(objByteData)
            If objSndRcvDT.SendComp Then
                Dim dt As DataTable = objSndRcvDT.GetDT(True)
                objSndRcvDT.Clear()
                ' If the form has been closed, the assembled table is dropped, but the collector
                ' has already been cleared for the next reply.
                If Not g_ofrmOTByEOI.IsDisposed Then g_ofrmOTByEOI.PopData(dt)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Sub ProcessQryOrdBk(ByVal BytesRecd() As Byte)
        Try
            Dim objRes As New OrdersReportRes
            objRes = CType(Bytes2Struct(BytesRecd, objRes.GetType), OrdersReportRes)
            ' Static list shared by every call; it holds the order report packets of one download
            ' until the packet marked DownloadComplete arrives.
            Static objResList As New List(Of OrdersReportRes)
            objResList.Add(objRes)
            If objRes.DownloadComplete Then
                ' The client code for the messages and the display comes from slot 0 of the final
                ' packet.
                Dim strClientCode As String = objRes.Data(0).ClientCode
                g_objMDINeutrino.ShowMsg("Received Order Book for " & strClientCode & " ..Last Packet ", eMsgType.SysMsg, True, False, 0, -2)
                Dim lngOrderID As Integer
                If g_QryOrdBk Is Nothing Then g_QryOrdBk = New clsOrderBook("")
                ' The book is emptied first, so it holds only the orders of this download and none
                ' from an earlier query.
                g_QryOrdBk.ClearDT()
                For I As Integer = 0 To objResList.Count - 1
                    Dim objOrdRes As OrdersReportRes = objResList.Item(I)
                    g_objMDINeutrino.ShowMsg("Processing Order Report for " & strClientCode & " ..Packet No " & I + 1, eMsgType.SysMsg, _
                        True, False, 0, -2)
                    ' Each packet carries 15 slots; a BrokerOrderID of zero marks the end of the
                    ' used slots, e.g. a packet with 4 orders adds slots 0 to 3 and stops at slot
                    ' 4.
                    For J As Integer = 0 To 14
                        If objOrdRes.Data(J).BrokerOrderID = 0 Then Exit For
                        g_QryOrdBk.Add(objOrdRes.Data(J).ClientCode, objOrdRes.Data(J))
                        ' Running position across packets, e.g. packet I=2, slot J=3 gives 2*15+3
                        ' = 33.
                        lngOrderID = I * 15 + J
                    Next
                Next
                objResList.Clear()
                ' Average trade rates are set only if a trade book has already been downloaded;
                ' otherwise the orders are shown without them.
                If g_QryTrdBk IsNot Nothing Then g_QryOrdBk.SetAvgTrdRates(g_QryTrdBk.GetAllTrades)
                g_objMDINeutrino.ShowQryOrdBk(g_QryOrdBk.GetAllOrders(), objRes.Data(0).ClientCode)
            Else
                ' For packets before the last, only a progress message is shown; the packet number
                ' is the list's count after this packet was added.
                g_objMDINeutrino.ShowMsg("Received Order Book for " & objRes.Data(0).ClientCode & " ..Packet No " & objResList.Count, _
                                          eMsgType.SysMsg, True, False, 0, -2)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub ProcessQryTrdBk(ByVal BytesRecd() As Byte)
        Try
            Dim objRes As New TradesReportRes
            objRes = CType(Bytes2Struct(BytesRecd, objRes.GetType), TradesReportRes)
            ' Static buffer for trade report packets, kept separately from the order book's list
            ' and the net position list.
            Static objResList As New List(Of TradesReportRes)
            objResList.Add(objRes)
            If objRes.DownloadComplete Then
                Dim strClientCode As String = objRes.Data(0).ClientCode
                g_objMDINeutrino.ShowMsg("Received Trade Book for " & strClientCode & " ..Last Packet ", eMsgType.SysMsg, True, False, 0, -2)
                Dim lngTradeID As Integer
                If g_QryTrdBk Is Nothing Then g_QryTrdBk = New clsTradeBook("")
                g_QryTrdBk.ClearDT()
                For I As Integer = 0 To objResList.Count - 1
                    Dim objTrdRes As TradesReportRes = objResList.Item(I)
                    g_objMDINeutrino.ShowMsg("Processing Trade Report for " & strClientCode & " ..Packet No " & I + 1, eMsgType.SysMsg, _
                        True, False, 0, -2)
                    ' Trade packets carry 20 slots each, so the running index below is I*20+J.
                    For J As Integer = 0 To 19
                        ' NUL characters are stripped so that a zero-padded fixed-length field
                        ' compares equal to "".
                        Dim strIMOrderID As String = objTrdRes.Data(J).IMOrderID.Replace(Chr(0), "")
                        ' A slot ends the packet only when all three hold: no exchange order ID,
                        ' an order type other than X, and an IM order ID that is blank or "0". A
                        ' type X row with ExchOrderID 0 is still added.
                        If objTrdRes.Data(J).ExchOrderID = 0 AndAlso objTrdRes.Data(J).OrderType <> eOrderType.X AndAlso _
                            (strIMOrderID = "" OrElse strIMOrderID = "0") Then Exit For
                        g_QryTrdBk.Add(objTrdRes.Data(J))
                        lngTradeID = I * 20 + J
                    Next
                Next
                objResList.Clear()
                ' An order book's trades only give its orders their average rates.
                If g_bQryTrdsForOrdBk Then
                    ' The flag is reset here, so the next trade book reply is displayed unless the
                    ' flag is set again.
                    g_bQryTrdsForOrdBk = False
                Else
                    g_objMDINeutrino.ShowQryTrdBk(g_QryTrdBk.GetAllTrades(), objRes.Data(0).ClientCode)
                End If
            Else
                g_objMDINeutrino.ShowMsg("Received Trade Book for " & objRes.Data(0).ClientCode & " ..Packet No " & objResList.Count, _
                                          eMsgType.SysMsg, True, False, 0, -2)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub ProcessQryNetPosn(ByVal BytesRecd() As Byte)
        Try
            Dim objRes As New TradesReportRes
            objRes = CType(Bytes2Struct(BytesRecd, objRes.GetType), TradesReportRes)
            ' Net position replies use the same trade report layout and end-of-slots test as the
            ' trade book, but with their own Static buffer.
            Static objResList As New List(Of TradesReportRes)
            objResList.Add(objRes)
            If objRes.DownloadComplete Then
                Dim strClientCode As String = objRes.Data(0).ClientCode
                g_objMDINeutrino.ShowMsg("Received Trade Book for " & strClientCode & " ..Last Packet ", eMsgType.SysMsg, True, False, 0, -2)
                Dim lngTradeID As Integer
                If g_QryNetPosn Is Nothing Then g_QryNetPosn = New clsNetPosn("")
                ' Cleared before the packets are applied, so positions are built only from this
                ' download.
                g_QryNetPosn.ClearDT()
                For I As Integer = 0 To objResList.Count - 1
                    Dim objTrdRes As TradesReportRes = objResList.Item(I)
                    g_objMDINeutrino.ShowMsg("Processing Trade Report for " & strClientCode & " ..Packet No " & I + 1, eMsgType.SysMsg, _
                        True, False, 0, -2)
                    For J As Integer = 0 To 19
                        Dim strIMOrderID As String = objTrdRes.Data(J).IMOrderID.Replace(Chr(0), "")
                        If objTrdRes.Data(J).ExchOrderID = 0 AndAlso objTrdRes.Data(J).OrderType <> eOrderType.X AndAlso _
                            (strIMOrderID = "" OrElse strIMOrderID = "0") Then Exit For
                        ' Rows go through AddUpdate rather than Add, and the table is built by
                        ' Struct2Dt only after every packet has been applied.
                        g_QryNetPosn.AddUpdate(objTrdRes.Data(J))
                        lngTradeID = I * 20 + J
                    Next
                Next
                objResList.Clear()
                g_QryNetPosn.Struct2Dt()
                g_objMDINeutrino.ShowQryNetPosn(g_QryNetPosn.GetAllNetPosn(), objRes.Data(0).ClientCode)
            Else
                g_objMDINeutrino.ShowMsg("Received Trade Book for " & objRes.Data(0).ClientCode & " ..Packet No " & objResList.Count, _
                                          eMsgType.SysMsg, True, False, 0, -2)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub ProcessMgnSumm(ByVal BytesRecd() As Byte)
        Try
            Dim objMgnSumm As New GalneVex.Custom.MgnSumm
            objMgnSumm = CType(Bytes2Struct(BytesRecd, objMgnSumm.GetType), MgnSumm)
            ' The meter is updated on every summary, whether or not the threshold below is
            ' reached.
            g_objMDINeutrino.UpdateMgnMeter(objMgnSumm.MTMPLPerc)
            ' MTMPLPerc is compared as a fraction: 0.65 triggers the warning, 0.59 does not.
            If objMgnSumm.MTMPLPerc >= 0.6 Then
                ' The warning appears once while gblVar.MTMMsgShown stays set; the date it was
                ' shown is stored in Config.cfg under MTMMsgShownAt.
                If Not gblVar.MTMMsgShown Then
                    Dim objPersistantValues As New ClassLibrary.clsPersistValues("Config.cfg")
                    Call objPersistantValues.WriteValue("MTMMsgShownAt", DateAndTime.Now.ToString("dd-MMM-yy"))
                    ' The flag is set and the file saved before the modal MsgBox, which blocks
                    ' this handler until the user closes it.
                    gblVar.MTMMsgShown = True
                    Call objPersistantValues.SaveToFile(False)
                    MsgBox("Your Mark-to-Market loss has exceeded 60% of available funds in your account" & vbCrLf & _
                           "Please transfer additional funds to avoid squaring up of your position by Admin")
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub ProcessMgnSumm1(ByVal BytesRecd() As Byte)
        Try
            ' Static collector used only by this method, so margin summary data is never mixed
            ' with the EOI or HA streams.
            Static objSndRcvDT As New clsSendRecvDT

            Dim objByteData As New ByteData
            objByteData = CType(Bytes2Struct(BytesRecd, objByteData.GetType), ByteData)
            objSndRcvDT.Add(objByteData)
            If objSndRcvDT.SendComp Then
                Dim dt As DataTable = objSndRcvDT.GetDT(True)
                objSndRcvDT.Clear()
                ' The form is checked for Nothing as well as disposal; if it is not open, the
                ' assembled table is dropped.
                If g_objFrmMgnSumm IsNot Nothing AndAlso Not g_objFrmMgnSumm.IsDisposed Then g_objFrmMgnSumm.DispMgnSumm(dt)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub ProcessHAMgnSumm1(ByVal BytesRecd() As Byte)
        Try
            ' Separate Static collector from ProcessMgnSumm1, so both margin summary streams can
            ' assemble at the same time.
            Static objSndRcvDT As New clsSendRecvDT


            Dim objByteData As New ByteData
            objByteData = CType(Bytes2Struct(BytesRecd, objByteData.GetType), ByteData)
            objSndRcvDT.Add(objByteData)
            If objSndRcvDT.SendComp Then
                Dim dt As DataTable = objSndRcvDT.GetDT(True)
                objSndRcvDT.Clear()
                If g_objFrmHAMgnSumm IsNot Nothing AndAlso Not g_objFrmHAMgnSumm.IsDisposed Then g_objFrmHAMgnSumm.DispMgnSumm(dt)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Confirmation packets are buffered until DownloadComplete, then the used slots of each
    ''' packet are shown, up to the first slot with a Token of zero.
    ''' </summary>
    Public Sub ProcessOrderMsgs(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Dim objRes As New OrderTradesMsgRes
            objRes = CType(Bytes2Struct(BytesRecd, objRes.GetType), OrderTradesMsgRes)
            ' An ArrayList holds the structures as Object, so each one is cast back to
            ' OrderTradesMsgRes when read.
            Static objResList As New ArrayList

            objResList.Add(objRes)
            If objRes.DownloadComplete Then
                For I As Integer = 0 To objResList.Count - 1
                    objRes = CType(objResList.Item(I), OrderTradesMsgRes)
                    For J As Integer = 0 To 14
                        If objRes.Data(J).Token = 0 Then Exit For
                        ' Every buffered packet's message is built with the MsgCd passed with the
                        ' final packet.
                        Dim strMsg As String = g_objOrderBook.CreateMsgStr(objRes.Data(J), MsgCd)
                        ' Slots whose request type is Cancel are shown as Cancelled; every other
                        ' request type is shown as Pending.
                        If objRes.Data(J).ReqType = eRequestType.Cancel Then
                            g_objMDINeutrino.ShowConfMsg(strMsg, eConfMsgType.Cancelled, 0, False)
                        Else
                            g_objMDINeutrino.ShowConfMsg(strMsg, eConfMsgType.Pending, 0, False)
                        End If
                    Next
                Next
                objResList.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same buffering as order messages, but every used slot is shown as Traded.
    ''' </summary>
    Public Sub ProcessTradeMsgs(ByVal BytesRecd() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Dim objRes As New OrderTradesMsgRes
            objRes = CType(Bytes2Struct(BytesRecd, objRes.GetType), OrderTradesMsgRes)
            Static objResList As New ArrayList

            objResList.Add(objRes)
            If objRes.DownloadComplete Then
                For I As Integer = 0 To objResList.Count - 1
                    objRes = CType(objResList.Item(I), OrderTradesMsgRes)
                    ' The same 15-slot layout is used, ending at the first slot whose Token is
                    ' zero.
                    For J As Integer = 0 To 14
                        If objRes.Data(J).Token = 0 Then Exit For
                        g_objMDINeutrino.ShowConfMsg(g_objOrderBook.CreateMsgStr(objRes.Data(J), MsgCd), eConfMsgType.Traded, 0, False)
                    Next
                Next
                objResList.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub ProcessOrderLogReq(ByVal BytesRecd() As Byte)
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub ProcessErrLogReq(ByVal BytesRecd() As Byte)
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub ProcessScripLevelLimit(ByVal BytesRecd() As Byte)
        Try
            Dim objRes As New ScripLevelLimit
            objRes = CType(ClientServer.mdlCommon.Bytes2Struct(BytesRecd, objRes.GetType), ScripLevelLimit)
            ' A single packet carries the whole limit; if the scrip level form is not open, the
            ' data is dropped.
            If g_objFrmScripLevel IsNot Nothing AndAlso Not g_objFrmScripLevel.IsDisposed Then g_objFrmScripLevel.DisplayData(objRes)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Function ProcessRetMsg(ByVal BytesRecd() As Byte) As Boolean
        Try
            Dim objMsg As New ReturnMsg
            objMsg = CType(Bytes2Struct(BytesRecd, objMsg.GetType), ReturnMsg)
            ' Two message codes go to the update-margin form's handlers; any other code shows its
            ' text in a message box.
            Select Case objMsg.MsgCd
                Case MessageCodes.SAobjReturnMsg
                    Call g_ofrmUpdMargin.OnUpdateLimit(objMsg)
                Case MessageCodes.SAOReqmodmrgn
                    Call g_ofrmUpdMargin.OnMgnUpdate(objMsg)
                Case Else
                    MsgBox(objMsg.Msg)
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ProcessMarginDetailsResp(ByVal BytesRecd() As Byte) As Boolean
        Try
            Dim objMsg As New MarginDetails
            objMsg = CType(ClientServer.mdlCommon.Bytes2Struct(BytesRecd, objMsg.GetType), MarginDetails)
            ' The decoded margin details go straight to the update-margin form in one packet, with
            ' no buffering.
            Call g_ofrmUpdMargin.PopulateMarginDetails(objMsg)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ProcessReqLimits(ByVal BytesRecd() As Byte) As Boolean
        Try
            Dim objLimits As New LimitDetails
            objLimits = CType(ClientServer.mdlCommon.Bytes2Struct(BytesRecd, objLimits.GetType), LimitDetails)
            ' Limit details arrive in one packet and are passed to the same update-margin form
            ' that receives the return messages above.
            g_ofrmUpdMargin.PopulateLimits(objLimits)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
End Module
