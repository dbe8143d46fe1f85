' Keeps a ladder of buy limit orders below and sell limit orders above a moving reference price
' for one contract, and shifts that ladder as the price changes. The first price passed to
' PlaceOrders lays out every rung through SendOrder2RC. Later prices go to ModifyOrders, which
' moves the rungs a move has crossed to the far end of each side through ModifyOrder, one side at
' a time. Each new or changed order is raised through Add2OrdBook and sent with RequestPlaceOrder,
' and its price is kept in m_alPendQuotes so PlaceNewOrderOnTrd can re-quote a rung after it
' fills.
Option Explicit On
Option Strict On

Imports GalneVex.Custom
Imports ClassLibrary

Public Class clsAbacus

   Public Delegate Sub EchoMsgEventHandler(ByVal sMsg As String)
   Public Event EchoMsg As EchoMsgEventHandler

   Public Delegate Sub Add2OrdBookEventHandler(ByVal stOrderPacket As OrderPacket, ByVal OrdReq As OrderRequest)
   Public Event Add2OrdBook As Add2OrdBookEventHandler

   ''' <summary>
   ''' Template for new orders: SendOrder2RC overwrites its type, price, quantity and local ID on
   ''' every call, while the contract fields set in the constructor stay fixed.
   ''' </summary>
   Private m_stOrdPkt As OrderPacket = New OrderPacket
   Private m_iNoOfOrds As Integer
   Private m_iTickGap As Single
   ''' <summary>
   ''' Distance in ticks from the reference price to the nearest rung on each side.
   ''' </summary>
   Private m_iInitGap As Integer
   Private m_iQty As Integer
   Private m_bRndQty As Boolean
   ''' <summary>
   ''' Prices of orders this instance has sent or moved. ModifyOrder swaps an old price for its new
   ''' one, and PlaceNewOrderOnTrd removes an entry before re-quoting it; each change is made under
   ''' a lock on the list.
   ''' </summary>
   Private m_alPendQuotes As ArrayList = New ArrayList
   ''' <summary>
   ''' Price the ladder was last laid out or fully shifted to; zero means no ladder has been placed
   ''' yet.
   ''' </summary>
   Private m_sngOldPrice As Single = 0.0F
   Private m_sbOrdLog As System.Text.StringBuilder = New Text.StringBuilder
   Private m_iTemp As Integer = 0
   Private m_bAbortModify As Boolean = False

   ''' <summary>
   ''' Checked before each rung in ModifyOrders, and cleared when it stops a pass, so one set stops
   ''' one pass; a flag set while no pass is running stays set until the next pass reads it.
   ''' </summary>
   Public Property AbortModify() As Boolean
      Get
         Return m_bAbortModify
      End Get
      Set(ByVal Value As Boolean)
         m_bAbortModify = Value
      End Set
   End Property

   ''' <summary>
   ''' Fills the template with the contract details, a limit order with no trigger and therefore no
   ''' stop loss, and the ladder settings.
   ''' </summary>
   Public Sub New(ByVal iToken As UInteger, ByVal sContract As String, ByVal iMktLot As Integer, _
                  ByVal sngTickSize As Single, ByVal iNoOfOrds As Integer, ByVal iTickGap As Integer, _
                  ByVal iInitGap As Integer, ByVal iQty As Integer, ByVal bRndQty As Boolean)
      Try
         With m_stOrdPkt
            .ReqType = eRequestType.Place
            .Token = iToken
            .Segment = ExchSegment.NSEFO
            .Symbol = sContract
            .StrikeRate = 0
            .AfterHours = False
            .OrderPlacedBy = gblVar.UserID
            ' Orders are placed on behalf of the user when no client code is set.
            If gblVar.ClientCode = String.Empty Then
               .OrderPlacedFor = gblVar.UserID
            Else
               .OrderPlacedFor = gblVar.ClientCode
            End If
            .TriggerPrice = 0
            .StopLoss = (.TriggerPrice > 0)
            .MarketLot = iMktLot
            .TickSize = sngTickSize
         End With
         m_iNoOfOrds = iNoOfOrds
         m_iTickGap = iTickGap
         ' Integer division halves the initial gap in ticks: 5 becomes 2, and 4 becomes 2.
         m_iInitGap = iInitGap \ 2
         m_iQty = iQty
         m_bRndQty = bRndQty
         m_iTemp = 0
      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

   ''' <summary>
   ''' Only the first price lays out the ladder; after that, each price only shifts the existing
   ''' rungs.
   ''' </summary>
   Public Sub PlaceOrders(ByVal sngNewPrice As Single)
      Try
         RaiseEvent EchoMsg("---Received new Price of Rs" & sngNewPrice & " at time when existing price is Rs" & m_sngOldPrice)
         If m_sngOldPrice = 0 Then
            PlaceNewOrders(sngNewPrice)
            m_sngOldPrice = sngNewPrice
         Else
            ' While confirmations are pending the price is dropped and the old price kept, so the
            ' next move is measured from the last applied price. ModifyOrders records the new price
            ' itself once both sides are shifted.
            If g_objOrderBook.OrdersPendingConf = 0 Then
               ModifyOrders(sngNewPrice)
            End If
         End If
      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

   Private Sub PlaceNewOrders(ByVal sngNewPrice As Single)
      Try
         Dim iOrdQty As Integer, sngNewOrdPr As Single
         For iOrd As Integer = 1 To m_iNoOfOrds
            ' Rung iOrd sits (iOrd-1)*tick gap plus the halved gap ticks from the price. Example:
            ' price 100, tick 0.05, tick gap 1, halved gap 2: the first pair is 99.90/100.10 and
            ' the second is 99.85/100.15.
            sngNewOrdPr = Conv2Sng(Math.Round(sngNewPrice - (((iOrd - 1) * m_iTickGap + m_iInitGap) * m_stOrdPkt.TickSize), 2))
            If m_bRndQty Then
               ' Rnd returns a value in [0,1) and CInt rounds it, so the random count runs from 1
               ' to m_iQty+1; with m_iQty 5, 0.95 gives 4.75, which rounds to 5, plus 1 makes 6.
               iOrdQty = CInt(Rnd(Now.Millisecond) * m_iQty) + 1
            Else
               iOrdQty = m_iQty
            End If
            ' The count is in lots, so 3 lots at a market lot of 50 sends 150.
            iOrdQty = iOrdQty * m_stOrdPkt.MarketLot
            SendOrder2RC(eOrderType.Buy, sngNewOrdPr, iOrdQty)
            RaiseEvent EchoMsg("Sent PLACE  " & eOrderType.Buy.ToString & " Order for " & iOrdQty & " at Rs" & sngNewOrdPr)
            sngNewOrdPr = Conv2Sng(Math.Round(sngNewPrice + (((iOrd - 1) * m_iTickGap + m_iInitGap) * m_stOrdPkt.TickSize), 2))
            If m_bRndQty Then
               iOrdQty = CInt(Rnd(Now.Millisecond) * m_iQty) + 1
            Else
               iOrdQty = m_iQty
            End If
            iOrdQty = iOrdQty * m_stOrdPkt.MarketLot
            SendOrder2RC(eOrderType.Sell, sngNewOrdPr, iOrdQty)
            RaiseEvent EchoMsg("Sent PLACE  " & eOrderType.Sell.ToString & " Order for " & iOrdQty & " at Rs" & sngNewOrdPr)
         Next
         m_sbOrdLog.Append("-----" & vbCrLf)
      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

   ''' <summary>
   ''' Moves one side first, waits for confirmations, then moves the other, so rungs keep the halved
   ''' gap and tick spacing around the new price.
   ''' </summary>
   Private Sub ModifyOrders(ByVal sngNewPrice As Single)
      Dim sngLTP As Single, sngDiff As Single, sngNewOrdPr As Single, sngOldOrdPr As Single
      Dim sngNewLO As Single, sngOldLO As Single, sTempMsg As String, dStart As Date, dDiff As TimeSpan
      Dim sngTickInt As Single, sngMaxPricePtsDiff As Single, sngMaxInt As Single, sngFallMax As Single
      Try
         ' Rounded to two decimals, so small float noise in the difference does not count as a
         ' move.
         sngDiff = Conv2Sng(Math.Round(sngNewPrice - m_sngOldPrice, 2))
         sTempMsg = String.Empty

         sngTickInt = m_stOrdPkt.TickSize * m_iTickGap
         ' Ladder width and start offset in price. Example: 5 orders, tick 0.05, tick gap 1,
         ' halved gap 2: width 0.25, offset 0.05.
         sngMaxPricePtsDiff = m_iNoOfOrds * sngTickInt
         sngMaxInt = m_iInitGap * m_stOrdPkt.TickSize - sngTickInt

         If sngDiff > 0 Then      'Last Traded Price above the price we are quoting.
            ' Price rose: walk the sell quotes the rise has crossed, nearest first, one tick gap
            ' apart, at most one ladder width. Each moves up by the larger of the ladder width and
            ' the rise, to the far end of the sell side. Example: old 100, tick 0.05, 5 orders,
            ' halved gap 2, tick gap 1, rise 0.10: sells 100.10 and 100.15 go to 100.35 and
            ' 100.40.
            For lo As Single = (sngTickInt + sngMaxInt) To (Math.Min(sngMaxPricePtsDiff, sngDiff) + sngMaxInt) Step sngTickInt
               sngOldLO = Conv2Sng(Math.Round(m_sngOldPrice + lo, 2))
               sngNewLO = Conv2Sng(Math.Round(sngOldLO + Math.Max(sngMaxPricePtsDiff, sngDiff), 2))
               If m_bAbortModify Then
                  m_bAbortModify = False
                  Exit Sub
               End If
               RaiseEvent EchoMsg("Attempting to Modify SELL Order from " & sngOldLO & " to " & sngNewLO)
               ModifyOrder(eOrderType.Sell, sngOldLO, sngNewLO)
            Next
            ' Busy-waits up to 15 seconds; on timeout the second side is left unmoved and the old
            ' price is kept.
            dStart = Now
            Do While g_objOrderBook.OrdersPendingConf > 0
               'wait for all Pending Confirmations to arrive before we continue.
               dDiff = Now.Subtract(dStart)
               If dDiff.TotalSeconds > 15 Then
                  Exit Sub
               End If
            Loop
            ' Rise example (5 orders, tick 0.05, gap 1, halved 2, old 100, rise 0.10): lo is 0 and
            ' 0.05, so buys 99.70 and 99.75 move to 99.95 and 100.00, the near end of the buy side
            ' under 100.10.
            For lo As Single = sngTickInt - sngMaxInt To Math.Min(sngMaxPricePtsDiff, sngDiff) - sngMaxInt Step sngTickInt
               sngOldLO = Conv2Sng(Math.Round(m_sngOldPrice - sngMaxPricePtsDiff - sngTickInt + lo, 2))
               sngNewLO = Conv2Sng(Math.Round(sngOldLO + Math.Max(sngMaxPricePtsDiff, sngDiff), 2))
               If m_bAbortModify Then
                  m_bAbortModify = False
                  Exit Sub
               End If
               RaiseEvent EchoMsg("Attempting to Modify BUY Order from " & sngOldLO & " to " & sngNewLO)
               ModifyOrder(eOrderType.Buy, sngOldLO, sngNewLO)
            Next
         ElseIf sngDiff < 0 Then '  'Last Traded Price below the price we are quoting.
            ' The fall is counted in whole tick gaps and capped at the ladder width. Example: fall
            ' 0.10, tick 0.05, gap 1 gives -0.10.
            sngFallMax = -Math.Min(sngMaxPricePtsDiff, (CInt(-sngDiff / m_stOrdPkt.TickSize) \ CInt(m_iTickGap)) * sngTickInt)
            ' Fall example (old 100, same settings): lo is -0.15 and -0.10, so buys 99.85 and
            ' 99.90 move down 0.25, to 99.60 and 99.65.
            For lo As Single = sngFallMax - sngMaxInt To (-sngTickInt - sngMaxInt) Step sngTickInt
               sngOldLO = Conv2Sng(Math.Round(m_sngOldPrice + lo, 2))
               sngNewLO = Conv2Sng(Math.Round(sngOldLO + Math.Min(-sngMaxPricePtsDiff, sngDiff), 2))
               If m_bAbortModify Then
                  m_bAbortModify = False
                  Exit Sub
               End If
               RaiseEvent EchoMsg("Attempting to Modify BUY Order from " & sngOldLO & " to " & sngNewLO)
               ModifyOrder(eOrderType.Buy, sngOldLO, sngNewLO)
            Next
            dStart = Now
            Do While g_objOrderBook.OrdersPendingConf > 0
               'wait for all Pending Confirmations to arrive before we continue.
               dDiff = Now.Subtract(dStart)
               If dDiff.TotalSeconds > 15 Then
                  Exit Sub
               End If
            Loop
            ' Same fall: lo is -0.05 and 0, so the farthest sells, 100.25 and 100.30, move to
            ' 100.00 and 100.05 above 99.90.
            For lo As Single = sngFallMax + sngMaxInt To -sngTickInt + sngMaxInt Step sngTickInt
               sngOldLO = Conv2Sng(Math.Round(m_sngOldPrice + sngMaxPricePtsDiff + sngTickInt + lo, 2))
               sngNewLO = Conv2Sng(Math.Round(sngOldLO + Math.Min(-sngMaxPricePtsDiff, sngDiff), 2))
               If m_bAbortModify Then
                  m_bAbortModify = False
                  Exit Sub
               End If
               RaiseEvent EchoMsg("Attempting to Modify SELL Order from " & sngOldLO & " to " & sngNewLO)
               ModifyOrder(eOrderType.Sell, sngOldLO, sngNewLO)
            Next
         End If
         ' Reached only when neither side was cut short; an abort, the 15-second wait or an error
         ' keeps the last applied price.
         m_sngOldPrice = sngNewPrice
      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

   ''' <summary>
   ''' Moves the order resting at the old price to the new one, or places a fresh order there when
   ''' none is found.
   ''' </summary>
   Private Sub ModifyOrder(ByVal OrdTyp As eOrderType, ByVal sngOldOrdPr As Single, ByVal sngNewOrdPr As Single)
      Try
         Dim oerOld As OrderRequest = New OrderRequest()
         Dim iQty As Integer
         Dim iLoop As Integer = 0
         Dim bAbortOrd As Boolean

         ' Retries the book lookup up to six times, stopping as soon as it returns an order with a
         ' nonzero token.
         Do Until oerOld.Token <> 0UI OrElse (iLoop >= 5 AndAlso _
                                             (oerOld.Status = "Placed" OrElse oerOld.Status = "Modified"))
            oerOld = g_objOrderBook.GetOrdReq(OrdTyp, sngOldOrdPr)
            iLoop = iLoop + 1
            If iLoop > 5 Then
               Exit Do
            End If
         Loop
         ' No order was found at the old price, so a new one is placed at the new price, with the
         ' quantity rule used for the ladder.
         If oerOld.Token = 0UI Then
            If m_bRndQty Then
               iQty = CInt(Rnd(Now.Millisecond) * m_iQty) + 1
            Else
               iQty = m_iQty
            End If
            iQty = iQty * m_stOrdPkt.MarketLot
            SendOrder2RC(OrdTyp, sngNewOrdPr, iQty)
            RaiseEvent EchoMsg("Sent New Order " & OrdTyp.ToString & " Order for " & iQty & " at Rs" & sngNewOrdPr & "since order at Rs" & sngOldOrdPr & " is not available")
         Else
            ' Only open orders are modified; orders in any other status are left as they are, and
            ' nothing is sent.
            If oerOld.Status = "Placed" OrElse oerOld.Status = "Modified" OrElse oerOld.Status = "Partly Executed" Then
               oerOld.ReqType = eRequestType.Modify
               Dim ordpk As OrderPacket = PopOrdPkt(oerOld)
               ordpk.ReqType = eRequestType.Modify
               ' Each modify request carries a new local ID and time, while the packet still
               ' refers to the exchange order it replaces.
               gblVar.LocalOrderID = IncrLOI()
               ordpk.LocalOrderID = gblVar.LocalOrderID
               ordpk.LocalOrderTime = GetDate()
               g_objOrderBook.UpdateBeforeModifyCancel(ordpk.OldBrokerOrderID)
               ordpk.OrderPrice = sngNewOrdPr
               oerOld = OrdPkt2OER(ordpk)
               oerOld.LimitPrice = sngNewOrdPr
               ' Without a broker ID there is nothing to modify, so the request is dropped after a
               ' message; the book was already updated above.
               If ordpk.OldBrokerOrderID = 0 Then
                  MsgBox("Old Broker Order ID is not valid")
                  oerOld = g_objOrderBook.GetOrdReq(OrdTyp, sngOldOrdPr)
                  Exit Sub
               End If
               RaiseEvent Add2OrdBook(ordpk, oerOld)
               ' Keeps the pending list in step with the order's new price.
               SyncLock m_alPendQuotes
                  m_alPendQuotes.Remove(sngOldOrdPr)
                  m_alPendQuotes.Add(sngNewOrdPr)
               End SyncLock
               RequestPlaceOrder(oerOld)
               RaiseEvent EchoMsg("Sent MODIFY " & oerOld.OrderType.ToString & " Order for " & oerOld.Qty & " at Rs" & sngNewOrdPr & " from Rs" & sngOldOrdPr)
            Else
               bAbortOrd = True
            End If
         End If

      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

   ''' <summary>
   ''' Builds the order from the shared template, records it in the book, notes its price and then
   ''' sends it.
   ''' </summary>
   Private Sub SendOrder2RC(ByVal OrdTyp As eOrderType, ByVal sngPrice As Single, ByVal iQty As Integer)
      Try
         Dim oerNew As OrderRequest
         Dim dtStartTime As Date = Now
         With m_stOrdPkt
            .OrderType = OrdTyp
            .OrderPrice = sngPrice
            ' A price of zero is sent as a market order; the disclosed quantity is always the full
            ' quantity.
            .AtMarket = (.OrderPrice = 0)
            .OrderQty = iQty
            .DiscQty = .OrderQty
            gblVar.LocalOrderID = IncrLOI()
            .LocalOrderID = gblVar.LocalOrderID
            .LocalOrderTime = GetDate()
         End With

         oerNew = OrdPkt2OER(m_stOrdPkt)
         ' A new order has no broker ID until the exchange assigns one.
         oerNew.BrokerOrderID = 0UI

         ' Raised before the request is sent, so listeners record the order before any reply can
         ' arrive.
         RaiseEvent Add2OrdBook(m_stOrdPkt, oerNew)

         SyncLock m_alPendQuotes
            m_alPendQuotes.Add(sngPrice)
         End SyncLock
         RequestPlaceOrder(oerNew)
      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

   ''' <summary>
   ''' Appends one pipe-separated line: a timestamp with four fraction digits, an empty security
   ''' field, side, quantity, limit price, local ID and the message.
   ''' </summary>
   Private Sub LogModifyOrder(ByVal stOER As OrderRequest, ByVal sMsg As String)
      Try
         Dim sbMsg As Text.StringBuilder = New Text.StringBuilder
         sbMsg.Append(Now.ToString("dd-MMM-yy HH:mm:ss:ffff") & "|")
         sbMsg.Append("|")
         If stOER.OrderType = eOrderType.Buy Then
            sbMsg.Append("B" & "|")
         Else
            sbMsg.Append("S" & "|")
         End If
         sbMsg.Append(stOER.Qty & "|")
         sbMsg.Append(stOER.LimitPrice & "|")
         sbMsg.Append(CStr(stOER.LocalOrderID) & "|")
         sbMsg.Append(sMsg & vbCrLf)
         m_sbOrdLog.Append(sbMsg.ToString)
      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

   ''' <summary>
   ''' Same line layout as LogModifyOrder, with the security ID filled in.
   ''' </summary>
   Private Sub LogOrder(ByVal stOER As OrderRequest, ByVal sMsg As String)
      Try
         Dim sbMsg As Text.StringBuilder = New Text.StringBuilder
         sbMsg.Append(Now.ToString("dd-MMM-yy HH:mm:ss:ffff") & "|")
         sbMsg.Append(stOER.SecID & "|")
         If stOER.OrderType = eOrderType.Buy Then
            sbMsg.Append("B" & "|")
         Else
            sbMsg.Append("S" & "|")
         End If
         sbMsg.Append(stOER.Qty & "|")
         sbMsg.Append(stOER.LimitPrice & "|")
         sbMsg.Append(CStr(stOER.LocalOrderID) & "|")
         sbMsg.Append(sMsg & vbCrLf)
         m_sbOrdLog.Append(sbMsg.ToString)
      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

   ''' <summary>
   ''' Returns everything appended so far, including the separators PlaceNewOrders writes after each
   ''' ladder.
   ''' </summary>
   Public Function GetLog() As String
      Try
         Return m_sbOrdLog.ToString
      Catch Exc As Exception
         ErrorLog(Exc)
         Return String.Empty
      End Try
   End Function

   Public Sub WriteLog(ByVal sMsg As String)
      Try
         m_sbOrdLog.Append(sMsg & vbCrLf)
      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

   ''' <summary>
   ''' Re-quotes a filled rung at the same price, for the side the caller passes, but only when the
   ''' order is fully executed and its price is still pending. SendOrder2RC adds the price back to
   ''' the list, so the rung can be refilled again.
   ''' </summary>
   Public Sub PlaceNewOrderOnTrd(ByVal OrdTyp As eOrderType, ByVal iQty As Integer, ByVal IMOrdID As String)
      Try
         If g_objOrderBook.GetOrderStatus(IMOrdID) = "Fully Executed" Then
            Dim sngOldOrdPr As Single = g_objOrderBook.GetOrderPrice(IMOrdID)
            Dim sngNewOrdPr As Single = sngOldOrdPr
            If m_alPendQuotes.Contains(sngNewOrdPr) Then
               SyncLock m_alPendQuotes
                  m_alPendQuotes.Remove(sngNewOrdPr)
               End SyncLock
               ' The quantity argument is replaced by the ladder's own quantity rule.
               If m_bRndQty Then
                  iQty = (CInt(Rnd(Now.Millisecond) * m_iQty) + 1) * m_stOrdPkt.MarketLot
               Else
                  iQty = m_iQty * m_stOrdPkt.MarketLot
               End If
               SendOrder2RC(OrdTyp, sngOldOrdPr, iQty)
               RaiseEvent EchoMsg("Sent New Order " & OrdTyp.ToString & " Order for " & iQty & " at Rs" & sngOldOrdPr & " on Trade confirmation")
            End If
         End If
      Catch Exc As Exception
         ErrorLog(Exc)
      End Try
   End Sub

End Class
