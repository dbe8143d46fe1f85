' Runs a breakout trade cycle for one instrument token. When a tick leaves the band
' StartPrice±Buffer, it raises a buy order above the price and a sell order below it. When one of
' them fills, the other is turned into a stop-loss and a take-profit order is raised as Leg3.
' Orders leave only through the Place/Modify/Cancel events, and the host reports back through
' UpdLocalOrdID, the On* callbacks and OnTrade, which move each leg's Status and the shared
' m_iPhase along. CheckStrat starts a cycle in phase 0 and trails the stop in phase 3. Each cycle
' is a round whose P&L and text live in m_slRounds; a cancel or market modify asked for on an
' unconfirmed leg is parked in a leg flag and sent when that leg is confirmed.
Option Strict On
Option Explicit On

Imports ClassLibrary
Imports ClassLibrary.mdlGeneral
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports Neutrino.mdlCommon1
Imports TechStudies.mdlStruct
Imports xCharts.mdlCommon
Public Class clsJobStrat
    ''' <summary>
    ''' Each order event hands the current leg packet to the subscriber; the results come back to
    ''' the On* methods below, matched to a leg by LocalOrdID, BrokerOrdID or ExchOrdID.
    ''' </summary>
    Public Event PlaceBuyOrd(ByVal OrdPkt As TinyOrdPkt)
    Public Event PlaceSellOrd(ByVal OrdPkt As TinyOrdPkt)
    Public Event ModifyOrder(ByVal OrdPkt As TinyOrdPkt)
    Public Event CancelOrder(ByVal OrdPkt As TinyOrdPkt)
    ''' <summary>
    ''' Raised when a round ends through a cancel, or when Leg3 completes while the strategy is
    ''' stopping.
    ''' </summary>
    Public Event EnableStopStartBtn(ByVal iToken As UInt32)
    ''' <summary>
    ''' Carries GetPL, the sum over every round in m_slRounds, not only the current round.
    ''' </summary>
    Public Event UpdatedPL(ByVal iToken As UInt32, ByVal sngPL As Single)

    ''' <summary>
    ''' One entry per round in m_slRounds. UpdPL overwrites PL with the latest figure for the round,
    ''' while UpdLog appends to Log.
    ''' </summary>
    Private Structure RoundLog
        Dim PL As Single
        Dim Log As String
    End Structure

    Private m_log As clsWriteLog  'to log all activities of the strat
    Private m_JSToRun As JSToRun
    ''' <summary>
    ''' Minimum price step for the token, used to set a stop-limit trigger one tick inside its limit
    ''' price.
    ''' </summary>
    Private m_TickSize As Single

    Private m_Leg1 As TinyOrdPkt
    Private m_Leg2 As TinyOrdPkt
    Private m_Leg3 As TinyOrdPkt
    ''' <summary>
    ''' Snapshots taken just before Leg1 or Leg2 is modified; OnModifyReject and
    ''' OnModifyRejectByExch copy them back.
    ''' </summary>
    Private m_OldLeg1 As TinyOrdPkt
    Private m_OldLeg2 As TinyOrdPkt
    Private m_OldLeg3 As TinyOrdPkt
    ''' <summary>
    ''' Keyed by the round number m_iRound, with RoundLog values; earlier rounds are kept, so GetPL
    ''' keeps summing them.
    ''' </summary>
    Private m_slRounds As New SortedList
    ''' <summary>
    ''' Starts at 0 and is raised by every InitStratVars call, including the one in New, so the
    ''' first round is numbered 1.
    ''' </summary>
    Private m_iRound As Integer

    ''' <summary>
    ''' One-shot timer that cancels the unfilled rest of a partly traded entry leg once no fill has
    ''' arrived for 15 seconds; m_CancelLeg names that leg.
    ''' </summary>
    Private m_CancelTimer As Threading.Timer
    Private m_CancelLeg As eLeg

    Private m_iToken As UInt32
    Private m_iStratID As Integer
    ''' <summary>
    ''' Net traded quantity across all legs and rounds: OnTrade adds buys and subtracts sells, and
    ''' InitStratVars does not reset it.
    ''' </summary>
    Private m_iPosn As Integer
    Private m_TkPosnRate As Single
    ''' <summary>
    ''' Only the properties write these two, and TotalPL is their sum; neither is tied to the round
    ''' P&amp;L in m_slRounds.
    ''' </summary>
    Private m_BkdPL As Single
    Private m_MTMPL As Single

    ''' <summary>
    ''' Pause only stops CheckStrat from acting on ticks, and fills and order callbacks are still
    ''' handled. The stop flag also changes what happens on confirmations and on a Leg3 fill.
    ''' </summary>
    Private m_bPaused As Boolean
    Private m_bStopStrat As Boolean
    Private m_iPhase As Integer 'Phase 1 is yet todo. When the while trade is completed, move to 0 #Phase 2 When the leg is squared
    'off, modify the other leg to trailing StopLoss. When this trade is completed, go to 0 & Phase 3 is when one leg is completely
    'traded, it's placing other leg with TP

    Public Property JobStratToRun() As JSToRun
        Get
            Return m_JSToRun
        End Get
        Set(ByVal JSToRun As JSToRun)
            m_JSToRun = JSToRun
            ' Parameter changes take effect on the next tick, since CheckStrat reads m_JSToRun
            ' each time.
            If m_log IsNot Nothing Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Parameters updated: " & vbCrLf & m_JSToRun.Text)
        End Set
    End Property

    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal iToken As UInt32)
            m_iToken = iToken
        End Set
    End Property

    Public Property StratID() As Int32
        Get
            Return m_iStratID
        End Get
        Set(ByVal iStratID As Int32)
            m_iStratID = iStratID
        End Set
    End Property

    Public Property Posn() As Int32
        Get
            Return m_iPosn
        End Get
        Set(ByVal iPosn As Int32)
            m_iPosn = iPosn
        End Set
    End Property

    Public Property TkPosnRate() As Single
        Get
            Return m_TkPosnRate
        End Get
        Set(ByVal sngTkPosnRate As Single)
            m_TkPosnRate = sngTkPosnRate
        End Set
    End Property

    Public Property BkdPL() As Single
        Get
            Return m_BkdPL
        End Get
        Set(ByVal sngBkdPL As Single)
            m_BkdPL = sngBkdPL
        End Set
    End Property

    Public Property MTMPL() As Single
        Get
            Return m_MTMPL
        End Get
        Set(ByVal sngMTMPL As Single)
            m_MTMPL = sngMTMPL
        End Set
    End Property

    Public ReadOnly Property TotalPL() As Single
        Get
            ' Booked plus mark-to-market, both as last set from outside.
            Return m_BkdPL + m_MTMPL
        End Get
    End Property

    Public Property Pause() As Boolean
        Get
            Return m_bPaused
        End Get
        Set(ByVal bPause As Boolean)
            m_bPaused = bPause
        End Set
    End Property

    Public ReadOnly Property StratStopped() As Boolean
        Get
            Return m_bStopStrat
        End Get
    End Property

    Public Property Phase() As Int32
        Get
            Return m_iPhase
        End Get
        Set(ByVal iPhase As Int32)
            ' Setting this from outside skips the transitions the callbacks normally make, and
            ' CheckStrat and OnTrade branch on it.
            m_iPhase = iPhase
        End Set
    End Property

    Public Sub New(ByVal stJSToRun As JSToRun, ByVal iToken As UInt32)
        Try
            m_JSToRun = stJSToRun
            m_iPosn = 0
            m_TkPosnRate = 0
            m_iPhase = 0
            m_BkdPL = 0
            m_MTMPL = 0
            m_iToken = iToken
            m_TickSize = g_objScripMaster.GetTickSize(m_iToken)
            ' The log must exist before InitStratVars, which writes to it.
            InitateLogFile()
            InitStratVars()
            ' Created disabled, with due time and period both -1; OnTrade arms it on a partial
            ' fill.
            m_CancelTimer = New Threading.Timer(AddressOf CancelPendQty, Nothing, -1, -1)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub InitateLogFile()
        ' One file per token per day in the ATSLogs folder under the startup path, for example
        ' JobStratLog_1234_ followed by the yyMMdd date and .txt for token 1234.
        m_log = New clsWriteLog(Application.StartupPath & "\ATSLogs\" & _
                                "JobStratLog_" & m_iToken & "_" & Now.ToString("yyMMdd") & ".txt")
    End Sub

    Public Sub CheckStrat(ByVal Tick As TickData)
        Try
            ' Ticks are dropped while paused or stopped, so neither entry nor trailing happens.
            If m_bPaused OrElse m_bStopStrat Then Exit Sub
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Recd price of " & Tick.Close & _
                      " with timestamp of " & Tick.dt.ToString("HH:mm:ss"))
            ' A zero close is logged but otherwise ignored.
            If Tick.Close = 0 Then Exit Sub

            Dim sngCurrPL As Single
            If m_iPhase = 0 Then 'place trend based orders
                ' Shows a blocking message and skips this tick; the phase stays 0, so a later tick
                ' tries again.
                If Not gblVar.RCConnected Then
                    MsgBox("Interactive Server is not connected. Please reconnect before placing order", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' Example with StartPrice 100 and Buffer 2: a close of 102 or above, or below 98,
                ' starts the round, while 99 does not. With both set to 0, the first non-zero tick
                ' starts it.
                If (m_JSToRun.StartPrice = 0 AndAlso m_JSToRun.Buffer = 0) OrElse _
                    Tick.Close >= m_JSToRun.StartPrice + m_JSToRun.Buffer OrElse _
                    Tick.Close < m_JSToRun.StartPrice - m_JSToRun.Buffer Then
                    ' Phase 1 is set before the events are raised, so another tick cannot place a
                    ' second pair while these are pending.
                    m_iPhase = 1
                    m_Leg1.Status = eOrdState.osQueued
                    m_Leg2.Status = eOrdState.osQueued
                    ' A fresh global strategy ID for each round, shared by both entry legs and
                    ' later copied to Leg3.
                    g_iStratID += 1 : m_iStratID = g_iStratID
                    m_Leg1.StratID = g_iStratID
                    m_Leg2.StratID = g_iStratID
                    m_Leg1.Token = m_iToken
                    m_Leg2.Token = m_iToken
                    m_Leg1.OrdQty = m_JSToRun.OrdQty
                    m_Leg2.OrdQty = m_JSToRun.OrdQty
                    m_Leg1.CurrPrice = Tick.Close
                    m_Leg2.CurrPrice = Tick.Close
                    m_Leg1.OrdTyp = eOrderType.Buy
                    m_Leg2.OrdTyp = eOrderType.Sell

                    ' Both branches raise the same pair, a buy above and a sell below; they differ
                    ' only in the order the fields are filled.
                    If (m_JSToRun.StartPrice = 0 AndAlso m_JSToRun.Buffer = 0) OrElse _
                        Tick.Close >= m_JSToRun.StartPrice + m_JSToRun.Buffer Then
                        ' With InitAtMkt, a limit of 0 sends a market order once triggered: close
                        ' 102 and InitMove 1 give a buy trigger of 103 and a sell trigger of 101.
                        ' Otherwise they are stop-limits, with limits 103 and 101 and triggers one
                        ' tick inside, 102.95 and 101.05 for a 0.05 tick.
                        If m_JSToRun.InitAtMkt Then
                            m_Leg1.LimitPrice = 0
                            m_Leg1.TrigPrice = Tick.Close + m_JSToRun.InitMove

                            m_Leg2.LimitPrice = 0
                            m_Leg2.TrigPrice = Tick.Close - m_JSToRun.InitMove
                        Else
                            m_Leg1.LimitPrice = Tick.Close + m_JSToRun.InitMove
                            m_Leg1.TrigPrice = Tick.Close + m_JSToRun.InitMove - m_TickSize
                            m_Leg2.LimitPrice = Tick.Close - m_JSToRun.InitMove
                            m_Leg2.TrigPrice = Tick.Close - m_JSToRun.InitMove + m_TickSize
                        End If
                        ' UpdLog keeps a copy in the round text, and m_log keeps the timestamped
                        ' record.
                        RaiseEvent PlaceBuyOrd(m_Leg1)
                        RaiseEvent PlaceSellOrd(m_Leg2)
                        UpdLog("Placed BUY Ord at " & m_Leg1.LimitPrice & " [Trigger " & m_Leg1.TrigPrice & "]. SELL Ord at " & _
                                m_Leg2.LimitPrice & " [Trigger " & m_Leg2.TrigPrice & "]" & vbCrLf)
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 BUY Ord at " & m_Leg1.LimitPrice & " [Trigger " & _
                                  m_Leg1.TrigPrice & "]. Leg2 SELL Ord at " & m_Leg2.LimitPrice & " [Trigger " & m_Leg2.TrigPrice & "]")

                    ElseIf Tick.Close < m_JSToRun.StartPrice - m_JSToRun.Buffer Then
                        If m_JSToRun.InitAtMkt Then
                            m_Leg2.LimitPrice = 0
                            m_Leg2.TrigPrice = Tick.Close - m_JSToRun.InitMove

                            m_Leg1.LimitPrice = 0
                            m_Leg1.TrigPrice = Tick.Close + m_JSToRun.InitMove
                        Else
                            m_Leg2.LimitPrice = Tick.Close - m_JSToRun.InitMove
                            m_Leg2.TrigPrice = Tick.Close - m_JSToRun.InitMove + m_TickSize

                            m_Leg1.LimitPrice = Tick.Close + m_JSToRun.InitMove
                            m_Leg1.TrigPrice = Tick.Close + m_JSToRun.InitMove - m_TickSize
                        End If
                        RaiseEvent PlaceBuyOrd(m_Leg1)
                        RaiseEvent PlaceSellOrd(m_Leg2)
                        UpdLog("Placed BUY Ord at " & m_Leg1.LimitPrice & " [Trigger " & m_Leg1.TrigPrice & "]. SELL Ord at " & _
                                m_Leg2.LimitPrice & " [Trigger " & m_Leg2.TrigPrice & "]" & vbCrLf)
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 BUY Ord at " & m_Leg1.LimitPrice & " [Trigger " & _
                                  m_Leg1.TrigPrice & "]. Leg2 SELL Ord at " & m_Leg2.LimitPrice & " [Trigger " & m_Leg2.TrigPrice & "]")
                    End If
                End If
            ElseIf m_iPhase = 3 AndAlso m_JSToRun.TSL > 0 Then
                ' Trailing runs only in phase 3 and only with a positive TSL. Leg1 traded means
                ' the position is long, Leg2 is the sell stop below and Leg3 the sell take-profit
                ' above.
                If m_Leg1.TrdQty > 0 Then
                    ' Example: long at 103 with Leg2.CurrPrice 103, TSL 1, StopLoss 2 and
                    ' take-profit 108. A close of 104.5 moves the stop to limit 102.5 with trigger
                    ' 102.55, and the next move needs a close above 105.5.
                    If Tick.Close < m_Leg3.LimitPrice AndAlso Tick.Close - m_Leg2.CurrPrice > m_JSToRun.TSL AndAlso _
                        m_Leg2.Status = eOrdState.osConfirmed Then
                        ' Snapshot before the prices change, so a modify reject can restore what
                        ' the exchange still holds.
                        m_OldLeg2 = m_Leg2
                        If m_JSToRun.SLAtMkt Then
                            m_Leg2.LimitPrice = 0
                            m_Leg2.TrigPrice = Tick.Close - m_JSToRun.StopLoss
                        Else
                            m_Leg2.LimitPrice = Tick.Close - m_JSToRun.StopLoss
                            m_Leg2.TrigPrice = Tick.Close - m_JSToRun.StopLoss + m_TickSize
                        End If
                        m_Leg2.CurrPrice = Tick.Close
                        ' Stays osQueued until OnModifySuccess, and the osConfirmed test above
                        ' blocks a second trail while the modify is pending.
                        m_Leg2.Status = eOrdState.osQueued
                        RaiseEvent ModifyOrder(m_Leg2)
                        UpdLog("Modified SELL Ord to " & m_Leg2.LimitPrice & " [Trigger " & m_Leg2.TrigPrice & "]" & vbCrLf)
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Modf SELL Ord to " & m_Leg2.LimitPrice & _
                                  " [Trigger " & m_Leg2.TrigPrice & "]")
                    End If
                    ' Open P&L, for example 100 × (104.5 − 103) = 150.
                    sngCurrPL = m_Leg1.TrdQty * (Tick.Close - m_Leg1.ATP)
                ElseIf m_Leg2.TrdQty > 0 Then
                    If Tick.Close > m_Leg3.LimitPrice AndAlso m_Leg1.CurrPrice - Tick.Close > m_JSToRun.TSL AndAlso _
                        m_Leg1.Status = eOrdState.osConfirmed Then
                        m_OldLeg1 = m_Leg1 'Do the cloning for trail
                        If m_JSToRun.SLAtMkt Then
                            m_Leg1.LimitPrice = 0
                            m_Leg1.TrigPrice = Tick.Close + m_JSToRun.StopLoss
                        Else
                            m_Leg1.LimitPrice = Tick.Close + m_JSToRun.StopLoss
                            m_Leg1.TrigPrice = Tick.Close + m_JSToRun.StopLoss - m_TickSize
                        End If
                        m_Leg1.CurrPrice = Tick.Close
                        m_Leg1.Status = eOrdState.osQueued
                        RaiseEvent ModifyOrder(m_Leg1)
                        UpdLog("Modified BUY Ord to " & m_Leg1.LimitPrice & " [Trigger " & m_Leg1.TrigPrice & "]" & vbCrLf)
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Modf BUY Ord to " & m_Leg1.LimitPrice & _
                                  " [Trigger " & m_Leg1.TrigPrice & "]")
                    End If
                    sngCurrPL = m_Leg2.TrdQty * (m_Leg2.ATP - Tick.Close)
                End If
                ' Overwrites the round's P&L with this figure, then reports the total across
                ' rounds.
                UpdPL(sngCurrPL)
                RaiseEvent UpdatedPL(m_iToken, GetPL)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub UpdLocalOrdID(ByVal iLeg As Int32, ByVal iLOI As Int32)
        ' Records the host's local ID for leg 1, 2 or 3; any other value is ignored.
        ' OnPlaceSuccess later matches its first confirmation on this ID.
        Try
            If iLeg = 1 Then
                m_Leg1.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 2 Then
                m_Leg2.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 3 Then
                m_Leg3.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 LocalOrderID updated to " & iLOI)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnPlaceReject(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Int32, Optional ByVal BrokOrdID As UInt64 = 0)
        ' A reject before the exchange: matched by broker ID when one is known and non-zero, else
        ' by local ID. If the other entry leg is confirmed it is cancelled; if it was rejected
        ' too, the round is reset. If it is still pending, OnPlaceSuccess cancels it on
        ' confirmation, seeing this leg rejected.
        Try
            'For Place order book only reject msgs come.
            If (BrokOrdID = m_Leg1.BrokerOrdID AndAlso BrokOrdID <> 0) OrElse (LocalOrdID = m_Leg1.LocalOrdID) Then
                m_Leg1.Status = eOrdState.osRejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Rejected. LOI is " & m_Leg1.LocalOrdID & ", BOI is " & m_Leg1.BrokerOrdID)
                If m_Leg2.Status = eOrdState.osConfirmed Then CancOrd(m_Leg2, " on RMS Rej of Leg1") 'If already confirmed
                If m_Leg2.Status = eOrdState.osRejected Then InitStratVars()
            ElseIf (BrokOrdID = m_Leg2.BrokerOrdID AndAlso BrokOrdID <> 0) OrElse (LocalOrdID = m_Leg2.LocalOrdID) Then
                m_Leg2.Status = eOrdState.osRejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Rejected. LOI is " & m_Leg2.LocalOrdID & ", BOI is " & m_Leg2.BrokerOrdID)
                If m_Leg1.Status = eOrdState.osConfirmed Then CancOrd(m_Leg1, " on RMS Rej of Leg2") 'If already confirmed
                If m_Leg1.Status = eOrdState.osRejected Then InitStratVars()
            ElseIf (BrokOrdID = m_Leg3.BrokerOrdID AndAlso BrokOrdID <> 0) OrElse (LocalOrdID = m_Leg3.LocalOrdID) Then
                m_Leg3.Status = eOrdState.osRejected
                ' A rejected Leg3 is only marked, and the stop-loss leg stays in place.
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Order Rejected. LOI is " & m_Leg3.LocalOrdID & ", BOI is " & m_Leg3.BrokerOrdID)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnPlaceRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As UInt64, _
                                   ByVal sExchOrdID As String, ByVal ExchTime As Int32)
        Try
            ' Same handling as OnPlaceReject, but matched on broker ID only, since the exchange
            ' reply carries it.
            If m_Leg1.BrokerOrdID = BrokOrdID Then
                m_Leg1.Status = eOrdState.osRejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Rejected by Exch. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & sExchOrdID)

                If m_Leg2.Status = eOrdState.osConfirmed Then CancOrd(m_Leg2, " on Exch Rej of Leg1")
                If m_Leg2.Status = eOrdState.osRejected Then InitStratVars()
            ElseIf m_Leg2.BrokerOrdID = BrokOrdID Then
                m_Leg2.Status = eOrdState.osRejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Rejected by Exch. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & sExchOrdID)
                If m_Leg1.Status = eOrdState.osConfirmed Then CancOrd(m_Leg1, "on Exch Rej of Leg2")
                If m_Leg1.Status = eOrdState.osRejected Then InitStratVars()
            ElseIf m_Leg3.BrokerOrdID = BrokOrdID Then
                m_Leg3.Status = eOrdState.osRejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Order Rejected by Exch. BOI is " & m_Leg3.BrokerOrdID & ", EOI is " & sExchOrdID)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnPlaceSuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As UInt64, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            ' Exchanged OrderID always comes along with BrokerOrderID & BrokerOrderID is a global no but ExchangeOrderID is with unique values per segment per exchange. 
            ' So, Exch OrderID is not used as a reference here to identify. Rather BrokerOrderID used
            If LocalOrdID <> -1 Then 'Neosmart confirmation has came
                ' A LocalOrdID other than -1 is the first acknowledgement and only records
                ' BrokerOrdID, the key the later callbacks match on. The exchange confirmation
                ' arrives with -1.
                If m_Leg1.LocalOrdID = LocalOrdID Then
                    m_Leg1.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 BrokerOrdID updated to " & BrokerOrdID)
                ElseIf m_Leg2.LocalOrdID = LocalOrdID Then
                    m_Leg2.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 BrokerOrdID updated to " & BrokerOrdID)
                ElseIf m_Leg3.LocalOrdID = LocalOrdID Then
                    m_Leg3.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 BrokerOrdID updated to " & BrokerOrdID)
                End If
            Else 'Exchange confirmation has came
                ' The order type is checked along with the ID, since Leg1 is always the buy and
                ' Leg2 the sell.
                If OrdTyp = eOrderType.Buy AndAlso m_Leg1.BrokerOrdID = BrokerOrdID Then
                    m_Leg1.Status = eOrdState.osConfirmed
                    m_Leg1.ExchOrdID = sExchOrdID
                    m_Leg1.ExchTime = ExchTime
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Placed. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                    ' Cancels at once if the partner was rejected or a cancel was asked for while
                    ' this leg was pending.
                    If m_Leg2.Status = eOrdState.osRejected OrElse m_Leg1.CancelOnConf Then CancOrd(m_Leg1)
                    ' Phase 2 needs both entry legs confirmed, so the switch happens on whichever
                    ' confirms second. UpdPL(0) opens the round's entry with zero P&L.
                    If m_Leg2.Status = eOrdState.osConfirmed Then
                        If m_bStopStrat Then 'Stop strat to be performed after Leg1 confirmation
                            CancelOrdersInPhase2()
                        Else
                            UpdPL(0)
                            m_iPhase = 2
                        End If
                    End If
                ElseIf OrdTyp = eOrderType.Sell AndAlso m_Leg2.BrokerOrdID = BrokerOrdID Then
                    m_Leg2.Status = eOrdState.osConfirmed
                    m_Leg2.ExchOrdID = sExchOrdID
                    m_Leg2.ExchTime = ExchTime
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Placed. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                    If m_Leg1.Status = eOrdState.osRejected OrElse m_Leg2.CancelOnConf Then CancOrd(m_Leg2)
                    If m_Leg1.Status = eOrdState.osConfirmed Then
                        If m_bStopStrat Then 'Stop strat to be performed after Leg2 confirmation
                            CancelOrdersInPhase2()
                        Else
                            UpdPL(0)
                            m_iPhase = 2
                        End If
                    End If
                ElseIf m_Leg3.BrokerOrdID = BrokerOrdID Then
                    ' Leg3 confirmations are matched by broker ID alone, since Leg3 may be either
                    ' side.
                    m_Leg3.Status = eOrdState.osConfirmed
                    m_Leg3.ExchOrdID = sExchOrdID
                    m_Leg3.ExchTime = ExchTime
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Order Placed. BOI is " & m_Leg3.BrokerOrdID & ", EOI is " & m_Leg3.ExchOrdID)
                    If m_Leg3.CancelOnConf Then CancOrd(m_Leg3)
                    ' A switch to market asked for by CancelOrdersInPhase3 while Leg3 was pending
                    ' is sent now, with a limit and trigger of 0.
                    If m_Leg3.Modf2MktOnConf Then
                        m_Leg3.LimitPrice = 0
                        m_Leg3.TrigPrice = 0
                        RaiseEvent ModifyOrder(m_Leg3)
                    End If
                    ' When stopping, the phase-3 stop routine runs again now that Leg3 is live,
                    ' including its prompt.
                    If m_bStopStrat Then 'Stop strat to be performed after Leg3 confirmation
                        CancelOrdersInPhase3()
                    Else
                        UpdPL(0)
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnCancelReject(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String)
        ' The body is empty: a rejected cancel leaves the leg as CancOrd left it, in osQueued.
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnCancelSuccess(ByVal OrdTyp As eOrderType, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Int32)
        Try
            ' Cancels are matched by exchange order ID. This is also the normal end of a round
            ' after a take-profit fill, since OnTrade had already set Leg2 and Leg3 to osNew.
            If OrdTyp = eOrderType.Buy AndAlso m_Leg1.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Cancel Order Success. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                ' When neither other leg has anything outstanding (osNew, or the entry leg
                ' rejected), this cancel ends the round, so the start button is re-enabled and
                ' state is reset. Otherwise an untraded leg returns to osNew, and a partly traded
                ' one gets its stop-loss and take-profit for the traded quantity.
                If (m_Leg2.Status = eOrdState.osNew OrElse m_Leg2.Status = eOrdState.osRejected) AndAlso m_Leg3.Status = eOrdState.osNew Then
                    RaiseEvent EnableStopStartBtn(m_iToken)
                    InitStratVars()
                    Exit Sub
                End If
                ' An untraded leg returns to osNew, so the round-end tests in the other branches
                ' treat it as finished.
                If m_Leg1.TrdQty = 0 Then
                    m_Leg1.Status = eOrdState.osNew : m_Leg1.CancelOnConf = False
                Else 'The order is cancelled partially. Now place leg3; Earlier when order is placed with qty & on confirmation is traded, Leg3 was getting placed. But now further down the line, its placed after cancellation.
                    ' Example: 60 of 100 filled at an average of 103.2 before the cancel gives a
                    ' stop-loss and take-profit sized 60 and priced from 103.2.
                    ChknPlaceLeg3Ord(eLeg.First, m_Leg1.TrdQty, m_Leg1.ATP)
                End If
            ElseIf OrdTyp = eOrderType.Sell AndAlso m_Leg2.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Cancel Order Success. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                If (m_Leg1.Status = eOrdState.osNew OrElse m_Leg1.Status = eOrdState.osRejected) AndAlso m_Leg3.Status = eOrdState.osNew Then
                    RaiseEvent EnableStopStartBtn(m_iToken)
                    InitStratVars()
                    Exit Sub
                End If
                If m_Leg2.TrdQty = 0 Then
                    m_Leg2.Status = eOrdState.osNew : m_Leg2.CancelOnConf = False
                Else 'The order is cancelled partially. Now place leg3
                    ChknPlaceLeg3Ord(eLeg.Second, m_Leg2.TrdQty, m_Leg2.ATP)
                End If
            ElseIf m_Leg3.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Cancel Order Success. BOI is " & m_Leg3.BrokerOrdID & ", EOI is " & m_Leg3.ExchOrdID)
                ' A Leg3 cancel after a stop-loss fill ends the round, since both entry legs are
                ' then osNew.
                If m_Leg1.Status = eOrdState.osNew AndAlso m_Leg2.Status = eOrdState.osNew Then
                    RaiseEvent EnableStopStartBtn(m_iToken)
                    InitStratVars()
                Else
                    If m_Leg3.TrdQty = 0 Then
                        m_Leg3.Status = eOrdState.osNew : m_Leg3.CancelOnConf = False
                    Else

                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnModifyReject(ByVal OrdTyp As eOrderType)
        Try
            'Make the price as it was. To have the orders in confirmed state itself, have a variable to track the latest price.
            If OrdTyp = eOrderType.Buy Then
                ' Restores the snapshot saved in m_OldLeg1 just before the modify was raised, so
                ' the leg goes back to the prices the exchange still holds. Any code that raises
                ' ModifyOrder for Leg1 or Leg2 must save m_OldLegN first, or a reject restores
                ' whatever the snapshot last held.
                ' A cancel asked for while the modify was pending outlives the restore.
                m_OldLeg1.CancelOnConf = m_Leg1.CancelOnConf
                m_Leg1 = m_OldLeg1 'recover the cloned object. Don't change the prices of the parent object at the first place
                m_OldLeg1 = Nothing
                ' The old order is still live at the exchange, so the restored leg counts as
                ' confirmed again.
                m_Leg1.Status = eOrdState.osConfirmed
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Modify Order Rejected. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                If m_Leg1.CancelOnConf Then CancOrd(m_Leg1)
            ElseIf OrdTyp = eOrderType.Sell Then
                m_OldLeg2.CancelOnConf = m_Leg2.CancelOnConf
                m_Leg2 = m_OldLeg2 'recover the cloned object. Don't change the prices of the parent object at the first place
                m_OldLeg2 = Nothing
                m_Leg2.Status = eOrdState.osConfirmed
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Modify Order Rejected. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                If m_Leg2.CancelOnConf Then CancOrd(m_Leg2)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnModifySuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Int32, ByVal BrokerOrdID As UInt64, ByVal sExchOrdID As String, ByVal ExchTime As Int32)
        Try
            ' The first acknowledgement of a modify may bring a new broker ID; the log line shows
            ' the old one, written before it is replaced.
            If LocalOrdID <> -1 Then 'Neosmart confirmation has came
                If m_Leg1.LocalOrdID = LocalOrdID Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Modify BrokerOrderID updated to " & m_Leg1.BrokerOrdID)
                    m_Leg1.BrokerOrdID = BrokerOrdID
                ElseIf m_Leg2.LocalOrdID = LocalOrdID Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Modify BrokerOrderID updated to " & m_Leg2.BrokerOrdID)
                    m_Leg2.BrokerOrdID = BrokerOrdID
                ElseIf m_Leg3.LocalOrdID = LocalOrdID Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Modify BrokerOrderID updated to " & m_Leg3.BrokerOrdID)
                    m_Leg3.BrokerOrdID = BrokerOrdID
                End If
            Else 'Exchange confirmation has came
                ' Matched by broker or exchange ID, since the broker ID may have changed during
                ' the modify.
                If OrdTyp = eOrderType.Buy AndAlso (m_Leg1.BrokerOrdID = BrokerOrdID OrElse m_Leg1.ExchOrdID = sExchOrdID) Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Modify Success. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                    m_Leg1.BrokerOrdID = BrokerOrdID
                    m_Leg1.ExchTime = ExchTime
                    m_Leg1.Status = eOrdState.osConfirmed
                    ' A cancel asked for while the modify was pending (the take-profit traded) is
                    ' sent now that the leg is confirmed again.
                    If m_Leg1.CancelOnConf Then CancOrd(m_Leg1)
                ElseIf OrdTyp = eOrderType.Sell AndAlso (m_Leg2.BrokerOrdID = BrokerOrdID OrElse m_Leg2.ExchOrdID = sExchOrdID) Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Modify Success. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                    m_Leg2.BrokerOrdID = BrokerOrdID
                    m_Leg2.ExchTime = ExchTime
                    m_Leg2.Status = eOrdState.osConfirmed
                    If m_Leg2.CancelOnConf Then CancOrd(m_Leg2)
                ElseIf m_Leg3.BrokerOrdID = BrokerOrdID Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Modify Success. BOI is " & m_Leg3.BrokerOrdID & ", EOI is " & m_Leg3.ExchOrdID)
                    m_Leg3.ExchTime = ExchTime
                    m_Leg3.Status = eOrdState.osConfirmed
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnModifyRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As UInt64, ByVal sExchOrdID As String, ByVal ExchTime As Int32)
        Try
            ' Same restore as OnModifyReject, but found by broker ID rather than order type; a
            ' Leg3 match is ignored.
            If m_Leg1.BrokerOrdID = BrokOrdID Then
                m_OldLeg1.CancelOnConf = m_Leg1.CancelOnConf
                m_Leg1 = m_OldLeg1 'recover the cloned object. Don't change the prices of the parent object at the first place
                m_OldLeg1 = Nothing
                m_Leg1.Status = eOrdState.osConfirmed
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Modify Order Rejected by Exch. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                If m_Leg1.CancelOnConf Then CancOrd(m_Leg1)
            ElseIf m_Leg2.BrokerOrdID = BrokOrdID Then
                m_OldLeg2.CancelOnConf = m_Leg2.CancelOnConf
                m_Leg2 = m_OldLeg2 'recover the cloned object. The parent will have the new fields now. Not okay
                m_OldLeg2 = Nothing
                m_Leg2.Status = eOrdState.osConfirmed
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Modify Order Rejected by Exch. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                If m_Leg2.CancelOnConf Then CancOrd(m_Leg2)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnSLTrigger(ByVal OrdTyp As eOrderType, ByVal BrokerOrdID As UInt64, ByVal sExchOrdID As String)
        Try
            ' A triggered stop is recorded only by zeroing TrigPrice, so the packet reads as a
            ' plain limit or market order; Status is left unchanged.
            If (OrdTyp = eOrderType.Buy) AndAlso (m_Leg1.BrokerOrdID = BrokerOrdID OrElse m_Leg1.ExchOrdID = sExchOrdID) Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Stoploss Triggered. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                m_Leg1.TrigPrice = 0
            ElseIf (OrdTyp = eOrderType.Sell) AndAlso (m_Leg2.BrokerOrdID = BrokerOrdID OrElse m_Leg2.ExchOrdID = sExchOrdID) Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Stoploss Triggered. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                m_Leg2.TrigPrice = 0
            ElseIf m_Leg3.BrokerOrdID = BrokerOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Stoploss Triggered. BOI is " & m_Leg3.BrokerOrdID & ", EOI is " & m_Leg3.ExchOrdID)
                m_Leg3.TrigPrice = 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnTrade(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String, ByVal iTrdQty As Int32, ByVal sngTrdPrice As Single)
        Try
            Dim sngCurrPL As Single
            ' Buys add to the position, sells take from it.
            If OrdTyp = eOrderType.Buy Then m_iPosn += iTrdQty Else m_iPosn -= iTrdQty
            ' Phases 1 and 2 handle entry fills. The average price is weighted by quantity: 50 at
            ' 103 then 50 at 104 gives (103×50 + 104×50) / 100 = 103.5.
            If (m_iPhase = 2 OrElse m_iPhase = 1) AndAlso OrdTyp = eOrderType.Buy Then 'For trend based orders on trade
                ' The guard keeps the division from running with a zero divisor on a zero-quantity
                ' fill.
                If iTrdQty > 0 Then
                    m_Leg1.ATP = (m_Leg1.ATP * m_Leg1.TrdQty + (iTrdQty * sngTrdPrice)) _
                                        / (m_Leg1.TrdQty + iTrdQty)
                End If
                m_Leg1.TrdQty += iTrdQty

                ' When fully filled, the timer is stopped and the exit is built from the last fill
                ' price, not the average. With 103, StopLoss 2 and TkProf 5, the stop sells at 101
                ' and the take-profit at 108.
                If m_Leg1.TrdQty >= m_Leg1.OrdQty Then
                    m_CancelTimer.Change(-1, -1) 'stop the timer
                    ChknPlaceLeg3Ord(eLeg.First, m_Leg1.TrdQty, sngTrdPrice)
                Else
                    ' Each partial fill restarts the 15-second window, so the rest is cancelled
                    ' only after 15 seconds with no fill; OnCancelSuccess then builds the exit
                    ' from the filled quantity.
                    m_CancelLeg = eLeg.First
                    m_CancelTimer.Change(15000, -1)
                End If

            ElseIf (m_iPhase = 2 OrElse m_iPhase = 1) AndAlso OrdTyp = eOrderType.Sell Then 'For trend based orders on trade
                If iTrdQty > 0 Then
                    m_Leg2.ATP = (m_Leg2.ATP * m_Leg2.TrdQty + (iTrdQty * sngTrdPrice)) / (m_Leg2.TrdQty + iTrdQty)
                End If
                m_Leg2.TrdQty += iTrdQty

                If m_Leg2.TrdQty >= m_Leg2.OrdQty Then
                    m_CancelTimer.Change(-1, -1) 'stop the timer
                    ChknPlaceLeg3Ord(eLeg.Second, m_Leg2.TrdQty, sngTrdPrice)
                Else
                    m_CancelLeg = eLeg.Second
                    m_CancelTimer.Change(15000, -1)
                End If
            ElseIf m_iPhase = 3 Then 'Meaning its leg3 trading
                If m_Leg1.ExchOrdID = sExchOrdID Then
                    ' After a short entry, Leg1 is the buy stop. A full fill books (sell average −
                    ' buy average) × quantity, for example 100 × (101 − 103) = −200, and cancels
                    ' the take-profit.
                    If iTrdQty > 0 Then m_Leg1.ATP = (m_Leg1.ATP * m_Leg1.TrdQty + iTrdQty * sngTrdPrice) _
                                        / (m_Leg1.TrdQty + iTrdQty)
                    m_Leg1.TrdQty += iTrdQty
                    If m_Leg1.TrdQty >= m_Leg1.OrdQty Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Fully Traded. Qty is " & m_Leg1.TrdQty & ", ATP is " & m_Leg1.ATP)
                        m_Leg1.Status = eOrdState.osNew
                        sngCurrPL = m_Leg1.TrdQty * (m_Leg2.ATP - m_Leg1.ATP)
                        CancOrd(m_Leg3, " on Leg1 being fully traded")
                    End If
                ElseIf m_Leg2.ExchOrdID = sExchOrdID Then
                    ' After a long entry, Leg2 is the sell stop: bought at 103 and stopped at 101
                    ' on 100 units gives 100 × (101 − 103) = −200.
                    If iTrdQty > 0 Then m_Leg2.ATP = (m_Leg2.ATP * m_Leg2.TrdQty + iTrdQty * sngTrdPrice) _
                                        / (m_Leg2.TrdQty + iTrdQty)
                    m_Leg2.TrdQty += iTrdQty
                    If m_Leg2.TrdQty >= m_Leg2.OrdQty Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Fully Traded. Qty is " & m_Leg2.TrdQty & ", ATP is " & m_Leg2.ATP)
                        m_Leg2.Status = eOrdState.osNew
                        sngCurrPL = m_Leg2.TrdQty * (m_Leg2.ATP - m_Leg1.ATP)
                        CancOrd(m_Leg3, " on Leg2 being fully traded")
                    End If
                ElseIf m_Leg3.ExchOrdID = sExchOrdID Then
                    ' Leg3 is the take-profit. Its full fill books the gain and cancels the stop
                    ' leg, and that cancel's success ends the round in OnCancelSuccess.
                    If iTrdQty > 0 Then m_Leg3.ATP = (m_Leg3.ATP * m_Leg3.TrdQty + iTrdQty * sngTrdPrice) _
                                        / (m_Leg3.TrdQty + iTrdQty)
                    m_Leg3.TrdQty += iTrdQty
                    If m_Leg3.TrdQty >= m_Leg3.OrdQty Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Order Fully Traded. Qty is " & m_Leg3.TrdQty & ", ATP is " & m_Leg3.ATP)
                        m_Leg3.Status = eOrdState.osNew
                        If Not m_bStopStrat Then
                            ' A buy Leg3 covers a short: sold 100 at 101 and covered at 96 gives
                            ' 100 × (101 − 96) = 500.
                            If m_Leg3.OrdTyp = eOrderType.Buy Then 'Means leg1 was selling
                                sngCurrPL = m_Leg2.TrdQty * (m_Leg2.ATP - m_Leg3.ATP)
                                CancOrd(m_Leg1, " on Leg3 being fully traded")
                            ElseIf m_Leg3.OrdTyp = eOrderType.Sell Then 'Means leg1 was buying
                                ' A sell Leg3 closes a long: bought 100 at 103 and sold at 108
                                ' gives 100 × (108 − 103) = 500.
                                sngCurrPL = m_Leg1.TrdQty * (m_Leg3.ATP - m_Leg1.ATP)
                                CancOrd(m_Leg2, " on Leg3 being fully traded")
                            End If
                        Else
                            ' While stopping, no P&L is computed; only the start/stop control is
                            ' re-enabled.
                            RaiseEvent EnableStopStartBtn(m_iToken)
                        End If
                    End If
                End If
                ' Runs for every phase-3 fill matched above and overwrites the round's P&L with
                ' sngCurrPL.
                UpdPL(sngCurrPL)
                RaiseEvent UpdatedPL(m_iToken, GetPL)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves from entry to exit. It marks the filled leg osNew, turns the other entry leg into a
    ''' stop at sngPrice ∓ StopLoss sized to the filled quantity, sets phase 3 and raises Leg3 on
    ''' the opposite side at sngPrice ± TkProf.
    ''' </summary>
    Private Sub ChknPlaceLeg3Ord(ByVal leg As eLeg, ByVal iTrdQty As Int32, ByVal sngPrice As Single)
        Try
            If leg = eLeg.First Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Fully Traded. Qty is " & m_Leg1.TrdQty & ", ATP is " & m_Leg1.ATP)
                m_Leg1.Status = eOrdState.osNew

                ' In phase 1 the other leg is not yet confirmed by the exchange, so it is left as
                ' first placed, at its entry price and full quantity.
                If m_iPhase = 2 Then 'When the leg is squared off after its completely traded when price is not moving further
                    m_OldLeg2 = m_Leg2
                    m_Leg2.OrdQty = iTrdQty
                    If m_JSToRun.SLAtMkt Then
                        m_Leg2.LimitPrice = 0
                        m_Leg2.TrigPrice = sngPrice - m_JSToRun.StopLoss
                    Else
                        ' Fill at 103 with StopLoss 2 and a 0.05 tick: limit 101 with trigger
                        ' 101.05, or, with SLAtMkt, a market order triggered at 101.
                        m_Leg2.LimitPrice = sngPrice - m_JSToRun.StopLoss
                        m_Leg2.TrigPrice = sngPrice - m_JSToRun.StopLoss + m_TickSize
                    End If
                    ' CurrPrice is the reference CheckStrat trails the stop from.
                    m_Leg2.CurrPrice = sngPrice
                    m_Leg2.Status = eOrdState.osQueued
                    RaiseEvent ModifyOrder(m_Leg2)
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Modified to " & m_Leg2.LimitPrice & _
                              " [Trigger " & m_Leg2.TrigPrice & "]. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                Else
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order not Modified as ExchConf not received yet. BOI is " & _
                              m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                End If

                ' From here, OnTrade routes fills by exchange ID and CheckStrat trails the stop.
                m_iPhase = 3

                m_Leg3.StratID = m_Leg2.StratID
                m_Leg3.Token = m_Leg2.Token
                m_Leg3.OrdQty = iTrdQty
                ' Leg3 takes the stop leg's side, here a sell, and closes the long with a plain
                ' limit and no trigger.
                m_Leg3.OrdTyp = m_Leg2.OrdTyp
                m_Leg3.Status = eOrdState.osQueued
                ' For example 103 + 5 = 108.
                m_Leg3.LimitPrice = sngPrice + m_JSToRun.TkProf
                m_Leg3.TrigPrice = 0
                RaiseEvent PlaceSellOrd(m_Leg3)
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Order Placed at " & m_Leg3.LimitPrice)
            ElseIf leg = eLeg.Second Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Fully Traded. Qty is " & m_Leg2.TrdQty & ", ATP is " & m_Leg2.ATP)
                m_Leg2.Status = eOrdState.osNew

                ' Mirror case for a short: Leg1 becomes a buy stop above the fill, and Leg3 is a
                ' buy below it.
                If m_iPhase = 2 Then 'When the leg is squared off after its completely traded when price is not moving further
                    m_OldLeg1 = m_Leg1
                    m_Leg1.OrdQty = iTrdQty
                    If m_JSToRun.SLAtMkt Then
                        m_Leg1.LimitPrice = 0
                        m_Leg1.TrigPrice = sngPrice + m_JSToRun.StopLoss
                    Else
                        m_Leg1.LimitPrice = sngPrice + m_JSToRun.StopLoss
                        m_Leg1.TrigPrice = sngPrice + m_JSToRun.StopLoss - m_TickSize
                    End If
                    m_Leg1.CurrPrice = sngPrice
                    m_Leg1.Status = eOrdState.osQueued
                    RaiseEvent ModifyOrder(m_Leg1)
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Modified to " & m_Leg1.LimitPrice & _
                              " [Trigger " & m_Leg1.TrigPrice & "]. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                Else
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order not Modified as ExchConf not received yet. BOI is " & _
                              m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                End If

                m_iPhase = 3
                m_Leg3.StratID = m_Leg1.StratID
                m_Leg3.Token = m_Leg1.Token
                m_Leg3.OrdQty = iTrdQty
                m_Leg3.OrdTyp = m_Leg1.OrdTyp
                m_Leg3.Status = eOrdState.osQueued
                ' For example 101 − 5 = 96.
                m_Leg3.LimitPrice = sngPrice - m_JSToRun.TkProf
                m_Leg3.TrigPrice = 0
                RaiseEvent PlaceBuyOrd(m_Leg3)
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg3 Order Placed at " & m_Leg3.LimitPrice)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The leg arrives ByVal, so changes made here are written back to the field chosen by leg.Leg.
    ''' A confirmed leg is cancelled at once and marked osQueued, so a second call does not send a
    ''' second cancel. An unconfirmed leg only gets CancelOnConf, and OnPlaceSuccess sends the
    ''' cancel when the exchange confirms it (OnModifySuccess or a modify reject, for a leg whose
    ''' modify was pending).
    ''' </summary>
    Private Sub CancOrd(ByVal leg As TinyOrdPkt, Optional ByVal sAddlMsg As String = "")
        Try
            ' Any status other than osConfirmed, including osNew, osRejected and osQueued, only
            ' sets CancelOnConf.
            If leg.Status = eOrdState.osConfirmed Then
                leg.Status = eOrdState.osQueued
                If leg.Leg = 1 Then
                    m_Leg1 = leg
                ElseIf leg.Leg = 2 Then
                    m_Leg2 = leg
                ElseIf leg.Leg = 3 Then
                    m_Leg3 = leg
                End If
                RaiseEvent CancelOrder(leg)
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg" & leg.Leg & " Cancel Order Placed" & sAddlMsg & ". BOI is " & _
                          leg.BrokerOrdID & ", EOI is " & leg.ExchOrdID)
            Else
                leg.CancelOnConf = True
                If leg.Leg = 1 Then
                    m_Leg1.CancelOnConf = True
                ElseIf leg.Leg = 2 Then
                    m_Leg2.CancelOnConf = True
                ElseIf leg.Leg = 3 Then
                    m_Leg3.CancelOnConf = True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function StopStrat() As Boolean
        Try
            ' Returns True only when the phase is 0 or any value other than 1 to 3. For phases 1
            ' to 3 it returns the default False, and the stop finishes through later callbacks.
            m_bStopStrat = True ' Cancel the pending Order parts and check for Unfilled orders in Stopped state.
            If m_iPhase = 1 Then 'Leg1 & Leg2 orders are not placed fully
                ' Set directly, not through CancOrd. If one leg is already confirmed, it is
                ' cancelled by CancelOrdersInPhase2 when its partner confirms.
                m_Leg1.CancelOnConf = True
                m_Leg2.CancelOnConf = True
            ElseIf m_iPhase = 2 Then 'Leg1 & Leg2 orders are placed and not fully traded
                CancelOrdersInPhase2()
            ElseIf m_iPhase = 3 Then 'Leg3 (Square off) order is placed. But it's not traded
                CancelOrdersInPhase3()
            Else 'Quite completed. Including the consolidated P&L part as this state is also part of stopping the strategy.
                ' No orders are open, so stopping is complete at once.
                Return True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Sub ReStartStrat()
        Try
            ' In phase 1 the pending entry legs are dropped from state, so the next tick places a
            ' fresh pair at the current price. In other phases the state is kept and only the stop
            ' flag is cleared.
            If m_iPhase = 1 Then  'Currently #1 when the orders aren't placed yet. So clear them (#1/#3) from the new orders list to get placed as per current price.
                InitStratVars()
            End If
            m_bStopStrat = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub StartStrat()
        Try
            ' Always resets, starting a new round number even when orders are still outstanding.
            InitStratVars()
            m_bStopStrat = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function RoundWisePL() As String
        Dim sbPL As Text.StringBuilder, iRound As Int32
        Try
            sbPL = New Text.StringBuilder
            With sbPL
                iRound = m_slRounds.Count
                If iRound = 0 Then Return String.Empty
                ' Builds lines such as "Round 003 * : Rs1,250.00", with the star on the line for
                ' the highest count, then counts down to Round 001.
                .Append("Round ") : .Append(iRound.ToString("000")) : .Append(" * : Rs")
                .AppendLine(CType(m_slRounds.Item(iRound - 1), RoundLog).PL.ToString("#,##0.00"))
                For iRound = m_slRounds.Count - 2 To 0 Step -1
                    .Append("Round ") : .Append((iRound + 1).ToString("000")) : .Append(" : Rs")
                    .AppendLine(CType(m_slRounds.Item(iRound), RoundLog).PL.ToString("#,##0.00"))
                Next
                Return .ToString
            End With
        Catch ex As Exception
            ErrorLog(ex) : Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Ends the current round: back to phase 0, all three legs reset to osNew, and a new round
    ''' number for UpdPL and UpdLog.
    ''' </summary>
    Private Sub InitStratVars()
        Try
            m_iPhase = 0
            ' The leg numbers are set after each reset because CancOrd writes back and logs
            ' through leg.Leg.
            m_Leg1 = Nothing : m_Leg1.Status = eOrdState.osNew : m_Leg1.Leg = 1
            m_Leg2 = Nothing : m_Leg2.Status = eOrdState.osNew : m_Leg2.Leg = 2
            m_Leg3 = Nothing : m_Leg3.Status = eOrdState.osNew : m_Leg3.Leg = 3
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Initialised variables")
            ' Earlier rounds stay in m_slRounds, so GetPL still counts them.
            m_iRound += 1
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub CancelOrdersInPhase2()
        Try
            ' A leg not yet confirmed gets CancelOnConf instead and is cancelled when
            ' OnPlaceSuccess confirms it.
            CancOrd(m_Leg1) : CancOrd(m_Leg2)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub CancelOrdersInPhase3()
        Try
            Dim r As MsgBoxResult
            ' Cancels the entry leg acting as the stop-loss: Leg2 after a long, Leg1 after a
            ' short.
            If m_Leg1.TrdQty > 0 Then CancOrd(m_Leg2) Else If m_Leg2.TrdQty > 0 Then CancOrd(m_Leg1)

            ' Asks the user whether to close the open quantity at market instead of dropping the
            ' take-profit.
            r = MsgBox("Place Square off Order for " & m_Leg3.OrdQty & " of " & g_objScripMaster.GetSymbol(m_Leg3.Token, "L") & "?", _
                       g_mbsYesNoQues)
            ' Yes sends Leg3 to market with a limit and trigger of 0. If Leg3 is still
            ' unconfirmed, Modf2MktOnConf makes OnPlaceSuccess do this on confirmation.
            If r = MsgBoxResult.Yes Then
                If m_Leg3.Status = eOrdState.osQueued Then
                    m_Leg3.Modf2MktOnConf = True
                Else
                    m_Leg3.LimitPrice = 0
                    m_Leg3.TrigPrice = 0
                    RaiseEvent ModifyOrder(m_Leg3)
                End If
            Else 'Goes as default for No and no for Cancel Operations
                ' Otherwise the take-profit is cancelled, at once if confirmed, or on confirmation
                ' if still pending.
                If m_Leg3.Status = eOrdState.osQueued Then
                    m_Leg3.CancelOnConf = True
                Else
                    CancOrd(m_Leg3)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Timer callback, running on a thread-pool thread when the 15-second window set in OnTrade
    ''' expires; state is unused.
    ''' </summary>
    Private Sub CancelPendQty(ByVal state As Object)
        Try
            ' Goes through CancOrd, so a confirmed leg is cancelled and any other leg is only
            ' flagged.
            If m_CancelLeg = eLeg.First Then
                CancOrd(m_Leg1)
            ElseIf m_CancelLeg = eLeg.Second Then
                CancOrd(m_Leg2)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sums the PL of every round, and is 0 when there are no rounds yet.
    ''' </summary>
    Private Function GetPL() As Single
        Dim sngPL As Single
        Try
            sngPL = 0
            For Each de As DictionaryEntry In m_slRounds
                sngPL += CType(de.Value, RoundLog).PL
            Next
            Return sngPL
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Private Sub UpdPL(ByVal sngPL As Single)
        Dim log As RoundLog
        Try
            ' Overwrites rather than adds, so callers pass the round's full running P&L:
            ' UpdPL(150) then UpdPL(−50) leaves −50.
            If m_slRounds.Contains(m_iRound) Then
                log = CType(m_slRounds.Item(m_iRound), RoundLog)
                log.PL = sngPL
                m_slRounds.Item(m_iRound) = log
            Else
                log = New RoundLog : log.PL = sngPL
                m_slRounds.Add(m_iRound, log)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub UpdLog(ByVal sLog As String)
        Dim log As RoundLog
        Try
            ' Appends to the round's text and creates the round entry if this is its first write.
            If m_slRounds.Contains(m_iRound) Then
                log = CType(m_slRounds.Item(m_iRound), RoundLog)
                log.Log &= sLog
                m_slRounds.Item(m_iRound) = log
            Else
                log = New RoundLog : log.Log = sLog
                m_slRounds.Add(m_iRound, log)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
