' Runs a ladder market-making strategy on one instrument: NoOfBids buy levels and NoOfAsks sell
' levels are kept as TinyOrdPkt entries, placed or repriced on each touchline tick by CheckStrat,
' and sent out through the PlaceBuyOrd, PlaceSellOrd, ModifyOrder and CancelOrder events. Outcomes
' return through UpdLocalOrdID and the On* handlers, which find a level by leg, local, broker or
' exchange order id and advance its Status. PlaceOrderRequested marks any pending place, modify or
' cancel. Snapshots in m_OldBids/m_OldAsks let a rejected modify roll back, and StartStrat resumes
' only after StopStrat's cancels have all settled.
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.clsPersistValues
Imports xCharts.mdlCommon
Imports GalneVex.Custom

Public Class clsMktMkg

  ''' <summary>
  ''' Created by InitateLogFile once both tokens are non-zero; until then it is Nothing, and the
  ''' calls that use it without a check end up in ErrorLog.
  ''' </summary>
  Private m_log As clsWriteLog
  ''' <summary>
  ''' Holds the strategy settings. Its NoOfBids and NoOfAsks fix the lengths of the four ladder
  ''' arrays, so they change only through the NoOfBids and NoOfAsks setters, which resize the arrays
  ''' to match.
  ''' </summary>
  Private m_MMToRun As MMToRun
  ''' <summary>
  ''' Used by GetLimitPr as the price gap between adjacent levels below the top level.
  ''' </summary>
  Private m_TickSize As Single  'Tick size of the scrip we are trying to market make (Market here refers to range or span)
  Private m_LotSize As Integer  'Lot size, would be >= 1
  ''' <summary>
  ''' Slot i is bid level i. Its Leg is i + 1, and the Status of the packet drives every state
  ''' transition in the handlers below.
  ''' </summary>
  Private m_Bids() As TinyOrdPkt
  ''' <summary>
  ''' Slot i is ask level i. Its Leg is i + 51, which keeps ask legs apart from bid legs in
  ''' UpdLocalOrdID and CancOrd.
  ''' </summary>
  Private m_Asks() As TinyOrdPkt
  ''' <summary>
  ''' Filled only in ModifyBids when a modify is sent. It is set to Nothing on modify success or
  ''' reject, and fills in the meantime are added by AddFillToSnapshot.
  ''' </summary>
  Private m_OldBids() As TinyOrdPkt   'Holds previous Bids before modifications, to revert back if modification fails for any particular Bid or Ask
  Private m_OldAsks() As TinyOrdPkt   'Holds previous Asks before modifications, to revert back if modification fails for any particular Bid or Ask
  ''' <summary>
  ''' Raised in ModifyBids before the modify is confirmed, and reset from bid level 0 on
  ''' confirmation or modify reject. ModifyAsks compares it so that no ask is repriced at or below
  ''' it.
  ''' </summary>
  Private m_ConfBestBid As Single   'Price of the best confirmed or confirm-pending Bid (if best bid itself is not confirmed but the one below it is confirmed) in the market is
  Private m_ConfBestAsk As Single   'Price of the best confirmed or confirm-pending Ask (if best ask itself is not confirmed but the one below it is confirmed) in the market is
  ''' <summary>
  ''' Read once in the constructor from the MktMkgPro setting: "Y" gives PRO, any other value gives
  ''' Client. It is stamped on every order placed from CheckStrat.
  ''' </summary>
  Private m_ProCli As eProCli
  ''' <summary>
  ''' In this class it only feeds the log file name.
  ''' </summary>
  Private m_iMMToken As UInteger
  ''' <summary>
  ''' Orders are placed on this token, and its tick size and market lot are looked up from it.
  ''' </summary>
  Private m_iNMToken As UInteger
  Private m_iStratID As Integer
  ''' <summary>
  ''' Set by StopStrat and cleared only by a successful StartStrat. While set, CheckStrat and
  ''' PlaceOrder place nothing.
  ''' </summary>
  Private m_bStopStrat As Boolean

  ''' <summary>
  ''' Each event hands over the level's packet, and the level's later state then depends on the
  ''' matching handler below being called with the ids assigned downstream.
  ''' </summary>
  Public Event PlaceBuyOrd(ByVal OrdPkt As TinyOrdPkt)
  Public Event PlaceSellOrd(ByVal OrdPkt As TinyOrdPkt)
  Public Event ModifyOrder(ByVal OrdPkt As TinyOrdPkt)
  Public Event CancelOrder(ByVal OrdPkt As TinyOrdPkt)

  Public Event EnableStopStartBtn(ByVal iToken As UInteger)

  '''''''''''''''''''''''''''''''
  '''''''''' Properties ''''''''''
  '''''''''''''''''''''''''''''''

  Public Property MktMkgToRun() As MMToRun
    Get
      Return m_MMToRun
    End Get
    Set(ByVal value As MMToRun)
      ' NoOfBids and NoOfAsks must be assigned before m_MMToRun is replaced, because their setters
      ' compare against the old counts to resize or cancel levels. If m_MMToRun were assigned
      ' first, the counts would already match and the arrays would keep their old length.
      NoOfBids = value.NoOfBids
      NoOfAsks = value.NoOfAsks
      m_MMToRun = value
    End Set
  End Property
  Public Property MMToken() As UInteger
    Get
      Return m_iMMToken
    End Get
    Set(ByVal value As UInteger)
      m_iMMToken = value
      ' Reopens the log so its file name carries the new token pair.
      InitateLogFile()
    End Set
  End Property
  Public Property NMToken() As UInteger
    Get
      Return m_iNMToken
    End Get
    Set(ByVal value As UInteger)
      m_iNMToken = value
      InitateLogFile()
      ' Tick size and lot are refreshed here as well, so later prices step by the new instrument's
      ' tick.
      m_TickSize = g_objScripMaster.GetTickSize(m_iNMToken)
      m_LotSize = g_objScripMaster.GetMarketLot(m_iNMToken)
    End Set
  End Property
  Public Property StratID() As Integer
    Get
      Return m_iStratID
    End Get
    Set(ByVal value As Integer)
      ' Only stored here; the orders themselves take their StratID from the shared counter
      ' g_iStratID in CheckStrat.
      m_iStratID = value
    End Set
  End Property
  Public ReadOnly Property StratStopped() As Boolean
    Get
      Return m_bStopStrat
    End Get
  End Property
  Public WriteOnly Property BidQty() As Integer
    Set(ByVal Value As Integer)
      ' Takes effect on the next place or modify; orders already live keep their quantity.
      m_MMToRun.BidQty = Value
    End Set
  End Property
  Public WriteOnly Property AskQty() As Integer
    Set(ByVal Value As Integer)
      m_MMToRun.AskQty = Value
    End Set
  End Property
  Public WriteOnly Property BidMarkDn() As Single
    Set(ByVal Value As Single)
      ' Read by GetLimitPr for bid level 0 and by the repricing trigger in CheckStrat.
      m_MMToRun.BidMarkDn = Value
    End Set
  End Property
  Public WriteOnly Property AskMarkUp() As Single
    Set(ByVal Value As Single)
      m_MMToRun.AskMarkUp = Value
    End Set
  End Property
  ''' <summary>
  ''' Growing adds empty slots at the bottom of the ladder. Shrinking first cancels the levels being
  ''' dropped, then truncates, so callbacks for those orders no longer match any slot. Setting the
  ''' same count does nothing.
  ''' </summary>
  Public WriteOnly Property NoOfBids() As Integer
    Set(ByVal Value As Integer)
      Dim i As Integer
      If m_MMToRun.NoOfBids < Value Then
        m_MMToRun.NoOfBids = Value
        ReDim Preserve m_Bids(0 To m_MMToRun.NoOfBids - 1)
        ReDim Preserve m_OldBids(0 To m_MMToRun.NoOfBids - 1)
      ElseIf m_MMToRun.NoOfBids > Value Then
        ' Walks from the deepest level up to index Value. For example, going from 5 to 3 bids
        ' cancels slots 4 and 3 and keeps slots 0 to 2.
        For i = m_Bids.Length - 1 To Value Step -1
          m_Bids(i) = CancOrd(m_Bids(i), "")
        Next
        m_MMToRun.NoOfBids = Value
        ReDim Preserve m_Bids(0 To m_MMToRun.NoOfBids - 1)
        ReDim Preserve m_OldBids(0 To m_MMToRun.NoOfBids - 1)
      End If
    End Set
  End Property
  Public WriteOnly Property NoOfAsks() As Integer
    Set(ByVal Value As Integer)
      Dim i As Integer
      If m_MMToRun.NoOfAsks < Value Then
        m_MMToRun.NoOfAsks = Value
        ReDim Preserve m_Asks(0 To m_MMToRun.NoOfAsks - 1)
        ReDim Preserve m_OldAsks(0 To m_MMToRun.NoOfAsks - 1)
      ElseIf m_MMToRun.NoOfAsks > Value Then
        For i = m_Asks.Length - 1 To Value Step -1
          m_Asks(i) = CancOrd(m_Asks(i), "")
        Next
        m_MMToRun.NoOfAsks = Value
        ReDim Preserve m_Asks(0 To m_MMToRun.NoOfAsks - 1)
        ReDim Preserve m_OldAsks(0 To m_MMToRun.NoOfAsks - 1)
      End If
    End Set
  End Property
  Public WriteOnly Property ReplaceOnFill() As Boolean
    Set(ByVal Value As Boolean)
      m_MMToRun.ReplaceOnFill = Value
    End Set
  End Property
  Public WriteOnly Property RandomizeQty() As Boolean
    Set(ByVal Value As Boolean)
      m_MMToRun.RandomizeQty = Value
    End Set
  End Property
  Public WriteOnly Property RandomizeDepth() As Boolean
    Set(ByVal Value As Boolean)
      m_MMToRun.RandomizeDepth = Value
    End Set
  End Property


  '''''''''''''''''''''''''''''''
  '''' Class Level Routines ''''
  '''''''''''''''''''''''''''''''


  Public Sub New(ByVal stMMToRun As MMToRun, ByVal iMMToken As UInteger, ByVal iNMToken As UInteger)

    ' The arrays are first made empty so they exist even if the Try below fails before sizing
    ' them.
    ReDim m_Bids(-1)
    ReDim m_Asks(-1)
    ReDim m_OldBids(-1)
    ReDim m_OldAsks(-1)
    Try
      m_MMToRun = stMMToRun
      m_iMMToken = iMMToken
      m_iNMToken = iNMToken
      m_TickSize = g_objScripMaster.GetTickSize(m_iNMToken)
      m_LotSize = g_objScripMaster.GetMarketLot(m_iNMToken)
      ' Sizing from the settings gives one slot per level. A count of 0 makes the bound -1, which
      ' gives an empty array.
      ReDim m_Bids(0 To stMMToRun.NoOfBids - 1)
      ReDim m_Asks(0 To stMMToRun.NoOfAsks - 1)
      ReDim m_OldBids(0 To stMMToRun.NoOfBids - 1)
      ReDim m_OldAsks(0 To stMMToRun.NoOfAsks - 1)
      ' The config file is read from the application's startup folder.
      Dim objReadINI As New clsPersistValues(Application.StartupPath & "\config.cfg")
      If objReadINI.ReadValue("MktMkgPro") = "Y" Then m_ProCli = eProCli.PRO Else m_ProCli = eProCli.Client
      ' The log is opened before InitStratVars so that the reset can be logged.
      InitateLogFile()
      InitStratVars()
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Does nothing while either token is 0. Otherwise it opens a daily file under ATSLogs named by
  ''' both tokens and yyMMdd, so each instrument pair and day gets its own log.
  ''' </summary>
  Public Sub InitateLogFile()
    If m_iMMToken <> 0 AndAlso m_iNMToken <> 0 Then
    Else
      Exit Sub
    End If

    m_log = New clsWriteLog(Application.StartupPath & "\ATSLogs\MktMkgLog_" & m_iMMToken & "_" & m_iNMToken & "_" & Now.ToString("yyMMdd") & ".txt")
  End Sub
  ''' <summary>
  ''' Handles one touchline tick. Empty or cancelled levels are placed first; then, only if neither
  ''' top level was placed on this tick, the live ladder may be repriced. A level in PlaceReject is
  ''' not placed again here; it waits for InitStratVars.
  ''' </summary>
  Public Sub CheckStrat(ByVal Tick As xCharts.mdlCommon.TouchLineInfo)
    Dim blnPlacedFirstBid As Boolean, blnPlacedFirstAsk As Boolean, i As Integer
    Try

      If m_bStopStrat = True Then
        Exit Sub
      End If
      m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Recd Bid/Ask of " & Tick.BestBidPr & "/" & Tick.BestAskPr & " with timestamp of " & _
                Tick.dt.ToString("HH:mm:ss"))

      ' Without the order server connection nothing is placed or modified, and a message box is
      ' shown on every such tick.
      If gblVar.RCConnected = False Then
        MsgBox("Interactive Server is not connected. Please reconnect before placing order")
        Exit Sub
      End If

      For i = 0 To m_MMToRun.NoOfBids - 1
        ' Only None (a fresh slot) and CancelSuccess count as free. Pending, confirmed, traded and
        ' rejected levels are left alone in this loop.
        If m_Bids(i).Status = eOrdState.CancelSuccess OrElse m_Bids(i).Status = eOrdState.None Then
          If i = 0 Then blnPlacedFirstBid = True
          m_Bids(i).Status = eOrdState.PlaceOrderRequested
          ' Each new order draws the next value of the shared counter, so StratIDs are unique
          ' across all instances that share g_iStratID.
          g_iStratID += 1
          m_Bids(i).StratID = g_iStratID
          m_Bids(i).Token = m_iNMToken
          m_Bids(i).OrdQty = m_MMToRun.BidQty
          m_Bids(i).PendQty = m_MMToRun.BidQty
          m_Bids(i).CurrPrice = Tick.BestBidPr
          ' GetLimitPr for level i reads level i - 1's LimitPrice, which this ascending loop has
          ' just set, so the ladder steps down one tick per level below the top bid.
          m_Bids(i).LimitPrice = GetLimitPr(Tick.BestBidPr, i, eOrderType.Buy)
          m_Bids(i).OrdTyp = eOrderType.Buy
          ' Bid legs run 1..NoOfBids; UpdLocalOrdID and CancOrd depend on this numbering.
          m_Bids(i).Leg = i + 1
          m_Bids(i).ProCli = m_ProCli
          If m_bStopStrat = False Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Placed Bid" & i + 1 & " Ord " & m_Bids(i).OrdQty & " lots at " & _
                                                  m_Bids(i).LimitPrice)
          If m_bStopStrat = False Then RaiseEvent PlaceBuyOrd(m_Bids(i))
        End If
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If m_Asks(i).Status = eOrdState.CancelSuccess OrElse m_Asks(i).Status = eOrdState.None Then
          If i = 0 Then blnPlacedFirstAsk = True
          m_Asks(i).Status = eOrdState.PlaceOrderRequested
          g_iStratID += 1
          m_Asks(i).StratID = g_iStratID
          m_Asks(i).Token = m_iNMToken
          m_Asks(i).OrdQty = m_MMToRun.AskQty
          m_Asks(i).PendQty = m_MMToRun.AskQty
          m_Asks(i).CurrPrice = Tick.BestAskPr
          m_Asks(i).LimitPrice = GetLimitPr(Tick.BestAskPr, i, eOrderType.Sell)
          m_Asks(i).OrdTyp = eOrderType.Sell
          ' Ask legs start at 51, so CancOrd subtracts 50 to get the ask's display number.
          m_Asks(i).Leg = i + 51
          m_Asks(i).ProCli = m_ProCli
          If m_bStopStrat = False Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Placed Ask" & i + 1 & " Ord " & m_Asks(i).OrdQty & " lots at " & _
                                                  m_Asks(i).LimitPrice)
          If m_bStopStrat = False Then RaiseEvent PlaceSellOrd(m_Asks(i))
        End If
      Next
      ' Repricing is skipped on a tick that just placed either top level, so a fresh ladder is not
      ' modified before it is confirmed.
      If blnPlacedFirstBid = False AndAlso blnPlacedFirstAsk = False Then
        ' Example: bid 0 at 100.40 with BidMarkDn 0.10. A best bid of 100.50 gives 100.40 <=
        ' 100.40, so repricing runs. A best bid of 100.60 gives 100.50, which is not <= 100.40, so
        ' the ask test is tried next.
        If Math.Round(Tick.BestBidPr, 2) - m_MMToRun.BidMarkDn <= Math.Round(m_Bids(0).LimitPrice, 2) Then
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Modifying Bids, then Asks as Touchline Bid recd of " & Tick.BestBidPr & " less BidMarkDn of " & m_MMToRun.BidMarkDn & " is <= Bid0 price of " & m_Bids(0).LimitPrice)
          ' Bids go first here, so a new bid-0 price is already in m_ConfBestBid when ModifyAsks
          ' checks asks against it.
          ModifyBids(Tick.BestBidPr)
          ModifyAsks(Tick.BestAskPr)
        ElseIf Math.Round(Tick.BestAskPr, 2) + m_MMToRun.AskMarkUp >= Math.Round(m_Asks(0).LimitPrice, 2) Then
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Modifying Asks, then Bids as Touchline Ask recd of " & Tick.BestAskPr & " add AskMarkUp of " & m_MMToRun.AskMarkUp & " is >= Ask0 price of " & m_Asks(0).LimitPrice)
          ModifyAsks(Tick.BestAskPr)
          ModifyBids(Tick.BestBidPr)
        Else
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Not modifying Bids or Asks as specified condition not met")
        End If
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Reprices every Confirmed bid level from the given best bid. A level in Traded status is sent
  ''' again at its current price and quantity settings. Levels in any other status are skipped.
  ''' </summary>
  Private Sub ModifyBids(ByVal sngBB As Single)
    Dim i As Integer, sngLimitPr As Single
    Try
      For i = 0 To m_MMToRun.NoOfBids - 1
        If m_Bids(i).Status = eOrdState.Confirmed Then
          ' The level is marked pending before the decision so that it does not look Confirmed
          ' while the modify is outstanding. It is set back to Confirmed if no modify is sent.
          m_Bids(i).Status = eOrdState.PlaceOrderRequested
          sngLimitPr = GetLimitPr(sngBB, i, eOrderType.Buy)
          ' No modify is sent when the price would not change, or when the new bid would reach or
          ' cross the confirmed best ask. Example: new bid 100.55 against m_ConfBestAsk 100.55
          ' leaves the level as it is.
          If sngLimitPr = m_Bids(i).LimitPrice OrElse sngLimitPr >= m_ConfBestAsk Then
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " not modified as NewLimitPrice is " & sngLimitPr & ", Bid" & i + 1 & _
                      " price is " & m_Bids(i).LimitPrice & " and confirmed BestAsk is " & m_ConfBestAsk)
            m_Bids(i).Status = eOrdState.Confirmed
          Else
            ' The snapshot is taken after Status became PlaceOrderRequested. AddFillToSnapshot
            ' relies on that status to add fills to the snapshot while the modify is pending.
            m_OldBids(i) = m_Bids(i)
            ' Only a higher top bid raises m_ConfBestBid, and it does so before confirmation, so
            ' asks modified later on the same tick cannot be placed at or below it.
            If i = 0 AndAlso sngLimitPr > m_ConfBestBid Then m_ConfBestBid = sngLimitPr
            m_Bids(i).PendQty = m_MMToRun.BidQty
            ' The order quantity becomes the quantity already traded plus a fresh BidQty, so the
            ' remaining open quantity is BidQty. Example: 2 traded, BidQty 5 gives OrdQty 7.
            m_Bids(i).OrdQty = m_Bids(i).PendQty + m_Bids(i).TrdQty
            m_Bids(i).CurrPrice = sngBB
            m_Bids(i).LimitPrice = sngLimitPr
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Modified Bid" & i + 1 & " Ord " & m_Bids(i).OrdQty & " lots at " & _
                      m_Bids(i).LimitPrice)
            RaiseEvent ModifyOrder(m_Bids(i))
          End If
        ElseIf m_Bids(i).Status = eOrdState.Traded Then
          PlaceOrder(m_Bids(i), i)
        End If
      Next
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' The ask-side mirror of ModifyBids, using AskMarkUp and the tick size above the previous level,
  ''' and checked against m_ConfBestBid.
  ''' </summary>
  Private Sub ModifyAsks(ByVal sngBA As Single)
    Dim i As Integer, sngLimitPr As Single
    Try
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If m_Asks(i).Status = eOrdState.Confirmed Then
          m_Asks(i).Status = eOrdState.PlaceOrderRequested
          sngLimitPr = GetLimitPr(sngBA, i, eOrderType.Sell)
          ' A new ask at or below the confirmed best bid would cross the ladder, so the level is
          ' left as it is and set back to Confirmed.
          If sngLimitPr = m_Asks(i).LimitPrice OrElse sngLimitPr <= m_ConfBestBid Then
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " not modified as NewLimitPrice is " & sngLimitPr & ", Ask" & i + 1 & _
                      " price is " & m_Asks(i).LimitPrice & " and confirmed BestBid is " & m_ConfBestBid)
            m_Asks(i).Status = eOrdState.Confirmed
          Else
            m_OldAsks(i) = m_Asks(i)
            ' Only a lower top ask tightens m_ConfBestAsk, ahead of confirmation.
            If i = 0 AndAlso sngLimitPr < m_ConfBestAsk Then m_ConfBestAsk = sngLimitPr
            m_Asks(i).PendQty = m_MMToRun.AskQty
            m_Asks(i).OrdQty = m_Asks(i).PendQty + m_Asks(i).TrdQty
            m_Asks(i).CurrPrice = sngBA
            m_Asks(i).LimitPrice = sngLimitPr
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Modified Ask" & i + 1 & " Ord " & m_Asks(i).OrdQty & " lots at " & _
                      m_Asks(i).LimitPrice)
            RaiseEvent ModifyOrder(m_Asks(i))
          End If
        ElseIf m_Asks(i).Status = eOrdState.Traded Then
          PlaceOrder(m_Asks(i), i)
        End If
      Next
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub

  ''''''''''''''''''''''''''''''
  '''' Event Handlers Start ''''
  ''''''''''''''''''''''''''''''

  Public Sub UpdLocalOrdID(ByVal iLeg As Integer, ByVal iLOI As Integer)
    ' Maps the leg number from a placement to its level (1..N for bids, 51..50+N for asks) and
    ' stores the local order id that later callbacks match on. A leg that matches no level is only
    ' logged.
    Dim blnFound As Boolean, i As Integer
    Try
      blnFound = False
      For i = 0 To m_MMToRun.NoOfBids - 1
        If iLeg = i + 1 Then
          m_Bids(i).LocalOrdID = iLOI
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|LocalOrderID of Bid" & i + 1 & " @ " & m_Bids(i).LimitPrice & " updated to " & iLOI)
          blnFound = True
        End If
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If iLeg = i + 51 Then
          m_Asks(i).LocalOrdID = iLOI
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|LocalOrderID of Ask" & i + 1 & " @ " & m_Asks(i).LimitPrice & " updated to " & _
                    m_Asks(i).LocalOrdID)
          blnFound = True
        End If
      Next
      If blnFound = False Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|LocalOrderID " & iLOI & " received for Leg " & iLeg)
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Marks as rejected each level that matches either the non-zero broker id or the local id. A
  ''' rejected level is not placed again by CheckStrat; StartStrat treats it as settled.
  ''' </summary>
  Public Sub OnPlaceReject(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, Optional ByVal BrokOrdID As ULong = 0)
    Dim i As Integer
    Try
      For i = 0 To m_MMToRun.NoOfBids - 1
        ' The empty Then branch lets a broker-id match fall through to the rejection below. When
        ' BrokOrdID is 0 or does not match, the local id decides.
        If BrokOrdID <> 0 AndAlso m_Bids(i).BrokerOrdID = BrokOrdID Then
        ElseIf m_Bids(i).LocalOrdID <> LocalOrdID Then
          Continue For
        End If
        m_Bids(i).Status = eOrdState.PlaceReject
        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Order Rejected. LOI is " & m_Bids(i).LocalOrdID & ", BOI is " & _
                    m_Bids(i).BrokerOrdID)
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If BrokOrdID <> 0 AndAlso m_Asks(i).BrokerOrdID = BrokOrdID Then
        ElseIf m_Asks(i).LocalOrdID <> LocalOrdID Then
          Continue For
        End If
        m_Asks(i).Status = eOrdState.PlaceReject
        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Order Rejected. LOI is " & m_Asks(i).LocalOrdID & ", BOI is " & _
                    m_Asks(i).BrokerOrdID)
      Next
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Matches on the broker id only; the exchange id is used just for the log.
  ''' </summary>
  Public Sub OnPlaceRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
    Dim i As Integer
    Try
      For i = 0 To m_MMToRun.NoOfBids - 1
        If m_Bids(i).BrokerOrdID = BrokOrdID Then
          m_Bids(i).Status = eOrdState.PlaceReject
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Order Rejected by Exch. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & _
                    sExchOrdID)
        End If
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If m_Asks(i).BrokerOrdID = BrokOrdID Then
          m_Asks(i).Status = eOrdState.PlaceReject
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Order Rejected by Exch. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & _
                    sExchOrdID)
        End If
      Next
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Handles two stages. A real local id (not -1) only attaches the broker id to the level. A call
  ''' with -1 is the confirmation matched by broker id, which sets Confirmed and the exchange
  ''' details.
  ''' </summary>
  Public Sub OnPlaceSuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, _
                            ByVal ExchTime As Integer)
    Dim i As Integer
    Try
      If LocalOrdID <> -1 Then
        For i = 0 To m_MMToRun.NoOfBids - 1
          If m_Bids(i).LocalOrdID = LocalOrdID Then
            m_Bids(i).BrokerOrdID = BrokerOrdID
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " BrokerOrdID updated to " & BrokerOrdID)
          End If
        Next
        For i = 0 To m_MMToRun.NoOfAsks - 1
          If m_Asks(i).LocalOrdID = LocalOrdID Then
            m_Asks(i).BrokerOrdID = BrokerOrdID
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " BrokerOrdID updated to " & BrokerOrdID)
          End If
        Next
      Else  'This block is executed only if the call is from frmINTrading or similar order through order reconcilation
        For i = 0 To m_MMToRun.NoOfBids - 1
          If m_Bids(i).BrokerOrdID = BrokerOrdID Then
            m_Bids(i).Status = eOrdState.Confirmed
            m_Bids(i).ExchOrdID = sExchOrdID
            m_Bids(i).ExchTime = ExchTime
            ' Confirmation of bid level 0 resets m_ConfBestBid to that order's actual price.
            If i = 0 Then m_ConfBestBid = RndTo2Dec(m_Bids(i).LimitPrice)
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Order confirmed. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & _
                      m_Bids(i).ExchOrdID)
            ' A cancel asked for while the place was pending (CancelOnConf) is sent now that the
            ' order is live. The returned packet replaces the slot.
            If m_Bids(i).CancelOnConf Then m_Bids(i) = CancOrd(m_Bids(i), " on conf recd")
          End If
        Next
        For i = 0 To m_MMToRun.NoOfAsks - 1
          If m_Asks(i).BrokerOrdID = BrokerOrdID Then
            m_Asks(i).Status = eOrdState.Confirmed
            m_Asks(i).ExchOrdID = sExchOrdID
            m_Asks(i).ExchTime = ExchTime
            If i = 0 Then m_ConfBestAsk = RndTo2Dec(m_Asks(i).LimitPrice)
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Order confirmed. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & _
                      m_Asks(i).ExchOrdID)
            If m_Asks(i).CancelOnConf Then m_Asks(i) = CancOrd(m_Asks(i), " on conf recd")
          End If
        Next
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Matches only on the local id and only levels still pending, so a level whose pending action
  ''' came from a modify is also reverted to Confirmed here.
  ''' </summary>
  Public Sub OnCancelReject(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String, Optional ByVal LocalOrdID As Integer = 0)
    Dim i As Integer
    Try
      ' A level still pending on this cancel, found by the cancel's local ID, goes back to
      ' Confirmed, as the order stays live.
      m_log.Add("Cancel Request for Order with EOI " & sExchOrdID & " is rejected")
      For i = 0 To m_MMToRun.NoOfBids - 1
        If m_Bids(i).LocalOrdID = LocalOrdID AndAlso m_Bids(i).Status = eOrdState.PlaceOrderRequested Then m_Bids(i).Status = eOrdState.Confirmed
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If m_Asks(i).LocalOrdID = LocalOrdID AndAlso m_Asks(i).Status = eOrdState.PlaceOrderRequested Then m_Asks(i).Status = eOrdState.Confirmed
      Next
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Matches levels by exchange order id and marks them CancelSuccess; CheckStrat will place such a
  ''' level again on the next tick. When every level on both sides has been cancelled, the whole
  ''' ladder is reset.
  ''' </summary>
  Public Sub OnCancelSuccess(ByVal OrdTyp As eOrderType, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
    Dim i As Integer, blnAllBidsCancelled As Boolean, blnAllAsksCancelled As Boolean, blnBids As Boolean, blnAsks As Boolean
    Try
      blnAllBidsCancelled = True : blnAllAsksCancelled = True
      For i = 0 To m_MMToRun.NoOfBids - 1
        If m_Bids(i).ExchOrdID = sExchOrdID Then
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Cancel Order Success. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & _
                    m_Bids(i).ExchOrdID)
          m_Bids(i).Status = eOrdState.CancelSuccess
          blnBids = True
        End If
      Next
      Dim j As Integer
      ' A side with zero levels keeps its flag True and so counts as fully cancelled.
      For j = 0 To m_MMToRun.NoOfBids - 1
        blnAllBidsCancelled = blnAllBidsCancelled AndAlso m_Bids(j).Status = eOrdState.CancelSuccess
        If blnAllBidsCancelled = False Then Exit For
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If m_Asks(i).ExchOrdID = sExchOrdID Then
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Cancel Order Success. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & _
                    m_Asks(i).ExchOrdID)
          m_Asks(i).Status = eOrdState.CancelSuccess
          blnAsks = True
        End If
      Next
      For j = 0 To m_MMToRun.NoOfAsks - 1
        blnAllAsksCancelled = blnAllAsksCancelled AndAlso m_Asks(j).Status = eOrdState.CancelSuccess
        If blnAllAsksCancelled = False Then Exit For
      Next
      ' Requiring a match on this call stops an unrelated cancel confirmation from resetting the
      ' ladder.
      If blnAllBidsCancelled = True AndAlso blnAllAsksCancelled = True AndAlso (blnBids = True OrElse blnAsks = True) Then
        If Not m_log Is Nothing Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Called InitStratVars on Successful Cancellation of all Orders")
        InitStratVars()
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Rolls the matched level back to its pre-modify snapshot. The snapshot already includes any
  ''' fill received while the modify was pending, as added by OnTrade.
  ''' </summary>
  Public Sub OnModifyReject(ByVal BrokerOrdID As ULong)
    Dim i As Integer
    Try
      For i = 0 To m_MMToRun.NoOfBids - 1
        If m_Bids(i).BrokerOrdID = BrokerOrdID Then
          m_Bids(i) = m_OldBids(i)
          m_OldBids(i) = Nothing
          'Then change status, this is reqd coz the Leg will now be in the status of Modify Order Pending if 
          'the modification of any one Bid or Ask fails, while executing ModifyBid and ModifyAsk lines of code which is causing a have case in staate machine
          m_Bids(i).Status = eOrdState.Confirmed
          ' Restoring bid level 0 also undoes the optimistic m_ConfBestBid raise made in
          ' ModifyBids.
          If i = 0 Then m_ConfBestBid = RndTo2Dec(m_Bids(i).LimitPrice)
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Modify Order Rejected. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & _
                    m_Bids(i).ExchOrdID)
        End If
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If m_Asks(i).BrokerOrdID = BrokerOrdID Then
          m_Asks(i) = m_OldAsks(i)
          m_OldAsks(i) = Nothing
          'Then change status, this is reqd coz the Leg will now be in the status of Modify Order Pending if 
          'the modification of any one Bid or Ask fails, while executing ModifyBid and ModifyAsk lines of code which is causing a have case in staate machine
          m_Asks(i).Status = eOrdState.Confirmed
          If i = 0 Then m_ConfBestAsk = RndTo2Dec(m_Asks(i).LimitPrice)
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Modify Order Rejected. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & _
                    m_Asks(i).ExchOrdID)
        End If
      Next
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' The same two-stage pattern as OnPlaceSuccess. With local id -1, the confirmed modify discards
  ''' the snapshot and re-bases the confirmed best price from level 0.
  ''' </summary>
  Public Sub OnModifySuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, _
                             ByVal ExchTime As Integer)
    Dim i As Integer
    Try
      If LocalOrdID <> -1 Then
        For i = 0 To m_MMToRun.NoOfBids - 1
          If m_Bids(i).LocalOrdID = LocalOrdID Then
            m_Bids(i).BrokerOrdID = BrokerOrdID
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Modify BrokerOrderID updated to " & m_Bids(i).BrokerOrdID)
          End If
        Next
        For i = 0 To m_MMToRun.NoOfAsks - 1
          If m_Asks(i).LocalOrdID = LocalOrdID Then
            m_Asks(i).BrokerOrdID = BrokerOrdID
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Modify BrokerOrderID updated to " & m_Asks(i).BrokerOrdID)
          End If
        Next
      Else  'This block is executed only if the call is from frmINTrading or similar order through order reconcilation
        For i = 0 To m_MMToRun.NoOfBids - 1
          If m_Bids(i).BrokerOrdID = BrokerOrdID Then
            m_Bids(i).ExchTime = ExchTime
            ' Clearing the snapshot means later fills no longer go into it, because
            ' AddFillToSnapshot needs a pending status.
            m_OldBids(i) = Nothing
            m_Bids(i).Status = eOrdState.Confirmed
            If i = 0 Then m_ConfBestBid = RndTo2Dec(m_Bids(i).LimitPrice)
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Modify Success. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & _
                      m_Bids(i).ExchOrdID)
            ' A cancel requested during the modify is sent as soon as the modify is confirmed.
            If m_Bids(i).CancelOnConf Then m_Bids(i) = CancOrd(m_Bids(i), " on conf recd")
          End If
        Next
        For i = 0 To m_MMToRun.NoOfAsks - 1
          If m_Asks(i).BrokerOrdID = BrokerOrdID Then
            m_Asks(i).ExchTime = ExchTime
            m_OldAsks(i) = Nothing
            m_Asks(i).Status = eOrdState.Confirmed
            If i = 0 Then m_ConfBestAsk = RndTo2Dec(m_Asks(i).LimitPrice)
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Modify Success. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & _
                      m_Asks(i).ExchOrdID)
            If m_Asks(i).CancelOnConf Then m_Asks(i) = CancOrd(m_Asks(i), " on conf recd")
          End If
        Next
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' The exchange-side counterpart of OnModifyReject, matched by broker id, with the same rollback
  ''' and reset of the confirmed best price.
  ''' </summary>
  Public Sub OnModifyRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
    Dim i As Integer
    Try
      For i = 0 To m_MMToRun.NoOfBids - 1
        If m_Bids(i).BrokerOrdID = BrokOrdID Then
          m_Bids(i) = m_OldBids(i)
          m_OldBids(i) = Nothing
          'Then change status, this is reqd coz the Leg will now be in the status of Modify Order Pending if 
          'the modification of any one Bid or Ask fails, while executing ModifyBid and ModifyAsk lines of code which is causing a have case in staate machine
          m_Bids(i).Status = eOrdState.Confirmed
          If i = 0 Then m_ConfBestBid = RndTo2Dec(m_Bids(i).LimitPrice)
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Modify Order Rejected by Exch. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & _
                    m_Bids(i).ExchOrdID)
        End If
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If m_Asks(i).BrokerOrdID = BrokOrdID Then
          m_Asks(i) = m_OldAsks(i)
          m_OldAsks(i) = Nothing
          'Then change status, this is reqd coz the Leg will now be in the status of Modify Order Pending if 
          'the modification of any one Bid or Ask fails, while executing ModifyBid and ModifyAsk lines of code which is causing a have case in staate machine
          m_Asks(i).Status = eOrdState.Confirmed
          If i = 0 Then m_ConfBestAsk = RndTo2Dec(m_Asks(i).LimitPrice)
          m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Modify Order Rejected by Exch. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & _
                    m_Asks(i).ExchOrdID)
        End If
      Next
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Applies a fill to the level with that exchange id. A complete fill either re-places the level
  ''' at once (ReplaceOnFill) or parks it as Traded.
  ''' </summary>
  Public Sub OnTrade(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String, ByVal iTrdQty As Integer, ByVal sngTrdPrice As Single, _
                     ByVal ExchTradeTime As Integer)
    Dim i As Integer
    Try
      For i = 0 To m_MMToRun.NoOfBids - 1
        If m_Bids(i).ExchOrdID = sExchOrdID Then
          ' A pending modify's snapshot also takes the fill, so a later modify reject restores it
          ' with the fill included.
          AddFillToSnapshot(m_OldBids(i), iTrdQty, sngTrdPrice, ExchTradeTime)
          ' ATP is the quantity-weighted average price. Example: ATP 100 over 2 traded, plus 3 at
          ' 105, gives (200 + 315) / 5 = 103. A zero-quantity fill skips this, which avoids
          ' dividing by zero when nothing has traded yet.
          If iTrdQty > 0 Then m_Bids(i).ATP = ((m_Bids(i).ATP * m_Bids(i).TrdQty) + (iTrdQty * sngTrdPrice)) / (m_Bids(i).TrdQty + iTrdQty)
          m_Bids(i).ExchTime = ExchTradeTime
          m_Bids(i).TrdQty += iTrdQty
          m_Bids(i).PendQty -= iTrdQty
          ' Uses >= so that a fill beyond OrdQty is still treated as complete.
          If m_Bids(i).TrdQty >= m_Bids(i).OrdQty Then
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Fully traded. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & _
                      m_Bids(i).ExchOrdID)
            ' PlaceOrder keeps the level's price, leg and ids and resets its quantities. It does
            ' nothing while the strategy is stopped.
            If m_MMToRun.ReplaceOnFill = True Then
              PlaceOrder(m_Bids(i), i)
            Else
              m_Bids(i).Status = eOrdState.Traded
            End If
          Else
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Partly traded. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & _
                      m_Bids(i).ExchOrdID)
          End If
        End If
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        If m_Asks(i).ExchOrdID = sExchOrdID Then
          AddFillToSnapshot(m_OldAsks(i), iTrdQty, sngTrdPrice, ExchTradeTime)
          If iTrdQty > 0 Then m_Asks(i).ATP = ((m_Asks(i).ATP * m_Asks(i).TrdQty) + (iTrdQty * sngTrdPrice)) / (m_Asks(i).TrdQty + iTrdQty)
          m_Asks(i).ExchTime = ExchTradeTime
          m_Asks(i).TrdQty += iTrdQty
          m_Asks(i).PendQty -= iTrdQty
          If m_Asks(i).TrdQty >= m_Asks(i).OrdQty Then
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Fully traded. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & _
                      m_Asks(i).ExchOrdID)
            If m_MMToRun.ReplaceOnFill = True Then
              PlaceOrder(m_Asks(i), i)
            Else
              m_Asks(i).Status = eOrdState.Traded
            End If
          Else
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Partly traded. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & _
                      m_Asks(i).ExchOrdID)
          End If
        End If
      Next
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub

  ''''''''''''''''''''''''''''''
  '''' Event Handlers Over ''''
  ''''''''''''''''''''''''''''''

  Private Sub AddFillToSnapshot(ByRef Ord As TinyOrdPkt, ByVal iTrdQty As Integer, ByVal sngTrdPrice As Single, ByVal ExchTradeTime As Integer)
    ' Only a snapshot taken for a pending modify has this status. Otherwise the fill goes only to
    ' the live packet, and the snapshot is left as it is.
    If Ord.Status <> eOrdState.PlaceOrderRequested Then Exit Sub
    If iTrdQty > 0 Then Ord.ATP = ((Ord.ATP * Ord.TrdQty) + (iTrdQty * sngTrdPrice)) / (Ord.TrdQty + iTrdQty)
    Ord.ExchTime = ExchTradeTime
    Ord.TrdQty += iTrdQty
    Ord.PendQty -= iTrdQty
  End Sub

  ''' <summary>
  ''' Sends the level again at its existing LimitPrice. The traded quantity is reset, the order and
  ''' pending quantities are set from the settings, and the packet is stored back into the array
  ''' before the event is raised.
  ''' </summary>
  Private Sub PlaceOrder(ByVal Ord As TinyOrdPkt, ByVal iDepth As Integer)
    Try
      If m_bStopStrat = True Then Exit Sub
      Ord.Status = eOrdState.PlaceOrderRequested
      Ord.TrdQty = 0
      If Ord.OrdTyp = eOrderType.Buy Then
        Ord.OrdQty = m_MMToRun.BidQty
        Ord.PendQty = m_MMToRun.BidQty
        ' The packet is stored before the event so that callbacks raised during the event find the
        ' level already pending.
        m_Bids(iDepth) = Ord
        RaiseEvent PlaceBuyOrd(Ord)
      Else
        Ord.OrdQty = m_MMToRun.AskQty
        Ord.PendQty = m_MMToRun.AskQty
        m_Asks(iDepth) = Ord
        RaiseEvent PlaceSellOrd(Ord)
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Sends a cancel for a Confirmed level. For a level still pending it only sets CancelOnConf, and
  ''' the confirmation handlers then issue the cancel. Any other status is just logged. Callers must
  ''' store the returned packet back into the array.
  ''' </summary>
  Private Function CancOrd(ByVal leg As TinyOrdPkt, Optional ByVal sAddlMsg As String = "") As TinyOrdPkt
    Dim strLeg As String

    Try
      strLeg = "Bid" & leg.Leg
      If leg.OrdTyp = eOrderType.Sell Then strLeg = "Ask" & leg.Leg - 50
      If leg.Status = eOrdState.Confirmed Then
        ' Marking the level pending stops CheckStrat and ModifyBids/ModifyAsks from acting on it
        ' until OnCancelSuccess or OnCancelReject arrives.
        leg.Status = eOrdState.PlaceOrderRequested
        RaiseEvent CancelOrder(leg)
        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & strLeg & " Cancel Order Placed" & sAddlMsg & ". BOI is " & leg.BrokerOrdID & _
                  ", EOI is " & leg.ExchOrdID)
      ElseIf leg.Status = eOrdState.PlaceOrderRequested Then
        leg.CancelOnConf = True
        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & strLeg & " Cancel Order Scheduled" & sAddlMsg & ". BOI is " & leg.BrokerOrdID & _
                  ", EOI is " & leg.ExchOrdID)
      Else
        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & strLeg & " Cancel Order not processed as Status is " & leg.Status.ToString & ", " & _
                  sAddlMsg & ". BOI is " & leg.BrokerOrdID & ", EOI is " & leg.ExchOrdID)
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
    Return leg
  End Function
  ''' <summary>
  ''' The stop flag is set before the cancels so that no fill or tick can place a new order in
  ''' between. The function returns True once every level has been handed to CancOrd, and False if
  ''' an error is raised.
  ''' </summary>
  Public Function StopStrat() As Boolean
    Dim i As Integer
    Try
      m_bStopStrat = True
      m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Cancelling all orders")
      For i = 0 To m_MMToRun.NoOfBids - 1
        m_Bids(i) = CancOrd(m_Bids(i))
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        m_Asks(i) = CancOrd(m_Asks(i))
      Next
      StopStrat = True
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Function
  ''' <summary>
  ''' Resumes only when every level on both sides is CancelSuccess, None, PlaceReject or Traded. A
  ''' level still pending means a cancel or modify reply is outstanding. Example: bid 2 still
  ''' PlaceOrderRequested makes it show a message box and return False.
  ''' </summary>
  Public Function StartStrat() As Boolean
    Dim blnAllBidsCancelled As Boolean, blnAllAsksCancelled As Boolean, blnBids As Boolean, blnAsks As Boolean, i As Integer
    Try
      blnAllBidsCancelled = True : blnAllAsksCancelled = True
      ' A side with zero levels counts as settled, so its flags are set directly.
      If m_MMToRun.NoOfBids = 0 Then
        blnAllBidsCancelled = True : blnBids = True
      Else
        'Here we check if all Bids are cancelled as status of cancellation pending could be for modify case too
        'In which case, modify reject is expected at a later point
        For i = 0 To m_MMToRun.NoOfBids - 1
          blnAllBidsCancelled = blnAllBidsCancelled AndAlso _
                                (m_Bids(i).Status = eOrdState.CancelSuccess OrElse m_Bids(i).Status = eOrdState.None OrElse _
                                 m_Bids(i).Status = eOrdState.PlaceReject OrElse m_Bids(i).Status = eOrdState.Traded)
          blnBids = True
          If blnAllBidsCancelled = False Then Exit For
        Next
      End If
      If m_MMToRun.NoOfAsks = 0 Then
        blnAllAsksCancelled = True : blnAsks = True
      Else
        For i = 0 To m_MMToRun.NoOfAsks - 1
          blnAllAsksCancelled = blnAllAsksCancelled AndAlso _
                                (m_Asks(i).Status = eOrdState.CancelSuccess OrElse m_Asks(i).Status = eOrdState.None OrElse _
                                 m_Asks(i).Status = eOrdState.PlaceReject OrElse m_Asks(i).Status = eOrdState.Traded)
          blnAsks = True
          If blnAllAsksCancelled = False Then Exit For
        Next
      End If
      ' All slots are reset before the stop flag is cleared, so the next tick builds the ladder
      ' again from empty levels.
      If blnAllBidsCancelled = True AndAlso blnBids = True AndAlso blnAllAsksCancelled = True AndAlso blnAsks = True Then
        If Not m_log Is Nothing Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Called InitStratVars on Start Strategy")
        InitStratVars()
        m_bStopStrat = False
        StartStrat = True
      Else
        MsgBox("Strategy still not stable after stopping. Please wait for sometime before starting again")
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Function
  ''' <summary>
  ''' Replaces every level with a new TinyOrdPkt, which drops all ids, quantities and pending flags.
  ''' m_ConfBestBid, m_ConfBestAsk and the snapshot arrays are not reset.
  ''' </summary>
  Public Sub InitStratVars()
    Dim i As Integer
    Try
      For i = 0 To m_MMToRun.NoOfBids - 1
        m_Bids(i) = New TinyOrdPkt
      Next
      For i = 0 To m_MMToRun.NoOfAsks - 1
        m_Asks(i) = New TinyOrdPkt
      Next
      If Not m_log Is Nothing Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Initialised variables")
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Level 0 is priced from the touchline: best bid minus BidMarkDn, or best ask plus AskMarkUp.
  ''' Deeper levels step one tick away from the level above. Example: best bid 100.50, markdown
  ''' 0.10, tick 0.05 give 100.40, 100.35 and 100.30. An error leaves the result at 0.
  ''' </summary>
  Private Function GetLimitPr(ByVal BestPr As Single, ByVal iDepth As Integer, ByVal BidAsk As eOrderType) As Single
    Try
      If iDepth = 0 Then  'If top Bid and Ask then calculate w.r.t. Best Bid and Best Ask channel
        If BidAsk = eOrderType.Buy Then
          GetLimitPr = RndTo2Dec(BestPr - m_MMToRun.BidMarkDn)
        Else
          GetLimitPr = RndTo2Dec(BestPr + m_MMToRun.AskMarkUp)
        End If
      Else
        If BidAsk = eOrderType.Buy Then
          ' This reads the level above's current LimitPrice, so during a modify pass it uses the
          ' new price if that level was modified and the old price if it was skipped.
          GetLimitPr = RndTo2Dec(m_Bids(iDepth - 1).LimitPrice - m_TickSize)
        Else
          GetLimitPr = RndTo2Dec(m_Asks(iDepth - 1).LimitPrice + m_TickSize)
        End If
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Function
End Class
