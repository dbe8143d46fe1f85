Imports xCharts.mdlCommon
Imports ClassLibrary
Imports GalneVex.Custom

Public Class clsArb
    Private m_log As clsWriteLog

    Private m_aAlgo() As ArrayList
    Private m_ArbToRun As ArbToRun

    Private m_NSEBidAsk, m_BSEBidAsk As New BidAsk
    ''' <summary>
    ''' Last quote per exchange; a BidRate of 0 means none has been received yet.
    ''' </summary>
    Private Structure BidAsk
        Dim BidQty As UInt32
        Dim BidRate As Single
        Dim AskQty As UInt32
        Dim AskRate As Single
    End Structure

    ''' <summary>
    ''' Signed share counts held on each exchange, used by StopStrat to flatten.
    ''' </summary>
    Private m_iNSEPosn, m_iBSEPosn As Integer
    ''' <summary>
    ''' Leg Phase values: 1 sent, 2 partly filled, 3 complete.
    ''' </summary>
    Private m_Leg1, m_Leg2, m_Leg3 As TinyOrdPkt
    Private m_SqOffLeg1, m_SqOffLeg2, m_SqOffLeg3 As TinyOrdPkt
    ''' <summary>
    ''' 0 lets CheckStrat send a square-off pair; 1 while one is working.
    ''' </summary>
    Private m_iSqOffPhase As Integer = 0
    Private m_iBSEToken, m_iNSEToken As UInt32
    Private m_iStratID As Integer
    ''' <summary>
    ''' Net arbitrage position, positive when long on NSE and short on BSE.
    ''' </summary>
    Private m_iPosn As Integer
    Private m_TkPosnRate, m_BkdPL, m_MTMPL As Single
    Private m_bPaused, m_bStopStrat As Boolean
    ''' <summary>
    ''' 0 lets CheckStrat open a pair; 1 while a pair is being filled or unwound.
    ''' </summary>
    Private m_iPhase As Integer
    Public Event PlaceBuyOrd(ByVal OrdPkt As TinyOrdPkt)
    Public Event PlaceSellOrd(ByVal OrdPkt As TinyOrdPkt)
    Public Event ModifyOrder(ByVal OrdPkt As TinyOrdPkt)
    Public Event UpdatedPL(ByVal iStratID As Integer, ByVal sngPL As Single)

    Public Property ArbStratToRun() As ArbToRun
        Get
            Return m_ArbToRun
        End Get
        Set(ByVal value As ArbToRun)
            m_ArbToRun = value
        End Set
    End Property

    Public Property AlgoDefn() As ArrayList()
        Get
            Return m_aAlgo
        End Get
        Set(ByVal value As ArrayList())
            m_aAlgo = value
        End Set
    End Property

    Public Property BSEToken() As UInt32
        Get
            Return m_iBSEToken
        End Get
        Set(ByVal value As UInt32)
            m_iBSEToken = value
        End Set
    End Property

    Public Property NSEToken() As UInt32
        Get
            Return m_iNSEToken
        End Get
        Set(ByVal value As UInt32)
            m_iNSEToken = value
        End Set
    End Property

    Public Property StratID() As Integer
        Get
            Return m_iStratID
        End Get
        Set(ByVal value As Integer)
            m_iStratID = value
        End Set
    End Property

    Public ReadOnly Property StratStopped() As Boolean
        Get
            Return m_bStopStrat
        End Get
    End Property

    ''' <summary>
    ''' True when one of the pair's legs (entry, reverse or square-off) carries this StratID.
    ''' </summary>
    Public Function HasStratID(ByVal iStratID As Integer) As Boolean
        Return iStratID <> 0 AndAlso (m_Leg1.StratID = iStratID OrElse m_Leg2.StratID = iStratID OrElse m_Leg3.StratID = iStratID OrElse _
                                      m_SqOffLeg1.StratID = iStratID OrElse m_SqOffLeg2.StratID = iStratID)
    End Function

    Public Property Posn() As Integer
        Get
            Return m_iPosn
        End Get
        Set(ByVal value As Integer)
            m_iPosn = value
        End Set
    End Property

    Public Property TkPosnRate() As Single
        Get
            Return m_TkPosnRate
        End Get
        Set(ByVal value As Single)
            m_TkPosnRate = value
        End Set
    End Property

    Public Property BkdPL() As Single
        Get
            Return m_BkdPL
        End Get
        Set(ByVal value As Single)
            m_BkdPL = value
        End Set
    End Property

    Public Property MTMPL() As Single
        Get
            Return m_MTMPL
        End Get
        Set(ByVal value As Single)
            m_MTMPL = value
        End Set
    End Property

    ''' <summary>
    ''' Sum of booked and mark-to-market P&amp;L.
    ''' </summary>
    Public ReadOnly Property TotalPL() As Single
        Get
            Return m_BkdPL + m_MTMPL
        End Get
    End Property

    Public Property Pause() As Boolean
        Get
            Return m_bPaused
        End Get
        Set(ByVal value As Boolean)
            m_bPaused = value
        End Set
    End Property

    Public Property Phase() As Integer
        Get
            Return m_iPhase
        End Get
        Set(ByVal value As Integer)
            m_iPhase = value
        End Set
    End Property

    Public Sub New(ByVal stArbToRun As ArbToRun)
        Try
            m_ArbToRun = stArbToRun
            m_iPosn = 0
            m_TkPosnRate = 0
            m_BkdPL = 0
            m_MTMPL = 0
            m_iBSEToken = stArbToRun.BSEToken
            m_iNSEToken = stArbToRun.NSEToken

            ' The log must exist before InitStratVars runs, because InitStratVars writes to it.
            InitateLogFile()
            InitStratVars()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One log file per NSE token per day, named from the token and a yyMMdd stamp, under ATSLogs
    ''' in the startup folder.
    ''' </summary>
    Public Sub InitateLogFile()
        m_log = New clsWriteLog(Application.StartupPath & "\ATSLogs\" & "ArbLog_" & _
                                m_ArbToRun.NSEToken & "_" & Now.ToString("yyMMdd") & ".txt")
    End Sub

    ''' <summary>
    ''' Runs on every quote tick. It stores that exchange's quote, then either opens a new pair, or
    ''' squares off part of the open position once the gap reaches MaxDiff.
    ''' </summary>
    Public Sub CheckStrat(ByVal stMW As MktWatch)
        Try

            ' While paused or stopped, ticks are dropped entirely, so the stored quotes stay stale
            ' after resuming until each token ticks again.
            If m_bPaused = True OrElse m_bStopStrat = True Then Exit Sub

            ' The logged quotes are the ones held before this tick is applied.
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & stMW.Time.ToString("HH:mm:ss") & _
                      "|NSE BidAsk|" & m_NSEBidAsk.BidQty & "|" & m_NSEBidAsk.BidRate & "|" & _
                      m_NSEBidAsk.AskRate & "|" & m_NSEBidAsk.AskQty & "|BSE BidAsk|" & _
                      m_BSEBidAsk.BidQty & "|" & m_BSEBidAsk.BidRate & "|" & m_BSEBidAsk.AskRate & _
                      "|" & m_BSEBidAsk.AskQty & "|" & m_iPhase & "|" & m_iPosn & "|" & m_iSqOffPhase)

            If stMW.Token = m_ArbToRun.NSEToken Then
                m_NSEBidAsk.BidQty = stMW.BidQty
                m_NSEBidAsk.BidRate = stMW.BidRate
                m_NSEBidAsk.AskQty = stMW.OffQty
                m_NSEBidAsk.AskRate = stMW.OffRate
                ' A zero bid on the other exchange means no quote has arrived for it yet; nothing
                ' is compared until both sides have one.
                If m_BSEBidAsk.BidRate = 0 Then Exit Sub
            ElseIf stMW.Token = m_ArbToRun.BSEToken Then
                m_BSEBidAsk.BidQty = stMW.BidQty
                m_BSEBidAsk.BidRate = stMW.BidRate
                m_BSEBidAsk.AskQty = stMW.OffQty
                m_BSEBidAsk.AskRate = stMW.OffRate
                If m_NSEBidAsk.BidRate = 0 Then Exit Sub
            End If

            ' Entries are allowed only when no pair is in progress and the absolute net position
            ' is below MaxQty; otherwise the square-off branch is tried.
            If m_iPhase = 0 AndAlso Math.Abs(m_iPosn) < m_ArbToRun.MaxQty Then
                Dim OrdPlaced As Boolean = False

                ' NSE bid above BSE ask by at least TkProf means buy on BSE and sell on NSE.
                ' Example: NSE bid 100.50, BSE ask 100.20 and TkProf 0.25 give a gap of 0.30, so
                ' the pair is sent.
                If m_NSEBidAsk.BidRate - m_BSEBidAsk.AskRate >= m_ArbToRun.TkProf Then
                    m_Leg1.Token = m_ArbToRun.BSEToken
                    m_Leg2.Token = m_ArbToRun.NSEToken
                    OrdPlaced = True

                    m_Leg1.Exch = ExchSegment.BSECash
                    m_Leg2.Exch = ExchSegment.NSECash
                    ' With AtMkt set, limit prices are not written here and keep their current
                    ' value, which is 0 after InitStratVars.
                    If Not m_ArbToRun.AtMkt Then
                        m_Leg1.LimitPrice = m_BSEBidAsk.AskRate
                        m_Leg2.LimitPrice = m_NSEBidAsk.BidRate
                    End If

                    ' Only 75% of the smaller displayed quantity is taken. Example: BSE ask qty
                    ' 400 and NSE bid qty 1000 give 400 × 0.75 = 300.
                    m_Leg1.OrdQty = Math.Min(m_BSEBidAsk.AskQty, m_NSEBidAsk.BidQty) * 0.75
                ElseIf m_BSEBidAsk.BidRate - m_NSEBidAsk.AskRate >= m_ArbToRun.TkProf Then
                    ' Mirror case: BSE bid above NSE ask, so buy on NSE and sell on BSE.
                    m_Leg1.Token = m_ArbToRun.NSEToken
                    m_Leg2.Token = m_ArbToRun.BSEToken
                    OrdPlaced = True

                    m_Leg1.Exch = ExchSegment.NSECash
                    m_Leg2.Exch = ExchSegment.BSECash
                    If Not m_ArbToRun.AtMkt Then
                        m_Leg1.LimitPrice = m_NSEBidAsk.AskRate
                        m_Leg2.LimitPrice = m_BSEBidAsk.BidRate
                    End If

                    m_Leg1.OrdQty = Math.Min(m_NSEBidAsk.AskQty, m_BSEBidAsk.BidQty) * 0.75
                End If

                If OrdPlaced = True And m_iPhase = 0 Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Order Placed : ")
                    'we reach this point only while placing the first buy order
                    m_iPhase = 1
                    ' Phase 1 blocks new entries until InitStratVars sets it back to 0 once the
                    ' pair is settled or both legs are rejected.
                    m_Leg1.Phase = 1
                    m_Leg2.Phase = 1
                    ' Caps the order so the absolute net position cannot pass MaxQty. Example:
                    ' MaxQty 500, position 300 and a proposed 300 give 200.
                    If m_Leg1.OrdQty + Math.Abs(m_iPosn) > m_ArbToRun.MaxQty Then m_Leg1.OrdQty = m_ArbToRun.MaxQty - Math.Abs(m_iPosn)
                    ' Both legs must be the same size so the matched quantity is flat across the
                    ' two exchanges.
                    m_Leg2.OrdQty = m_Leg1.OrdQty

                    m_Leg1.OrdTyp = eOrderType.Buy
                    m_Leg2.OrdTyp = eOrderType.Sell

                    ' IOC legs do not rest; an unfilled remainder comes back through OnCancelConf.
                    m_Leg1.IOC = True
                    m_Leg2.IOC = True

                    ' Leg numbers 1 to 5 are the keys UpdLocalOrdID uses to attach local order
                    ' ids.
                    m_Leg1.Leg = 1
                    m_Leg2.Leg = 2
                    m_Leg1.StratID = m_iStratID
                    m_Leg2.StratID = m_iStratID
                    ' Both legs share one StratID, and the counter moves on to the next free ID of
                    ' all strategies for the next pair or square-off.
                    g_iStratID += 1 : m_iStratID = g_iStratID

                    PlaceOrd(m_Leg1)
                    PlaceOrd(m_Leg2)

                End If

            ElseIf m_iPosn <> 0 AndAlso m_iSqOffPhase = 0 Then
                Dim SqOffOrdPlaced As Boolean = False
                ' A positive position (long NSE, short BSE) is closed by buying on BSE and selling
                ' on NSE once NSE bid minus BSE ask reaches MaxDiff.
                If m_iPosn > 0 AndAlso m_NSEBidAsk.BidRate - m_BSEBidAsk.AskRate >= m_ArbToRun.MaxDiff Then
                    m_SqOffLeg1.Token = m_ArbToRun.BSEToken
                    m_SqOffLeg2.Token = m_ArbToRun.NSEToken
                    SqOffOrdPlaced = True

                    m_SqOffLeg1.Exch = ExchSegment.BSECash
                    m_SqOffLeg2.Exch = ExchSegment.NSECash
                    If Not m_ArbToRun.AtMkt Then
                        m_SqOffLeg1.LimitPrice = m_BSEBidAsk.AskRate
                        m_SqOffLeg2.LimitPrice = m_NSEBidAsk.BidRate
                    End If
                ElseIf m_iPosn < 0 AndAlso m_BSEBidAsk.BidRate - m_NSEBidAsk.AskRate >= m_ArbToRun.MaxDiff Then
                    'Possn is short and maxdiff reached
                    m_SqOffLeg1.Token = m_ArbToRun.NSEToken
                    m_SqOffLeg2.Token = m_ArbToRun.BSEToken
                    SqOffOrdPlaced = True

                    m_SqOffLeg1.Exch = ExchSegment.NSECash
                    m_SqOffLeg2.Exch = ExchSegment.BSECash
                    If Not m_ArbToRun.AtMkt Then
                        m_SqOffLeg1.LimitPrice = m_NSEBidAsk.AskRate
                        m_SqOffLeg2.LimitPrice = m_BSEBidAsk.BidRate
                    End If
                End If

                If SqOffOrdPlaced = True And m_iSqOffPhase = 0 Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Sqoff Order Placed : ")
                    ' Square-off phase 1 stops further square-off orders until both square-off
                    ' legs are fully traded or ReStartStrat clears it.
                    m_iSqOffPhase = 1
                    m_SqOffLeg1.Phase = 1
                    m_SqOffLeg2.Phase = 1

                    'Take current market exiting only 75% of available quantity
                    m_SqOffLeg1.OrdQty = Math.Abs(CInt(Math.Min(Math.Min(m_BSEBidAsk.AskQty, m_NSEBidAsk.BidQty) * 0.75, m_iPosn)))
                    ' SqOffLeg1 takes 75% of the smaller of BSE ask qty and NSE bid qty, capped by
                    ' the position. Example: 400 and 600 give 300; with a position of 200 both
                    ' legs are 200.
                    m_SqOffLeg2.OrdQty = m_SqOffLeg1.OrdQty 'both orders need to be same qty

                    m_SqOffLeg1.OrdTyp = eOrderType.Buy 'squareoff position by buying tokens sold at one exch
                    m_SqOffLeg2.OrdTyp = eOrderType.Sell 'and vice versa

                    ' Square-off legs rest in the book; if the exchange cancels a remainder,
                    ' OnCancelConf resends it at market.
                    m_SqOffLeg1.IOC = False
                    m_SqOffLeg2.IOC = False

                    ' Legs 4 and 5 mark these as square-off orders, kept apart from the entry
                    ' legs.
                    m_SqOffLeg1.Leg = 4
                    m_SqOffLeg2.Leg = 5
                    m_SqOffLeg1.StratID = m_iStratID
                    m_SqOffLeg2.StratID = m_iStratID
                    g_iStratID += 1 : m_iStratID = g_iStratID

                    PlaceOrd(m_SqOffLeg1)
                    PlaceOrd(m_SqOffLeg2)

                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub UpdLocalOrdID(ByVal iLeg As Integer, ByVal iLOI As Integer)
        Try
            If iLeg = 1 Then
                m_Leg1.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg1 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 2 Then
                m_Leg2.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg2 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 3 Then
                m_Leg3.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg3 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 4 Then
                m_SqOffLeg1.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqoffLeg1 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 5 Then
                m_SqOffLeg2.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqoffLeg2 LocalOrderID updated to " & iLOI)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The rejected order is matched by LocalOrdID, and only the first leg whose id matches is
    ''' updated.
    ''' </summary>
    Public Sub OnPlaceReject(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer)
        Try
            If m_Leg1.LocalOrdID = LocalOrdID Then
                m_Leg1.Status = eOrdState.Rejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg1 Order Rejected. LOI is " _
                          & m_Leg1.LocalOrdID & ", BOI is " & m_Leg1.BrokerOrdID)

                ' The other leg has already traded, so its quantity is unbalanced and ReverseOrd
                ' sends Leg3.
                If m_Leg2.Status = eOrdState.Traded Then
                    ReverseOrd()
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg2 Reverse Order Placed")
                End If
                ' Both legs rejected means nothing traded, so the pair is cleared and entries
                ' resume.
                If m_Leg2.Status = eOrdState.Rejected Then
                    InitStratVars()
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Initialised variables")
                End If

            ElseIf m_Leg2.LocalOrdID = LocalOrdID Then
                m_Leg2.Status = eOrdState.Rejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg2 Order Rejected. LOI is " _
                          & m_Leg2.LocalOrdID & ", BOI is " & m_Leg2.BrokerOrdID)

                If m_Leg1.Status = eOrdState.Traded Then
                    ReverseOrd()
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg1 Reverse Order Placed")
                End If
                If m_Leg1.Status = eOrdState.Rejected Then
                    InitStratVars()
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Initialised variables")
                End If

            ElseIf m_Leg3.LocalOrdID = LocalOrdID Then
                'Do nothing on Leg3 reject

            ElseIf m_SqOffLeg1.LocalOrdID = LocalOrdID Then
                ' Square-off rejections are only recorded; m_iSqOffPhase stays at 1, so no new
                ' square-off is sent until ReStartStrat.
                m_SqOffLeg1.Status = eOrdState.Rejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg1 Order Rejected. LOI is " _
                          & m_SqOffLeg1.LocalOrdID & ", BOI is " & m_SqOffLeg1.BrokerOrdID)

            ElseIf m_SqOffLeg2.LocalOrdID = LocalOrdID Then
                m_SqOffLeg2.Status = eOrdState.Rejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg2 Order Rejected. LOI is " _
                          & m_SqOffLeg2.LocalOrdID & ", BOI is " & m_SqOffLeg2.BrokerOrdID)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' There are two kinds of call. With a LocalOrdID it links the broker id to the leg holding
    ''' that local id; with -1 it is the exchange acknowledgement, matched by broker id.
    ''' </summary>
    Public Sub OnPlaceSuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, _
                              ByVal BrokerOrdID As UInt64, ByVal sExchOrdID As String, _
                              ByVal ExchTime As Integer)
        Try
            If LocalOrdID <> -1 Then
                'This signves that this is a pseudo event raised during the beginning
                'of a live trading session to update the internal order ids with broker
                'assigned order ids
                If m_Leg1.LocalOrdID = LocalOrdID Then
                    m_Leg1.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg1 BrokerOrdID updated to " & BrokerOrdID)
                ElseIf m_Leg2.LocalOrdID = LocalOrdID Then
                    m_Leg2.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg2 BrokerOrdID updated to " & BrokerOrdID)
                ElseIf m_Leg3.LocalOrdID = LocalOrdID Then
                    m_Leg3.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg3 BrokerOrdID updated to " & BrokerOrdID)
                ElseIf m_SqOffLeg1.LocalOrdID = LocalOrdID Then
                    m_SqOffLeg1.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg1 BrokerOrdID updated to " & BrokerOrdID)
                ElseIf m_SqOffLeg2.LocalOrdID = LocalOrdID Then
                    m_SqOffLeg2.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg2 BrokerOrdID updated to " & BrokerOrdID)
                End If
            Else
                ' ExchOrdID is stored only here, and the trade and cancel callbacks match legs by
                ' it.
                If m_Leg1.BrokerOrdID = BrokerOrdID Then
                    m_Leg1.Status = eOrdState.Placed
                    m_Leg1.ExchOrdID = sExchOrdID
                    m_Leg1.ExchTime = ExchTime
                    m_log.Add( _
                        Now.ToString("HH:mm:ss.ffff") & "|" & "Leg1 Order Placed." & " BOI is " _
                        & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)

                ElseIf m_Leg2.BrokerOrdID = BrokerOrdID Then
                    m_Leg2.Status = eOrdState.Placed
                    m_Leg2.ExchOrdID = sExchOrdID
                    m_Leg2.ExchTime = ExchTime
                    m_log.Add( _
                        Now.ToString("HH:mm:ss.ffff") & "|" & "Leg2 Order Placed." & " BOI is " _
                        & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)

                ElseIf m_Leg3.BrokerOrdID = BrokerOrdID Then
                    m_Leg3.Status = eOrdState.Placed
                    m_Leg3.ExchOrdID = sExchOrdID
                    m_Leg3.ExchTime = ExchTime
                    m_log.Add( _
                        Now.ToString("HH:mm:ss.ffff") & "|" & "Leg3 Order Placed." & " BOI is " _
                        & m_Leg3.BrokerOrdID & ", EOI is " & m_Leg3.ExchOrdID)

                ElseIf m_SqOffLeg1.BrokerOrdID = BrokerOrdID Then
                    m_SqOffLeg1.Status = eOrdState.Placed
                    m_SqOffLeg1.ExchOrdID = sExchOrdID
                    m_SqOffLeg1.ExchTime = ExchTime
                    m_log.Add( _
                        Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg1 Order Placed." & " BOI is " _
                        & m_SqOffLeg1.BrokerOrdID & ", EOI is " & m_SqOffLeg1.ExchOrdID)

                ElseIf m_SqOffLeg2.BrokerOrdID = BrokerOrdID Then
                    m_SqOffLeg2.Status = eOrdState.Placed
                    m_SqOffLeg2.ExchOrdID = sExchOrdID
                    m_SqOffLeg2.ExchTime = ExchTime
                    m_log.Add( _
                        Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg2 Order Placed." & " BOI is " _
                        & m_SqOffLeg2.BrokerOrdID & ", EOI is " & m_SqOffLeg2.ExchOrdID)

                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leg1 and Leg2 are left as they are. Leg3 and the square-off legs are resent through
    ''' ModifyOrder for their untraded quantity; example: OrdQty 300 with 120 traded is modified to
    ''' 180.
    ''' </summary>
    Public Sub OnMkt2Lmt(ByVal BrokerOrdID As UInt64, ByVal sExchOrdID As String, ByVal Price As Single)
        Try
            If m_Leg1.BrokerOrdID = BrokerOrdID Then
                ''do nothing
            ElseIf m_Leg2.BrokerOrdID = BrokerOrdID Then
                ''do nothing

            ElseIf m_Leg3.BrokerOrdID = BrokerOrdID Then
                'order modified succesfully, so raise modify order so that we are out of the market
                Dim ModOrd As TinyOrdPkt = m_Leg3
                ModOrd.OrdQty = m_Leg3.OrdQty - m_Leg3.TrdQty  'remove traded qty from orderqty
                RaiseEvent ModifyOrder(ModOrd)
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg3 Order Modified back to Market")

            ElseIf m_SqOffLeg1.BrokerOrdID = BrokerOrdID Then
                'order modified succesfully, so raise modify order so that we are out of the market
                Dim ModOrd As TinyOrdPkt = m_SqOffLeg1
                ModOrd.OrdQty = m_SqOffLeg1.OrdQty - m_SqOffLeg1.TrdQty  'remove traded qty from orderqty
                RaiseEvent ModifyOrder(ModOrd)
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg1 Order Modified back to Market")

            ElseIf m_SqOffLeg2.BrokerOrdID = BrokerOrdID Then
                'order modified succesfully, so raise modify order so that we are out of the market
                Dim ModOrd As TinyOrdPkt = m_SqOffLeg2
                ModOrd.OrdQty = m_SqOffLeg2.OrdQty - m_SqOffLeg2.TrdQty  'remove traded qty from orderqty
                RaiseEvent ModifyOrder(ModOrd)
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg2 Order Modified back to Market")

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnCancelConf(ByVal iQty As Integer, ByVal OrdTyp As eOrderType, _
                            ByVal BrokerOrdID As UInt64, ByVal sExchOrdID As String, _
                            ByVal ExchTime As Integer)
        Try
            If m_Leg1.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg1 Order Cancelled by Exchange [Qty : " _
                          & iQty & "] as it could not be filled. BOI is " & m_Leg1.BrokerOrdID & _
                          ", EOI is " & m_Leg1.ExchOrdID)
                ' CancQty is replaced, not added to, with the quantity in this confirmation.
                m_Leg1.CancQty = iQty
                ' Example: OrdQty 300 with 180 traded and 120 cancelled gives 300 <= 300, so the
                ' leg is complete and marked Traded even though only part filled.
                If m_Leg1.OrdQty <= m_Leg1.TrdQty + m_Leg1.CancQty Then
                    m_Leg1.Phase = 3 '' Order is completed. Update the phase var to prevent double entry
                    m_Leg1.Status = eOrdState.Traded
                    If m_Leg2.Phase = 3 Then
                        'ordertype is IOC so this event has been triggered on the left over qty of a 
                        'partially filled IOC order that cannot be subsequently filled as the exch does
                        'not maintain a book for IOC orders. Immediately reverse the order
                        CountPairFills()
                        ReverseOrd()
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Reversing order on cancel order Leg1")

                    End If
                Else
                    m_Leg1.Phase = 2 'order isposted but not completed
                End If

            ElseIf m_Leg2.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg2 Order Cancelled by Exchange [Qty : " _
                          & iQty & "] as it could not be filled. BOI is " & m_Leg2.BrokerOrdID & _
                          ", EOI is " & m_Leg2.ExchOrdID)
                m_Leg2.CancQty = iQty
                If m_Leg2.OrdQty <= m_Leg2.TrdQty + m_Leg2.CancQty Then
                    m_Leg2.Phase = 3 '' Order is completed. Update the phase var to prevent double entry
                    m_Leg2.Status = eOrdState.Traded
                    If m_Leg1.Phase = 3 Then
                        'ordertype is IOC so this event has been triggered on the left over qty of a 
                        'partially filled IOC order that cannot be subsequently filled as the exch does
                        'not maintain a book for IOC orders. Immediately reverse the order
                        CountPairFills()
                        ReverseOrd()
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Reversing order on cancel order Leg2")

                    End If
                Else
                    m_Leg2.Phase = 2 'order is posted but not completed
                End If

            ElseIf m_SqOffLeg1.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqoffLeg1 Order Cancelled by Exchange [Qty : " _
                          & iQty & "] as it could not be filled. BOI is " & m_SqOffLeg1.BrokerOrdID & _
                          ", EOI is " & m_SqOffLeg1.ExchOrdID)
                'Immediately repost the order as a market order, with order quantity set as untraded qty
                'Dont add it to the traded quantity of the original order, as we do that within onTrade
                'after this event only. we need to maintain consistent logic b/w tinyordpkt and realordpkt
                m_SqOffLeg1.OrdQty = iQty
                m_SqOffLeg1.LimitPrice = 0 'Market Order
                m_SqOffLeg1.IOC = False
                PlaceOrd(m_SqOffLeg1)

            ElseIf m_SqOffLeg2.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqoffLeg2 Order Cancelled by Exchange [Qty : " _
                          & iQty & "] as it could not be filled. BOI is " & m_SqOffLeg2.BrokerOrdID & _
                          ", EOI is " & m_SqOffLeg2.ExchOrdID)
                'Immediately repost the order as a market order, with order quantity set as untraded qty
                'Dont add it to the traded quantity of the original order, as we do that within onTrade
                'after this event only. we need to maintain consistent logic b/w tinyordpkt and realordpkt
                m_SqOffLeg2.OrdQty = iQty
                m_SqOffLeg2.LimitPrice = 0 'Market Order
                m_SqOffLeg2.IOC = False
                PlaceOrd(m_SqOffLeg2)

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnTrade(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String, ByVal iTrdQty As Integer, _
                       ByVal sngTrdPrice As Single)
        Try
            ' Each fill of the pair's orders books what a sell brings in or a buy costs.
            m_BkdPL += If(OrdTyp = eOrderType.Sell, 1, -1) * iTrdQty * sngTrdPrice
            If m_Leg1.ExchOrdID = sExchOrdID Then
                ' Running volume-weighted average price. Example: 200 at 100.00 then 100 at 101.00
                ' gives (20000 + 10100) / 300 = 100.33. The guard skips a zero-quantity fill,
                ' which would divide by zero while TrdQty is still 0.
                If iTrdQty > 0 Then m_Leg1.ATP = (m_Leg1.ATP * m_Leg1.TrdQty + iTrdQty * sngTrdPrice) / (m_Leg1.TrdQty + iTrdQty)
                m_Leg1.TrdQty = m_Leg1.TrdQty + iTrdQty

                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg1 Traded Qty " & m_Leg1.TrdQty & " out of " & m_Leg1.OrdQty)

                ' A leg counts as complete once its fills plus the IOC remainder cancelled by the
                ' exchange cover the order quantity; CancQty is set in OnCancelConf.
                If m_Leg1.OrdQty <= m_Leg1.TrdQty + m_Leg1.CancQty Then
                    m_Leg1.Phase = 3 '' Order is completed. Update the phase var to prevent double entry
                    m_Leg1.Status = eOrdState.Traded

                    'If the traded order is 100% filled and the opp order has already been completed
                    'then reverse the order
                    If m_Leg2.Phase = 3 Then
                        ' Net position counts only the matched part of the pair, since any excess
                        ' is unwound by Leg3. Positive means long on NSE and short on BSE.
                        If (m_Leg1.Exch = ExchSegment.NSECash And m_Leg1.OrdTyp = eOrderType.Buy) _
                            OrElse (m_Leg1.Exch = ExchSegment.BSECash And m_Leg1.OrdTyp = eOrderType.Sell) Then
                            'net posn adds up for those two scenarios (+ve) else becomes -ve
                            m_iPosn += Math.Min(m_Leg1.TrdQty, m_Leg2.TrdQty)
                        Else
                            m_iPosn -= Math.Min(m_Leg1.TrdQty, m_Leg2.TrdQty)
                        End If

                        ' Per-exchange positions hold signed share counts, and StopStrat squares
                        ' these off: the pair is complete, so both legs' fills count.
                        AddExchPosn(m_Leg1) : AddExchPosn(m_Leg2)
                        ReverseOrd()
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Reversing order on Leg1 fully traded")
                    End If

                Else
                    m_Leg1.Phase = 2 ''Update m_Leg1.Phase to indicate that this token has been partially called or order is posted but not completed
                End If

            ElseIf m_Leg2.ExchOrdID = sExchOrdID Then
                If iTrdQty > 0 Then m_Leg2.ATP = (m_Leg2.ATP * m_Leg2.TrdQty + iTrdQty * sngTrdPrice) / (m_Leg2.TrdQty + iTrdQty)
                m_Leg2.TrdQty = m_Leg2.TrdQty + iTrdQty

                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg2 Traded Qty " & m_Leg2.TrdQty & " out of " & m_Leg2.OrdQty)

                If m_Leg2.OrdQty <= m_Leg2.TrdQty + m_Leg2.CancQty Then
                    m_Leg2.Phase = 3 '' Order is completed. Update the phase var to prevent double entry
                    m_Leg2.Status = eOrdState.Traded

                    'If the traded order is 100% filled and the opp order has already been completed
                    'then reverse the order
                    If m_Leg1.Phase = 3 Then
                        If (m_Leg1.Exch = ExchSegment.NSECash And m_Leg1.OrdTyp = eOrderType.Buy) _
                            OrElse (m_Leg1.Exch = ExchSegment.BSECash And m_Leg1.OrdTyp = eOrderType.Sell) Then
                            'net posn adds up for those two scenarios (+ve) else becomes -ve
                            m_iPosn += Math.Min(m_Leg1.TrdQty, m_Leg2.TrdQty)
                        Else
                            m_iPosn -= Math.Min(m_Leg1.TrdQty, m_Leg2.TrdQty)
                        End If

                        AddExchPosn(m_Leg1) : AddExchPosn(m_Leg2)
                        ReverseOrd()
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Reversing order on Leg2 fully traded")
                    End If

                Else
                    m_Leg2.Phase = 2 ''Update m_Leg2.Phase to indicate that this token has been partially called 
                End If

            ElseIf m_Leg3.ExchOrdID = sExchOrdID Then
                If iTrdQty > 0 Then m_Leg3.ATP = (m_Leg3.ATP * m_Leg3.TrdQty + iTrdQty * sngTrdPrice) / (m_Leg3.TrdQty + iTrdQty)
                m_Leg3.TrdQty = m_Leg3.TrdQty + iTrdQty

                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Leg3 Traded Qty " & m_Leg3.TrdQty & " out of " & m_Leg3.OrdQty)

                ' Leg3 is not IOC, so only fills complete it; once it is done the pair is cleared
                ' and new entries are allowed.
                If m_Leg3.OrdQty <= m_Leg3.TrdQty Then
                    m_Leg3.Status = eOrdState.Traded
                    If m_Leg3.Exch = ExchSegment.NSECash Then
                        If m_Leg3.OrdTyp = eOrderType.Buy Then
                            m_iNSEPosn += m_Leg3.TrdQty
                        Else
                            m_iNSEPosn -= m_Leg3.TrdQty
                        End If
                    Else
                        If m_Leg3.OrdTyp = eOrderType.Buy Then
                            m_iBSEPosn += m_Leg3.TrdQty
                        Else
                            m_iBSEPosn -= m_Leg3.TrdQty
                        End If
                    End If
                    InitStratVars()
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Initialized variables on Leg3 fully traded")
                End If

            ElseIf m_SqOffLeg1.ExchOrdID = sExchOrdID Then
                If iTrdQty > 0 Then m_SqOffLeg1.ATP = (m_SqOffLeg1.ATP * m_SqOffLeg1.TrdQty + iTrdQty * sngTrdPrice) / (m_SqOffLeg1.TrdQty + iTrdQty)
                m_SqOffLeg1.TrdQty = m_SqOffLeg1.TrdQty + iTrdQty

                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg1 Traded Qty " & m_SqOffLeg1.TrdQty & " out of " & m_SqOffLeg1.OrdQty)

                ' Both square-off legs must be fully traded before the square-off phase is
                ' released and the net and both exchanges' positions are adjusted.
                If m_SqOffLeg1.OrdQty = m_SqOffLeg1.TrdQty Then
                    m_SqOffLeg1.Status = eOrdState.Traded

                    'Phase 0 indicates the method is ready to place fresh orders
                    If m_SqOffLeg2.Status = eOrdState.Traded Then
                        m_iSqOffPhase = 0

                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "set SqOffPhase to 0 on SqoffLeg1 fully traded")

                        'If donestraded, we come to this point and update posn vars
                        'if the orders have been satisfactorily completed
                        If (m_SqOffLeg1.Exch = ExchSegment.NSECash And m_SqOffLeg1.OrdTyp = eOrderType.Buy) _
                            OrElse (m_SqOffLeg1.Exch = ExchSegment.BSECash And m_SqOffLeg1.OrdTyp = eOrderType.Sell) Then
                            'net posn adds up for those two scenarios (+ve) else becomes -ve
                            m_iPosn += m_SqOffLeg1.TrdQty
                        Else
                            ' Example: net position +200 after buying NSE and selling BSE;
                            ' SqOffLeg1 buys 200 on BSE, so this branch takes the position back to
                            ' 0.
                            m_iPosn -= m_SqOffLeg1.TrdQty
                        End If

                        If m_SqOffLeg1.Exch = ExchSegment.NSECash Then
                            If m_SqOffLeg1.OrdTyp = eOrderType.Buy Then
                                m_iNSEPosn += m_SqOffLeg1.TrdQty
                            Else
                                m_iNSEPosn -= m_SqOffLeg1.TrdQty
                            End If
                        Else
                            If m_SqOffLeg1.OrdTyp = eOrderType.Buy Then
                                m_iBSEPosn += m_SqOffLeg1.TrdQty
                            Else
                                m_iBSEPosn -= m_SqOffLeg1.TrdQty
                            End If
                        End If
                        AddExchPosn(m_SqOffLeg2)
                    End If
                End If

            ElseIf m_SqOffLeg2.ExchOrdID = sExchOrdID Then
                If iTrdQty > 0 Then m_SqOffLeg2.ATP = (m_SqOffLeg2.ATP * m_SqOffLeg2.TrdQty + iTrdQty * sngTrdPrice) / (m_SqOffLeg2.TrdQty + iTrdQty)
                m_SqOffLeg2.TrdQty = m_SqOffLeg2.TrdQty + iTrdQty

                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "SqOffLeg2 Traded Qty " & m_SqOffLeg2.TrdQty & " out of " & m_SqOffLeg2.OrdQty)

                If m_SqOffLeg2.OrdQty = m_SqOffLeg2.TrdQty Then
                    m_SqOffLeg2.Status = eOrdState.Traded

                    'Phase 0 indicates the method is ready to place fresh orders
                    If m_SqOffLeg1.Status = eOrdState.Traded Then
                        m_iSqOffPhase = 0

                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "set SqOffPhase to 0 on SqoffLeg2 fully traded")

                        'If donestraded, we come to this point and update posn vars
                        'if the orders have been satisfactorily completed
                        If (m_SqOffLeg1.Exch = ExchSegment.NSECash And m_SqOffLeg1.OrdTyp = eOrderType.Buy) _
                            OrElse (m_SqOffLeg1.Exch = ExchSegment.BSECash And m_SqOffLeg1.OrdTyp = eOrderType.Sell) Then
                            'net posn adds up for those two scenarios (+ve) else becomes -ve
                            m_iPosn += m_SqOffLeg1.TrdQty
                        Else
                            m_iPosn -= m_SqOffLeg1.TrdQty
                        End If

                        If m_SqOffLeg2.Exch = ExchSegment.NSECash Then
                            If m_SqOffLeg2.OrdTyp = eOrderType.Buy Then
                                m_iNSEPosn += m_SqOffLeg2.TrdQty
                            Else
                                m_iNSEPosn -= m_SqOffLeg2.TrdQty
                            End If
                        Else
                            If m_SqOffLeg2.OrdTyp = eOrderType.Buy Then
                                m_iBSEPosn += m_SqOffLeg2.TrdQty
                            Else
                                m_iBSEPosn -= m_SqOffLeg2.TrdQty
                            End If
                        End If
                        AddExchPosn(m_SqOffLeg1)
                    End If
                End If

            End If
            ' With both exchanges flat and no pair or square-off working, the booked amount is the
            ' pair's P&L.
            If m_iNSEPosn = 0 AndAlso m_iBSEPosn = 0 AndAlso m_iPhase = 0 AndAlso m_iSqOffPhase = 0 Then RaiseEvent UpdatedPL(m_iStratID, m_BkdPL)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops both entries and square-offs in CheckStrat, then sends one order per exchange to
    ''' flatten the signed share position there, with LimitPrice left at 0, as the square-off legs.
    ''' </summary>
    Public Sub StopStrat()
        Try
            m_bStopStrat = True 'walk away from the strat

            'Square off whatever position is there immediately
            If m_iNSEPosn <> 0 Then
                'sqoff NSE position
                Dim SqOffOrd As New TinyOrdPkt
                SqOffOrd.Token = m_ArbToRun.NSEToken
                SqOffOrd.Exch = ExchSegment.NSECash
                ' PlaceOrd drops any order above MaxQty, so a per-exchange position larger than
                ' that is not sent.
                SqOffOrd.OrdQty = Math.Abs(m_iNSEPosn)
                If m_iNSEPosn > 0 Then
                    SqOffOrd.OrdTyp = eOrderType.Sell
                Else
                    SqOffOrd.OrdTyp = eOrderType.Buy
                End If
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & SqOffOrd.OrdTyp.ToString & " Order Placed in NSE to Square off Posn of " & SqOffOrd.OrdQty & " shares")
                ' Sent as the square-off legs (4 NSE, 5 BSE) under the pair's StratID, so OnTrade
                ' counts their fills.
                SqOffOrd.Leg = 4 : SqOffOrd.StratID = m_iStratID : m_SqOffLeg1 = SqOffOrd
                PlaceOrd(SqOffOrd)
            End If

            If m_iBSEPosn <> 0 Then
                'sqoff BSE position
                Dim SqOffOrd As New TinyOrdPkt
                SqOffOrd.Token = m_ArbToRun.BSEToken
                SqOffOrd.Exch = ExchSegment.BSECash
                SqOffOrd.OrdQty = Math.Abs(m_iBSEPosn)
                If m_iBSEPosn > 0 Then
                    SqOffOrd.OrdTyp = eOrderType.Sell
                Else
                    SqOffOrd.OrdTyp = eOrderType.Buy
                End If
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & SqOffOrd.OrdTyp.ToString & " Order Placed in BSE to Square off Posn of " & SqOffOrd.OrdQty & " shares")
                SqOffOrd.Leg = 5 : SqOffOrd.StratID = m_iStratID : m_SqOffLeg2 = SqOffOrd
                PlaceOrd(SqOffOrd)
            End If
            g_iStratID += 1 : m_iStratID = g_iStratID

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReStartStrat()
        Try
            If m_iPhase = 1 Then
                'Init strat variables if iPhase is 1
                'ie. if we have booked a profit and then walked away from the strategy
                InitStratVars()
            End If
            ' Clearing the square-off phase lets CheckStrat send a new square-off pair, whatever
            ' state the previous one reached.
            m_iSqOffPhase = 0 'restart sqoff process
            m_bStopStrat = False 'restart the strat
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the entry and Leg3 packets and allows new entries; square-off legs, positions,
    ''' P&amp;L and StratID are kept. Leg numbers are restored because the cleared packets would
    ''' otherwise carry 0.
    ''' </summary>
    Private Sub InitStratVars()
        Try
            m_iPhase = 0

            m_Leg1 = Nothing  'Leg 1 ord pkt
            m_Leg1.Status = eOrdState.NoOrder
            m_Leg1.Leg = 1
            m_Leg2 = Nothing  'Leg 2 ord pkt
            m_Leg2.Status = eOrdState.NoOrder
            m_Leg2.Leg = 2
            m_Leg3 = Nothing  'Leg 3 ord pkt
            m_Leg3.Status = eOrdState.NoOrder
            m_Leg3.Leg = 3

            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Initialised variables")

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The pair's fills count in the positions, as in OnTrade, before Leg3 unwinds the excess.
    ''' </summary>
    Private Sub CountPairFills()
        If (m_Leg1.Exch = ExchSegment.NSECash) = (m_Leg1.OrdTyp = eOrderType.Buy) Then m_iPosn += Math.Min(m_Leg1.TrdQty, m_Leg2.TrdQty) Else m_iPosn -= Math.Min(m_Leg1.TrdQty, m_Leg2.TrdQty)
        AddExchPosn(m_Leg1) : AddExchPosn(m_Leg2)
    End Sub

    ''' <summary>
    ''' Adds a completed leg's fill to the signed share count of its exchange.
    ''' </summary>
    Private Sub AddExchPosn(ByVal stLeg As TinyOrdPkt)
        If stLeg.Exch = ExchSegment.NSECash Then
            If stLeg.OrdTyp = eOrderType.Buy Then
                m_iNSEPosn += stLeg.TrdQty
            Else
                m_iNSEPosn -= stLeg.TrdQty
            End If
        Else
            If stLeg.OrdTyp = eOrderType.Buy Then
                m_iBSEPosn += stLeg.TrdQty
            Else
                m_iBSEPosn -= stLeg.TrdQty
            End If
        End If
    End Sub

    Private Sub ReverseOrd()
        Try
            'If this situation arises initate the strategy again from scratch
            If m_Leg1.TrdQty = m_Leg2.TrdQty OrElse _
                Math.Abs(m_Leg1.TrdQty - m_Leg2.TrdQty) = m_Leg3.TrdQty Then
                InitStratVars()
            ElseIf Math.Abs(m_Leg1.TrdQty - m_Leg2.TrdQty) = m_Leg3.OrdQty Then
                Exit Sub
            Else
                ' Leg3 trades the excess back on the exchange of the leg that filled more, taking
                ' the other leg's side. Example: Leg1 buys 300 on BSE and Leg2 sells 180 on NSE,
                ' so Leg3 sells 120 on BSE.
                m_Leg3.OrdQty = Math.Abs(m_Leg1.TrdQty - m_Leg2.TrdQty)
                If m_Leg1.TrdQty > m_Leg2.TrdQty Then
                    m_Leg3.Token = m_Leg1.Token
                    m_Leg3.Exch = m_Leg1.Exch
                    m_Leg3.OrdTyp = m_Leg2.OrdTyp
                ElseIf m_Leg1.TrdQty < m_Leg2.TrdQty Then
                    m_Leg3.Token = m_Leg2.Token
                    m_Leg3.Exch = m_Leg2.Exch
                    m_Leg3.OrdTyp = m_Leg1.OrdTyp
                End If

                ' Leg3 rests in the book rather than being IOC, so it keeps working until the
                ' excess is unwound.
                m_Leg3.IOC = False
                m_Leg3.Leg = 3
                ' Leg3 carries the pair's StratID so its orders can be tied to the same entry.
                m_Leg3.StratID = m_Leg1.StratID
                PlaceOrd(m_Leg3)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Orders above MaxQty are dropped without logging or raising an event. Example: MaxQty 500 and
    ''' OrdQty 600 send nothing.
    ''' </summary>
    Private Sub PlaceOrd(ByVal Ord As TinyOrdPkt)
        Try
            If Ord.OrdQty > m_ArbToRun.MaxQty Then
                Exit Sub
            End If

            ' Writes one comma-separated record per order before the buy or sell event is raised.
            m_log.Add(Ord.Token & "," & Ord.Exch.ToString & "," & Ord.Leg & "," & Ord.StratID & "," & Ord.OrdQty & _
                "," & Ord.LimitPrice & "," & Ord.TrigPrice & "," & IIf(Ord.IOC, "Y", "N").ToString & "," & _
                Ord.OrdTyp.ToString & "," & Ord.Phase & "," & Ord.TrdQty & "," & Ord.CancQty & "," & _
                Ord.BrokerOrdID & "," & Ord.ExchOrdID)

            If Ord.OrdTyp = eOrderType.Buy Then
                RaiseEvent PlaceBuyOrd(Ord)
            Else
                RaiseEvent PlaceSellOrd(Ord)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
