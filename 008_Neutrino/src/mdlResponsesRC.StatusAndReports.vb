' Handles decoded server responses for trade modifications, market status, house calls, activity
' reports and multi-packet reports (beginning-of-day trades, margin details, holdings, spread
' orders). Each handler turns the received bytes into a response structure with Bytes2Struct, then
' updates the global books and whichever report forms are open and not disposed. Multi-packet
' reports collect their packets in a list that lives between calls, and only act when a packet has
' DownloadComplete set; the list is then cleared for the next report. Order book and trade book
' downloads meet in BkDwnlded under a lock, so follow-up work runs once, after both are in.
' Exceptions are written with ErrorLog and not rethrown.
Imports ClassLibrary
Imports ClientServer
Imports GalneVex.Custom


Partial Public Module mdlResponsesRC
    ''' <summary>
    ''' Collects MarginInfoDetail packets across calls until the one with DownloadComplete arrives;
    ''' it is created on first use and cleared after each report is assembled.
    ''' </summary>
    Private alMgnRep As ArrayList
    ''' <summary>
    ''' Collects HoldingResponse packets across calls in the same way as alMgnRep.
    ''' </summary>
    Private alHoldRep As ArrayList
	''' <summary>
	''' The trade book is updated first because the net position update needs the row it returns; if
	''' no row comes back, the grids and net position are left untouched.
	''' </summary>
	Public Sub ProcessTrdModf(ByVal BytesRecd() As Byte)
		Try
			
			Dim strMsg As String, drTrades() As DataRow, drTradesN As DataRow
			Dim stTrdModf As New GalneVex.Custom.TrdModf
			' The New instance only supplies the target type; the decoded result replaces it.
			stTrdModf = Bytes2Struct(BytesRecd, stTrdModf.GetType)
			
			If g_ofrmTrdModf IsNot Nothing AndAlso Not g_ofrmTrdModf.IsDisposed Then g_ofrmTrdModf.DispMsg("Trade Modified successfully", True)
			strMsg = "Trade Modification Confirmed. " & stTrdModf.OrdType.ToString & " order of Client Code with ExchOrdID: " & stTrdModf.ExchOrdID & " and TradeID: " & stTrdModf.ExchTradeID & " changed from " & stTrdModf.OldClientCode & " to " & stTrdModf.NewClientCode
			g_objMDINeutrino.ShowConfMsg(strMsg, eConfMsgType.Traded, 0)
			drTradesN = g_objTradeBook.UpdForTrdModf(stTrdModf)
			If Not drTradesN Is Nothing Then
				If g_objFrmTrdBook IsNot Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then g_objFrmTrdBook.UpdateTrdModf(drTradesN, stTrdModf.OldClientCode)
				If g_objFrmReport IsNot Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.UpdateTrdModf(drTradesN, stTrdModf.OldClientCode)
				' Takes the trade row already changed by the trade book and returns the net
				' position rows that the grids then refresh.
				drTrades = g_objNetPosn.UpdForTrdModf(stTrdModf, drTradesN)
				If g_objFrmNetPosn IsNot Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then g_objFrmNetPosn.UpdNPonTrdModf(drTrades)
				If g_objFrmReport IsNot Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.UpdNPonTrdModf(drTrades)

			End If

		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub

	''' <summary>
	''' A rejection only informs the user and the modification form; neither book is changed.
	''' </summary>
	Public Sub ProcessTrdModfErr(ByVal BytesRecd() As Byte)
		Try
			Dim strMsg As String
			Dim stTrdModf As New GalneVex.Custom.TrdModf
			stTrdModf = Bytes2Struct(BytesRecd, stTrdModf.GetType)

			If g_ofrmTrdModf IsNot Nothing AndAlso Not g_ofrmTrdModf.IsDisposed Then g_ofrmTrdModf.DispMsg("Trade Modification REJECTED as " & stTrdModf.ErrMsg, False)
			strMsg = "Trade Modification to change " & stTrdModf.OrdType.ToString & " order of ClientCode with ExchOrdID: " & stTrdModf.ExchOrdID & " and TradeID: " & stTrdModf.ExchTradeID & " from " & stTrdModf.OldClientCode & " to " & stTrdModf.NewClientCode & " REJECTED as " & stTrdModf.ErrMsg
			g_objMDINeutrino.ShowConfMsg(strMsg, eConfMsgType.Traded, 0)

		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub

	Public Sub ProcessMarketStatus(ByVal BytesRecd() As Byte)
		Try

			Dim Status As New GalneVex.Custom.MarketStatusResponse

			Status = Bytes2Struct(BytesRecd, Status.GetType)
			' Kept globally before the segment messages are shown, so the rest of the program sees
			' the latest status.
			g_MktStatus = Status

			Dim strMsg As String
			Dim i As ExchSegment
			' Walks every segment from NSECM to NSECUR, which relies on these enum values being
			' contiguous. gblVar(Mode.Market, i) selects the segments to report.
			For i = ExchSegment.NSECash To ExchSegment.NSECurr
				If gblVar(Mode.Market, i) Then
					strMsg = GetExchStatusMsg(i, Status)
					g_objMDINeutrino.ShowMsg(GetSegment(i) & strMsg, eMsgType.SysMsg, True)
				End If
			Next

			g_objMDINeutrino.ChangeExchStatus(Status)

		Catch ex As Exception
			ErrorLog(ex)
		End Try

	End Sub
	''' <summary>
	''' Checks are in priority order: pre-open first, then post-closing, then normal market,
	''' otherwise closed. If a segment has both PreOpen and NormalMkt set, it reports pre-open. Each
	''' text starts with a space because the caller puts the segment name in front. On an exception
	''' it returns an empty string.
	''' </summary>
	Public Function GetExchStatusMsg(ByVal Seg As ExchSegment, ByVal stStatus As MarketStatusResponse) As String
		Try

			Dim strRep As String, strPreOpen As String, strPostClose As String, strTrade As String, strClosed As String

			strPreOpen = " Market is in Preopen"
			strPostClose = " Market is in Post Closing Session"
			strTrade = " is available for Trading"
			strClosed = " is closed for Trading"

            If stStatus.PreOpen(Seg) Then
                strRep = strPreOpen
            ElseIf stStatus.PostClosing(Seg) Then
                strRep = strPostClose
            ElseIf stStatus.NormalMkt(Seg) Then
                strRep = strTrade
            Else
                strRep = strClosed
            End If

			Return strRep

		Catch ex As Exception
			ErrorLog(ex)
			Return String.Empty
		End Try
	End Function

	Public Sub ProcessBrokerCalls(ByVal BytesRecd() As Byte)

		Try
			Dim HOCallResp As New GalneVex.Custom.HOCallsResponse

			HOCallResp = Bytes2Struct(BytesRecd, HOCallResp.GetType)

			' The time comes straight before the message text, with no separator between them.
			g_objMDINeutrino.ShowMsg(HOCallResp.MsgDt.ToString("HH:mm:ss") & HOCallResp.CallMsg, eMsgType.HOMsg, True)

		Catch ex As Exception
			ErrorLog(ex)
		End Try

	End Sub

	''' <summary>
	''' Whichever of the order book and trade book downloads finishes second processes confirmations
	''' and starts the file write. The flag is set after the check so the first to finish does not
	''' trigger it; check and flag are taken under one lock, so of two downloads finishing at once
	''' the second always sees the first's flag.
	''' </summary>
	Private m_oBkDwnldLock As New Object
	''' <summary>
	''' Passes the trade book flag as the other book's and the order book flag as its own;
	''' TrdBkDwnlded passes them the other way round.
	''' </summary>
	Private Sub OrdBkDwnlded()
		Try
			BkDwnlded(gblVar.TrdBkDwnlded, gblVar.OrdBkDwnlded)
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub
	''' <summary>
	''' A Static clsSendRecvDT gathers ByteData chunks across calls; once SendComp reports the set
	''' is complete, it builds one DataTable and is cleared for the next report.
	''' </summary>
	Public Sub ProcessActivityRep(ByVal BytesRecd() As Byte)
        Dim dt As DataTable
		Try
            Static SendRecv As New ClassLibrary.clsSendRecvDT
            Dim Obj As New ClassLibrary.mdlCommon.ByteData
            Obj = Bytes2Struct(BytesRecd, Obj.GetType)
            SendRecv.Add(Obj)
			If SendRecv.SendComp Then
                dt = SendRecv.GetDT(True)
				SendRecv.Clear()
				If g_ofrmActvRep IsNot Nothing AndAlso Not g_ofrmActvRep.IsDisposed Then g_ofrmActvRep.PopData(dt)
			End If
			

		Catch ex As Exception
			ErrorLog(ex)
		End Try
		' Sits outside the Try, so the order book's Populating flag is reset after every packet,
		' including one that threw.
		g_objOrderBook.Populating = False
	End Sub
	''' <summary>
	''' Once both books are in, the traded orders take their average rates from the trades and the
	''' open order books show them.
	''' </summary>
	Private Sub SetAvgTrdRates()
		' Runs only from BkDwnlded inside the lock, so both books are complete when trade rates
		' are applied to orders.
		g_objOrderBook.SetAvgTrdRates(g_objTradeBook.GetAllTrades)
		If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.DisplayOrdBook(g_objOrderBook.GetAllOrders)
		If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then g_objFrmOrdBook.DisplayOrdBook(g_objOrderBook.GetAllOrders)
	End Sub
	Private Sub TrdBkDwnlded()
		Try
			BkDwnlded(gblVar.OrdBkDwnlded, gblVar.TrdBkDwnlded)
		Catch ex As Exception
			ErrorLog(ex)
		End Try
	End Sub
	''' <summary>
	''' The downloaded book's part of OrdBkDwnlded and TrdBkDwnlded: bOtherDwnlded is the other
	''' book's flag, bDwnlded this book's (both gblVar fields, taken by reference under the lock).
	''' </summary>
	Private Sub BkDwnlded(ByRef bOtherDwnlded As Boolean, ByRef bDwnlded As Boolean)
		SyncLock m_oBkDwnldLock
			If bOtherDwnlded Then
				SetAvgTrdRates()
				' Confirmations are processed only after the average rates are set, and the file
				' timer and first write come after both.
				g_objConfs.ProcessConfs()
				If Not g_objOrdTrdDB Is Nothing Then
					g_objOrdTrdDB.StartTimer()
					g_objOrdTrdDB.Write2File()
				End If
			End If

			' Set even when the other book has not arrived yet, so the later of the two sees it
			' and runs the block above.
			bDwnlded = True
		End SyncLock
	End Sub

	''' <summary>
	''' Packets are gathered in a Static list. Each carries up to 20 records, read at indexes 0 to
	''' 19. On the last packet the trade book and net position are cleared and rebuilt from all
	''' gathered packets.
	''' </summary>
	Public Sub ProcessCFDPosnReport(ByVal BytesRecd() As Byte)

		Try
			Dim CFDPosnResp As New GalneVex.Custom.TradesReportRes

			CFDPosnResp = Bytes2Struct(BytesRecd, CFDPosnResp.GetType)

			Static alCfdPosn As New ArrayList

			alCfdPosn.Add(CFDPosnResp)
			' Logs the client code of each packet's first record together with the completion
			' state.
			UpdateLogFile(GalneVex.Custom.eServer.CFTServer, "Received Order Report for " & CFDPosnResp.Data(0).ClientCode & ". DwldComp=" & IIf(CFDPosnResp.DownloadComplete, ".T.", ".F").ToString)

			If CFDPosnResp.DownloadComplete Then
				g_objMDINeutrino.ShowMsg("Received BoD Report..Last Packet ", eMsgType.SysMsg, True)
				g_objMDINeutrino.ShowRepDnldProg(eRepType.TradeBook, alCfdPosn.Count, alCfdPosn.Count)

				Dim h As Integer

				' Both books are created if missing, marked as populating and emptied before the
				' rebuild.
				If IsNothing(g_objTradeBook) Then g_objTradeBook = New clsTradeBook(gblVar.UserID)
				g_objTradeBook.Populating = True
				g_objTradeBook.ClearDT()

				If IsNothing(g_objNetPosn) Then g_objNetPosn = New clsNetPosn(gblVar.UserID)
				g_objNetPosn.Populating = True
				g_objNetPosn.ClearDT()

                ' The ArrayList clone is a separate list, so g_alcfdTrades still holds the packets
                ' after alCfdPosn is cleared below. The PopTrdBook branch relies on this.
                g_alcfdTrades = alCfdPosn.Clone

				gblVar.BoDInProcess = False

				' When the trade-book populator is requested, this branch hands over to it and
				' exits. Purge and the Populating flags are not reset here, and g_alcfdTrades is
				' left filled.
				If gblVar.PopBoDnTrdBk Then
					gblVar.PopBoDnTrdBk = False
					g_objPopTrdBk.PopTrdBook(Nothing)
					alCfdPosn.Clear()
					Exit Sub
				End If

				g_objTradeBook.Purge = False
				g_objNetPosn.Purge = False
                Dim IMOrderID As String
                For h = 0 To alCfdPosn.Count - 1
					CFDPosnResp = alCfdPosn(h)

					Dim i As Integer
					g_objMDINeutrino.ShowMsg("Processing BoD...Packet No " & h + 1, eMsgType.SysMsg, True)
					g_objMDINeutrino.ShowRepDnldProg(eRepType.TradeBook, alCfdPosn.Count - h - 1, alCfdPosn.Count)

					For i = 0 To 19
                        ' NUL padding is stripped so that an all-padding IMOrderID compares equal
                        ' to an empty string.
                        IMOrderID = CFDPosnResp.Data(i).IMOrderID.Replace("" & Chr(0), "")
                        ' A record ends the packet when ExchOrderID is 0, its type is not X, and
                        ' IMOrderID is empty or "0". A type-X record with ExchOrderID 0 does not
                        ' stop the loop.
                        If CFDPosnResp.Data(i).ExchOrderID = 0 And CFDPosnResp.Data(i).OrderType <> GalneVex.Custom.eOrderType.X AndAlso (IMOrderID = "" Or IMOrderID = "0") Then Exit For

                        ' On the SQLite path only the trade book is added to per record. The other
                        ' path also updates net position one record at a time.
                        If gblVar.SQLite Then
                            'adding to sqlite using transactions and cacheing
                            g_objTradeBook.BulkAdd(CFDPosnResp.Data(i))
                        Else
                            g_objTradeBook.Add(CFDPosnResp.Data(i))

                            'adding in netposn
                            g_objNetPosn.AddUpdate(CFDPosnResp.Data(i))
                        End If
					Next

				Next
				alCfdPosn.Clear()
                If gblVar.SQLite Then 'adding to sqlite using transactions and cacheing

                    ' Type-X rows added during the loop are deleted before FinishBulkAdd runs.
                    g_objTradeBook.ExecuteQuery("DELETE FROM Trades WHERE BS='X'")

                    g_objTradeBook.FinishBulkAdd()
                Else
                    ' Builds the net position table from the structures gathered by AddUpdate.
                    g_objNetPosn.Struct2Dt()
				End If

				g_objMDINeutrino.ShowMsg("Processing BoD Report finished", eMsgType.SysMsg, True)
				g_objMDINeutrino.CloseRepDnldProg()

				g_objTradeBook.Populating = False
				g_objNetPosn.Populating = False
                g_alcfdTrades.Clear()
				If g_objFrmReport IsNot Nothing AndAlso Not g_objFrmReport.IsDisposed Then
					g_objFrmReport.DisplayTrdBook(g_objTradeBook.GetAllTrades)
					g_objFrmReport.DisplayNetPosn(g_objNetPosn.GetAllNetPosn)
				End If
				If g_objFrmTrdBook IsNot Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then g_objFrmTrdBook.DisplayTrdBook(g_objTradeBook.GetAllTrades)
				If g_objFrmNetPosn IsNot Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then g_objFrmNetPosn.DisplayNetPosn(g_objNetPosn.GetAllNetPosn)

			Else
				' The total packet count is unknown until the last packet, so progress cycles
				' through 50: after 53 packets it shows 4 of 50.
				g_objMDINeutrino.ShowRepDnldProg(eRepType.TradeBook, alCfdPosn.Count Mod 50 + 1, 50)
				g_objMDINeutrino.ShowMsg("Received BoD Report..Packet No " & alCfdPosn.Count, eMsgType.SysMsg, True)
			End If

		Catch ex As Exception
			ErrorLog(ex)
		End Try

	End Sub

	Public Sub ProcessMarginReport(ByVal BytesRecd() As Byte)
		Try
			Dim MgnInfoResp As New GalneVex.Custom.MarginInfoResponse

			MgnInfoResp = Bytes2Struct(BytesRecd, MgnInfoResp.GetType)

			If g_objFrmMargin IsNot Nothing AndAlso Not g_objFrmMargin.IsDisposed Then g_objFrmMargin.DisplayDet(MgnInfoResp)

            ' The available margin is stored globally even when no margin form is open.
            gblVar.MgnAvlbl = MgnInfoResp.AvlbMgn
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On the last packet, the entries of all gathered packets are flattened into one array up to
    ''' each packet's first blank Symbol. The array is then sent to the margin detail form with the
    ''' client code of the last packet.
    ''' </summary>
    Public Sub ProcessMgnDetReport(ByVal BytesRecd() As Byte)
        Try
            Dim ScripWise() As GalneVex.Custom.MgnDetScripWise
            If alMgnRep Is Nothing Then alMgnRep = New ArrayList
            Dim stRep As New MarginInfoDetail
            stRep = Bytes2Struct(BytesRecd, stRep.GetType)
            alMgnRep.Add(stRep)
            If stRep.DownloadComplete Then
                Dim i As Integer, j As Integer, stTempHd As MarginInfoDetail
                ReDim ScripWise(-1)
                For i = 0 To alMgnRep.Count - 1
                    stTempHd = alMgnRep(i)
                    ' The array grows by the packet's full Data length, and entries are placed at
                    ' i * 50 + j, which matches a Data length of 50. For example, the first packet
                    ' holds 50 entries and the second has 30 before a blank: 50 + 50 slots are
                    ' allocated, entries fill 50 to 79, and the trim gives 80.
                    ReDim Preserve ScripWise(ScripWise.Length + stTempHd.Data.Length - 1)
                    For j = 0 To stTempHd.Data.Length - 1
                        If Not stTempHd.Data(j).Symbol = "" Then
                            ScripWise(i * 50 + j) = stTempHd.Data(j)
                        Else
                            Exit For
                        End If
                    Next
                    ' After an early Exit For, j is the index of the first blank entry, so the
                    ' array is cut to end just before it.
                    If Not j = stTempHd.Data.Length Then ReDim Preserve ScripWise(i * 50 + j - 1)
                Next
                alMgnRep.Clear()

                If g_objFrmMgnDet IsNot Nothing AndAlso Not g_objFrmMgnDet.IsDisposed Then g_objFrmMgnDet.DisplayDet(ScripWise, stRep.ClientCode)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Assembles holdings the same way as the margin details. An entry counts while either its
    ''' BSECode or its NSECode is non-zero, and the first entry with both zero ends that packet.
    ''' </summary>
    Public Sub ProcessHolding(ByVal BytesRecd() As Byte)
        Try
            Dim Hld() As GalneVex.Custom.HoldingData
            If alHoldRep Is Nothing Then alHoldRep = New ArrayList
            Dim stRep As New HoldingResponse
            stRep = Bytes2Struct(BytesRecd, stRep.GetType)
            alHoldRep.Add(stRep)
            If stRep.DownloadComplete Then
                Dim i As Integer, j As Integer, stTempHd As HoldingResponse
                ReDim Hld(-1)
                For i = 0 To alHoldRep.Count - 1
                    stTempHd = alHoldRep(i)
                    ReDim Preserve Hld(Hld.Length + stTempHd.Data.Length - 1)
                    For j = 0 To stTempHd.Data.Length - 1
                        If Not stTempHd.Data(j).BSECode = 0 OrElse Not stTempHd.Data(j).NSECode = 0 Then
                            Hld(i * 50 + j) = stTempHd.Data(j)
                        Else
                            Exit For
                        End If
                    Next
                    If Not j = stTempHd.Data.Length Then ReDim Preserve Hld(i * 50 + j - 1)
                Next
                alHoldRep.Clear()

                ' The combined holdings go to the main window with the client code of the last
                ' packet.
                g_objMDINeutrino.ProcessHoldings(Hld, stRep.ClientCode)

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Spread order packets are gathered in a Static list. On the last packet a clone of the list
    ''' goes to a clsPopSPDOrdBook worker that runs on the thread pool and raises Completed into
    ''' SPDOrdBkDwnlded.
    ''' </summary>
    Public Sub ProcessSPDOrderReport(ByVal BytesRecd() As Byte)
        Try
            Dim ReportResp As New GalneVex.Custom.SPDOrdersReportRes, OrdBkThrd As clsPopSPDOrdBook

            ReportResp = Bytes2Struct(BytesRecd, ReportResp.GetType)

            Static alSPDOb As New ArrayList

            alSPDOb.Add(ReportResp)

            If ReportResp.DownloadComplete Then
                OrdBkThrd = New clsPopSPDOrdBook
                ' Cloning before the Clear below gives the worker its own list, so clearing the
                ' gathering list does not empty it.
                OrdBkThrd.alstOrderRep = alSPDOb.Clone
                AddHandler OrdBkThrd.Completed, AddressOf SPDOrdBkDwnlded

                Threading.ThreadPool.QueueUserWorkItem(AddressOf OrdBkThrd.PopOrdBook)
                alSPDOb.Clear()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

        ' Reset after every packet, outside the Try, while the worker may still be populating the
        ' spread order book.
        g_objOrderBook.Populating = False

    End Sub

End Module
