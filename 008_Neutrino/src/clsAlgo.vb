' Runs one configured trading strategy over a set of instrument tokens, as a per-token state
' machine that turns candle conditions into entry and exit orders. CheckStrat groups incoming
' ticks into candles and evaluates the entry, target and stop-loss condition lists through
' MatchCond. It then raises PlaceBuyOrd or PlaceSellOrd, and the host reports the outcome back
' through UpdLocalOrderID, OnChkdByRMS, OnExchConf, OnOrdErr and OnTradeConf. Those replies move
' the token's phase on: entry sent, entry confirmed, entry filled with take-profit and stop-loss
' legs sent, condition exit sent, and finally CloseOut, which books profit into TotalPL and resets
' the token. All per-token state lives in hashtables keyed by token, and replies are matched to
' legs by local, broker or exchange order id in turn.
Imports GalneVex.Custom
Imports xCharts.mdlCommon
Imports TechStudies.mdlStruct
Imports TechStudies.mdlBusLogic
Imports ClassLibrary.mdlCommon
''' <summary>
''' Marked Serializable, so every field below, including the per-token hashtables of legs and
''' phases, is part of the serialized state.
''' </summary>
<Serializable()> _
Public Class clsAlgo

    ''' <summary>
    ''' Raised for each buy leg: a long entry, and the take-profit, stop-loss or condition exit of a
    ''' short. The packet carries StratID and Leg, so the handler can report back per leg.
    ''' </summary>
    Event PlaceBuyOrd(ByVal OrdPkt As TinyOrdPkt)
    ''' <summary>
    ''' Raised for each sell leg: a short entry, and each exit of a long.
    ''' </summary>
    Event PlaceSellOrd(ByVal OrdPkt As TinyOrdPkt)
    Event ModifyOrder(ByVal OrdPkt As TinyOrdPkt)
    ''' <summary>
    ''' Raised for a leg whose Status is Placed, or for a leg flagged CancelOnConf when its exchange
    ''' confirmation arrives; the cancel is later confirmed through OnExchConf.
    ''' </summary>
    Event CancelOrder(ByVal OrdPkt As TinyOrdPkt)
    ''' <summary>
    ''' Carries the running total of booked profit since construction, not the profit of the trade
    ''' just closed.
    ''' </summary>
    Event UpdatedPL(ByVal iAlgoID As Integer, ByVal sngPL As Single)
    ''' <summary>
    ''' Each message starts with an HH:mm:ss.ffff time and a bar separator.
    ''' </summary>
    Event WriteLog(ByVal iAlgoID As UShort, ByVal sLog As String)

    ''' <summary>
    ''' Condition lists by index, as CheckStrat reads them: 0 long entry, 1 long target, 2 long
    ''' stop-loss, 3 short entry, 4 short target, 5 short stop-loss. Each list mixes Algo items with
    ''' token values that MatchCond joins into one boolean expression.
    ''' </summary>
    Private m_aAlgo() As ArrayList
    Private m_AlgoToRun As AlgoToRun
    Private m_sAlgoName As String
    Private m_sGrpName As String
    ''' <summary>
    ''' Stamped on every order packet as StratID and sent with each log and P/L event.
    ''' </summary>
    Private m_iAlgoID As UShort
    ''' <summary>
    ''' Must be True for CheckStrat to act; it starts False, and StartStrat does not set it.
    ''' </summary>
    Private m_bActive As Boolean
    ''' <summary>
    ''' Set by StopStrat and cleared by StartStrat. While it is set, CheckStrat places nothing and
    ''' OnPlaceSuccess cancels each leg as its exchange confirmation arrives.
    ''' </summary>
    Private m_bStopStrat As Boolean
    ''' <summary>
    ''' Tokens this instance trades. CheckStrat ignores any other token, and StartStrat and
    ''' StopStrat walk this list. The constructor does not set it.
    ''' </summary>
    Private m_aTokens() As UInteger
    Private m_htPosn As Hashtable
    Private m_htInProcess As Hashtable
    Private m_htBkdPL As Hashtable
    Private m_htMTMPL As Hashtable
    ''' <summary>
    ''' Sum of the profit booked by every fully traded exit; neither StartStrat nor InitStratVars
    ''' resets it.
    ''' </summary>
    Private m_TotalPL As Single

    ''' <summary>
    ''' Current order packet per token for each leg: 1 entry, 2 take-profit, 3 stop-loss, 4 the
    ''' condition-driven exit placed by CheckStrat.
    ''' </summary>
    Private m_Leg1, m_Leg2, m_Leg3, m_Leg4 As Hashtable
    Private m_OldLeg1, m_OldLeg2, m_OldLeg3, m_OldLeg4 As Hashtable
    'private phase=-1->Ready for Trade,1->Phase1(Entry),2->Phase2(TP/SL Placement)3->Phase(Wait for TP SL),4->TP/SL Trigger,5->Exit
    Private m_Phase As Hashtable

    Public Property AlgoName() As String
        Get
            Return m_sAlgoName
        End Get
        Set(ByVal Value As String)
            m_sAlgoName = Value
        End Set
    End Property

    Public Property GrpName() As String
        Get
            Return m_sGrpName
        End Get
        Set(ByVal Value As String)
            m_sGrpName = Value
        End Set
    End Property


    Public Property AlgoToRun() As AlgoToRun
        Get
            Return m_AlgoToRun
        End Get
        Set(ByVal Value As AlgoToRun)
            m_AlgoToRun = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores and returns the caller's array itself, so changes made through either reference are
    ''' shared.
    ''' </summary>
    Public Property AlgoDefn() As ArrayList()
        Get
            Return m_aAlgo
        End Get
        Set(ByVal Value As ArrayList())
            m_aAlgo = Value
        End Set
    End Property


    Public Property AlgoID() As UShort
        Get
            Return m_iAlgoID
        End Get
        Set(ByVal Value As UShort)
            m_iAlgoID = Value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Return m_bActive
        End Get
        Set(ByVal Value As Boolean)
            m_bActive = Value
        End Set
    End Property

    Public ReadOnly Property Paused() As Boolean
        Get
            Return Not m_bActive
        End Get
    End Property

    Public ReadOnly Property StratStopped() As Boolean
        Get
            Return m_bStopStrat
        End Get
    End Property

    Public Property Tokens() As UInteger()
        Get
            Return m_aTokens
        End Get
        Set(ByVal Value() As UInteger)
            m_aTokens = Value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so indexing an instance by token reads it. The getter yields 0 for a token
    ''' never stored, and the setter adds the key on first write, so reads never create entries.
    ''' </summary>
    Default Public Property Posn(ByVal iToken As UInteger) As Integer
        Get
            If m_htPosn.ContainsKey(iToken) = True Then
                Return CType(m_htPosn(iToken), Integer)
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            If m_htPosn.ContainsKey(iToken) = True Then
                m_htPosn(iToken) = Value
            Else
                m_htPosn.Add(iToken, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same read-default and add-on-first-write pattern; an unknown token reads as not in process.
    ''' </summary>
    Public Property InProcess(ByVal iToken As UInteger) As Boolean
        Get
            If m_htInProcess.ContainsKey(iToken) = True Then
                Return CType(m_htInProcess(iToken), Boolean)
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If m_htInProcess.ContainsKey(iToken) = True Then
                m_htInProcess(iToken) = Value
            Else
                m_htInProcess.Add(iToken, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unknown tokens read as 0, here and in MTMPL.
    ''' </summary>
    Public Property BkdPL(ByVal iToken As UInteger) As Single
        Get
            If m_htBkdPL.ContainsKey(iToken) = True Then
                Return CType(m_htBkdPL(iToken), Single)
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Single)
            If m_htBkdPL.ContainsKey(iToken) = True Then
                m_htBkdPL(iToken) = Value
            Else
                m_htBkdPL.Add(iToken, Value)
            End If
        End Set
    End Property


    Public Property MTMPL(ByVal iToken As UInteger) As Single
        Get
            If m_htMTMPL.ContainsKey(iToken) = True Then
                Return CType(m_htMTMPL(iToken), Single)
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Single)
            If m_htMTMPL.ContainsKey(iToken) = True Then
                m_htMTMPL(iToken) = Value
            Else
                m_htMTMPL.Add(iToken, Value)
            End If
        End Set
    End Property

    Public ReadOnly Property TotalPL() As Single
        Get
            Return m_TotalPL
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for a token with no stored packet; StartStrat stores blank packets for every
    ''' token in m_aTokens.
    ''' </summary>
    Public Property Leg1(ByVal iToken As UInteger) As TinyOrdPkt
        Get
            If m_Leg1.ContainsKey(iToken) = True Then
                Return CType(m_Leg1(iToken), TinyOrdPkt)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As TinyOrdPkt)
            If m_Leg1.ContainsKey(iToken) = True Then
                m_Leg1(iToken) = Value
            Else
                m_Leg1.Add(iToken, Value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Take-profit leg, looked up the same way as Leg1.
    ''' </summary>
    Public Property Leg2(ByVal iToken As UInteger) As TinyOrdPkt
        Get
            If m_Leg2.ContainsKey(iToken) = True Then
                Return CType(m_Leg2(iToken), TinyOrdPkt)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As TinyOrdPkt)
            If m_Leg2.ContainsKey(iToken) = True Then
                m_Leg2(iToken) = Value
            Else
                m_Leg2.Add(iToken, Value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stop-loss leg, looked up the same way as Leg1.
    ''' </summary>
    Public Property Leg3(ByVal iToken As UInteger) As TinyOrdPkt
        Get
            If m_Leg3.ContainsKey(iToken) = True Then
                Return CType(m_Leg3(iToken), TinyOrdPkt)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As TinyOrdPkt)
            If m_Leg3.ContainsKey(iToken) = True Then
                m_Leg3(iToken) = Value
            Else
                m_Leg3.Add(iToken, Value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Condition exit leg, looked up the same way as Leg1.
    ''' </summary>
    Public Property Leg4(ByVal iToken As UInteger) As TinyOrdPkt
        Get
            If m_Leg4.ContainsKey(iToken) = True Then
                Return CType(m_Leg4(iToken), TinyOrdPkt)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As TinyOrdPkt)
            If m_Leg4.ContainsKey(iToken) = True Then
                m_Leg4(iToken) = Value
            Else
                m_Leg4.Add(iToken, Value)
            End If
        End Set
    End Property


    Public Property OldLeg1(ByVal iToken As UInteger) As TinyOrdPkt
        Get
            If m_OldLeg1.ContainsKey(iToken) = True Then
                Return CType(m_OldLeg1(iToken), TinyOrdPkt)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As TinyOrdPkt)
            If m_OldLeg1.ContainsKey(iToken) = True Then
                m_OldLeg1(iToken) = Value
            Else
                m_OldLeg1.Add(iToken, Value)
            End If
        End Set
    End Property
    Public Property OldLeg2(ByVal iToken As UInteger) As TinyOrdPkt
        Get
            If m_OldLeg2.ContainsKey(iToken) = True Then
                Return CType(m_OldLeg2(iToken), TinyOrdPkt)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As TinyOrdPkt)
            If m_OldLeg2.ContainsKey(iToken) = True Then
                m_OldLeg2(iToken) = Value
            Else
                m_OldLeg2.Add(iToken, Value)
            End If
        End Set
    End Property
    Public Property OldLeg3(ByVal iToken As UInteger) As TinyOrdPkt
        Get
            If m_OldLeg3.ContainsKey(iToken) = True Then
                Return CType(m_OldLeg3(iToken), TinyOrdPkt)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As TinyOrdPkt)
            If m_OldLeg3.ContainsKey(iToken) = True Then
                m_OldLeg3(iToken) = Value
            Else
                m_OldLeg3.Add(iToken, Value)
            End If
        End Set
    End Property
    Public Property OldLeg4(ByVal iToken As UInteger) As TinyOrdPkt
        Get
            If m_OldLeg4.ContainsKey(iToken) = True Then
                Return CType(m_OldLeg4(iToken), TinyOrdPkt)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As TinyOrdPkt)
            If m_OldLeg4.ContainsKey(iToken) = True Then
                m_OldLeg4(iToken) = Value
            Else
                m_OldLeg4.Add(iToken, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A missing token reads as -1, which the field comment marks as ready for trade. The setter
    ''' adds the key on first use.
    ''' </summary>
    Public Property Phase(ByVal iToken As UInteger) As Integer
        Get
            If m_Phase.ContainsKey(iToken) = True Then
                Return CType(m_Phase(iToken), Integer)
            End If
            Return -1
        End Get
        Set(ByVal Value As Integer)
            If m_Phase.ContainsKey(iToken) Then
                m_Phase(iToken) = Value
            Else
                m_Phase.Add(iToken, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only creates the per-token tables. Tokens, Active and the stop flag keep their defaults, so
    ''' CheckStrat does nothing until Active is True and Tokens is assigned, and the leg properties
    ''' return Nothing until StartStrat runs.
    ''' </summary>
    Public Sub New(ByVal stAlgoToRun As AlgoToRun, ByVal aAlgo() As ArrayList, ByVal iAlgoID As UShort)
        Try
            m_AlgoToRun = stAlgoToRun
            m_aAlgo = aAlgo
            m_iAlgoID = iAlgoID
            m_Leg1 = New Hashtable
            m_Leg2 = New Hashtable
            m_Leg3 = New Hashtable
            m_Leg4 = New Hashtable
            m_OldLeg1 = New Hashtable
            m_OldLeg2 = New Hashtable
            m_OldLeg3 = New Hashtable
            m_OldLeg4 = New Hashtable
            m_htPosn = New Hashtable
            m_htInProcess = New Hashtable
            m_htBkdPL = New Hashtable
            m_htMTMPL = New Hashtable
            m_Phase = New Hashtable
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Called with the full tick history of one token on each update. It groups the ticks into
    ''' candles and acts only when a new candle has just begun. It then either looks for an entry,
    ''' when the phase is ready or ended, or, in Phase3, checks the target and stop-loss conditions
    ''' to place a leg-4 exit. In other phases it waits for order replies.
    ''' </summary>
    Public Sub CheckStrat(ByVal iToken As UInteger, ByVal Ticks1() As TickData, ByVal stPP As PivotWatchDet)
        Dim Ticks() As TickData
        Dim iIndx As Integer
        Try
            ' A paused (Active False) or stopped strategy leaves all state untouched.
            If m_bActive = True AndAlso m_bStopStrat = False Then
            Else
                Exit Sub
            End If

            ' Tokens not in m_aTokens are ignored. If m_aTokens was never assigned, IndexOf throws
            ' into the Catch.
            If Array.IndexOf(m_aTokens, iToken) >= 0 Then
                ' With Interval 0 the raw ticks are used as they are.
                Ticks = GroupTicksByInterval(Ticks1, m_AlgoToRun.Interval)
                iIndx = Ticks.Length - 1
                'Chk last candle formed. If forming candle do not process
                If Ticks(iIndx).StartDataPt = Ticks(iIndx).EndDataPt Then
                    If m_AlgoToRun.Interval > 0 Then
                        ' Drops the one-tick candle that is still forming, so conditions and
                        ' prices see only finished candles, and stTick below is the candle that
                        ' just closed.
                        ReDim Preserve Ticks(Ticks.Length - 2)
                    End If

                    Dim stTick As TickData
                    stTick = Ticks(Ticks.Length - 1)
                    ' Conditions read the closing price of the finished candle through stPP.
                    stPP.LastRate = stTick.Close
                    Dim iPosn As Integer
                    iPosn = Posn(iToken)
                    ' An entry is sought only when no trade is in progress for the token.
                    If Phase(iToken) = SignalPhase.Unknown OrElse Phase(iToken) = SignalPhase.PhaseEnds Then
                        ' The long entry is tested first. A short is considered only when the long
                        ' condition fails and InitiateShort is set.
                        If MatchCond(m_aAlgo(0), Ticks, stPP) Then
                            Dim stLeg1 As TinyOrdPkt
                            ' Quantity comes from GetQty and the limit from the entry price
                            ' settings, with the candle close passed as the current price.
                            ' Example: close 200, LimitDelta 0.5, limit on Close, not at market:
                            ' buy limit 201.
                            stLeg1 = GetOrdPkt(iToken, GetQty(stTick), GetPrice(stTick, "B"), eOrderType.Buy, m_AlgoToRun.IOC, stTick.Close)
                            If Not IsNothing(stLeg1) Then
                                stLeg1.Leg = 1
                                ' Phase and Leg1 are stored before the event is raised. Handlers
                                ' run inside RaiseEvent, so a callback made during it, such as
                                ' UpdLocalOrderID reading Leg1, finds them already set.
                                Phase(iToken) = SignalPhase.Phase1
                                Leg1(iToken) = stLeg1
                                PlaceBuyOrder(stLeg1)
                            End If
                        ElseIf m_AlgoToRun.InitiateShort = True AndAlso MatchCond(m_aAlgo(3), Ticks, stPP) Then '3->Short Entry Cond
                            Dim stLeg1 As TinyOrdPkt
                            ' Mirror of the long entry with a sell limit below the price: close
                            ' 200 and delta 0.5 give 199.
                            stLeg1 = GetOrdPkt(iToken, GetQty(stTick), GetPrice(stTick, "S"), eOrderType.Sell, m_AlgoToRun.IOC, stTick.Close)
                            If Not IsNothing(stLeg1) Then
                                stLeg1.Leg = 1
                                Phase(iToken) = SignalPhase.Phase1
                                Leg1(iToken) = stLeg1
                                PlaceSellOrder(stLeg1)
                            End If
                        End If
                    ElseIf Phase(iToken) = SignalPhase.Phase3 Then
                        Dim stOpentrade, stNewLeg4 As TinyOrdPkt
                        stOpentrade = Leg1(iToken)
                        ' Leg1's side decides which pair of condition lists applies and which side
                        ' the exit takes.
                        If stOpentrade.OrdTyp = eOrderType.Buy Then 'Initiated Long,Do Short
                            '1->Target Cond in Long   2->Stoploss Cond in Long
                            If MatchCond(m_aAlgo(1), Ticks, stPP) = True Then
                                ' The exit is sized to the entry's traded quantity, not its
                                ' ordered quantity, and is priced from the take-profit settings.
                                ' It is never IOC.
                                stNewLeg4 = GetOrdPkt(iToken, Leg1(iToken).TrdQty, GetPrice(stTick, "S", "TP"), eOrderType.Sell, False, stTick.Close)
                                If Not IsNothing(stNewLeg4) Then
                                    stNewLeg4.Leg = 4
                                    ' Moving to Phase4 first keeps later candles from placing a
                                    ' second exit. The resting legs 2 and 3 are then cancelled,
                                    ' but only those whose status is Placed.
                                    Phase(iToken) = SignalPhase.Phase4
                                    Leg4(iToken) = stNewLeg4
                                    PlaceSellOrder(stNewLeg4)
                                    CancelLeg2Leg3(iToken)
                                End If
                            ElseIf MatchCond(m_aAlgo(2), Ticks, stPP) = True Then
                                ' Same as the target exit, but priced from the stop-loss settings.
                                stNewLeg4 = GetOrdPkt(iToken, Leg1(iToken).TrdQty, GetPrice(stTick, "S", "SL"), eOrderType.Sell, False, stTick.Close)
                                If Not IsNothing(stNewLeg4) Then
                                    stNewLeg4.Leg = 4
                                    Phase(iToken) = SignalPhase.Phase4
                                    Leg4(iToken) = stNewLeg4
                                    PlaceSellOrder(stNewLeg4)
                                    CancelLeg2Leg3(iToken)
                                End If
                            End If
                        Else 'Initiated Short, Do Long
                            '4->Target Cond in Short   5->Stoploss Cond in Short
                            If MatchCond(m_aAlgo(4), Ticks, stPP) = True Then
                                ' A short is closed with a buy, and the buy side puts the limit
                                ' above the reference price.
                                stNewLeg4 = GetOrdPkt(iToken, Leg1(iToken).TrdQty, GetPrice(stTick, "B", "TP"), eOrderType.Buy, False, stTick.Close)
                                If Not IsNothing(stNewLeg4) Then
                                    stNewLeg4.Leg = 4
                                    Phase(iToken) = SignalPhase.Phase4
                                    Leg4(iToken) = stNewLeg4
                                    PlaceBuyOrder(stNewLeg4)
                                    CancelLeg2Leg3(iToken)
                                End If
                            ElseIf MatchCond(m_aAlgo(5), Ticks, stPP) = True Then
                                stNewLeg4 = GetOrdPkt(iToken, Leg1(iToken).TrdQty, GetPrice(stTick, "B", "SL"), eOrderType.Buy, False, stTick.Close)
                                If Not IsNothing(stNewLeg4) Then
                                    stNewLeg4.Leg = 4
                                    Phase(iToken) = SignalPhase.Phase4
                                    Leg4(iToken) = stNewLeg4
                                    PlaceBuyOrder(stNewLeg4)
                                    CancelLeg2Leg3(iToken)
                                End If
                            End If
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Merges ticks into candles of at least iInterval seconds. A group starts at the first tick
    ''' lying iInterval or more seconds after the start of the previous group, so groups are not
    ''' aligned to clock boundaries. Example with 60: ticks at 33300, 33330 and 33365 seconds form
    ''' [33300, 33330] and [33365]. StartDataPt and EndDataPt keep the source indices each group
    ''' covers.
    ''' </summary>
    Private Function GroupTicksByInterval(ByVal Ticks() As TickData, ByVal iInterval As Integer) As TickData()
        Dim stRet(), stTick, stTmp As TickData
        Dim sngHigh(), sngLow() As Single
        Dim iIndx, iStart As Integer
        Dim dt As Date
        Dim iTimePass, ilast As Integer
        Dim iSpan As TimeSpan

        ReDim stRet(-1)
        ReDim sngHigh(-1)
        ReDim sngLow(-1)
        Try
            ' Exit Function returns the function's implicit result, which is Nothing at this
            ' point, not the empty stRet.
            If Ticks.Length = 0 Then
                Exit Function
            End If

            If iInterval = 0 Then Return Ticks

            ' iStart is the index of the group being built. ilast, the second mark at which that
            ' group began, starts at 0.
            iStart = -1
            dt = Ticks(0).dt
            For iIndx = 0 To Ticks.Length - 1
                ' Seconds since midnight of the first tick's day. Ticks on later days keep
                ' counting upward, so a new day still opens new groups.
                iSpan = (Ticks(iIndx).dt.Subtract(dt.Date))
                iTimePass = Math.Floor(iSpan.TotalSeconds)
                If iTimePass - ilast >= iInterval Then
                    ' Before a new group opens, the one just finished, from the third group on,
                    ' takes its tracked high only when that exceeds the previous group's tracked
                    ' high, and its tracked low only when that undercuts the previous tracked low.
                    ' Otherwise it keeps the range built from closes. The last group never gets
                    ' this adjustment.
                    If iStart > 1 Then
                        If sngHigh(iStart) > sngHigh(iStart - 1) Then
                            stRet(iStart).High = sngHigh(iStart)
                        End If
                        If sngLow(iStart) < sngLow(iStart - 1) Then
                            stRet(iStart).Low = sngLow(iStart)
                        End If
                    End If

                    ilast = iTimePass
                    iStart += 1
                    ReDim Preserve stRet(iStart)
                    ReDim Preserve sngHigh(iStart)
                    ReDim Preserve sngLow(iStart)
                    ' Interval "0" marks raw ticks: the candle's open, high and low start at the
                    ' close, while sngHigh and sngLow keep the tick's own high and low.
                    If Ticks(iIndx).Interval = "0" Then
                        With stRet(iStart)
                            .dt = Ticks(iIndx).dt
                            .StartDataPt = iIndx
                            .EndDataPt = iIndx
                            .Open = Ticks(iIndx).Close   'B'Cos Only Close Price w'l be available after grouping
                            .Close = Ticks(iIndx).Close
                            .High = Ticks(iIndx).Close 'High 
                            .Low = Ticks(iIndx).Close 'Low
                            sngHigh(iStart) = Ticks(iIndx).High
                            sngLow(iStart) = Ticks(iIndx).Low
                            .Vol = Ticks(iIndx).Vol
                        End With

                    Else
                        ' Ticks that are already candles are copied as they are.
                        With stRet(iStart)
                            .dt = Ticks(iIndx).dt
                            .StartDataPt = iIndx
                            .EndDataPt = iIndx
                            .Open = Ticks(iIndx).Open
                            .Close = Ticks(iIndx).Close
                            .High = Ticks(iIndx).High 'High
                            .Low = Ticks(iIndx).Low 'Low
                            sngHigh(iStart) = Ticks(iIndx).High
                            sngLow(iStart) = Ticks(iIndx).Low
                            .Vol = Ticks(iIndx).Vol
                        End With

                    End If

                Else
                    ' Later ticks in the same group extend it. dt and EndDataPt move to this tick,
                    ' the range widens with each close, zero highs and lows are left out of the
                    ' tracked values, and volume adds up.
                    stRet(iStart).dt = Ticks(iIndx).dt
                    stRet(iStart).EndDataPt = iIndx
                    stRet(iStart).High = Math.Max(stRet(iStart).High, Ticks(iIndx).Close)
                    stRet(iStart).Low = Math.Min(stRet(iStart).Low, Ticks(iIndx).Close)
                    If Ticks(iIndx).High <> 0 Then sngHigh(iStart) = Math.Max(sngHigh(iStart), Ticks(iIndx).High)
                    If Ticks(iIndx).Low <> 0 Then sngLow(iStart) = Math.Min(sngLow(iStart), Ticks(iIndx).Low)
                    stRet(iStart).Close = Ticks(iIndx).Close
                    stRet(iStart).Vol += Ticks(iIndx).Vol

                End If
            Next

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try

        ' Also reached after an exception, returning the groups built so far.
        Return stRet
    End Function
    ''' <summary>
    ''' Builds a text expression from the TRUE/FALSE result of each AlgoDefn and the paren/AND/OR
    ''' tokens, e.g. " TRUE  AND ( FALSE  OR  TRUE )", and hands it to clsBooleanEval. Each Algo of al
    ''' is so reduced to TRUE or FALSE, and these are joined by the tokens between them in al.
    ''' Returns False for Nothing, an empty list or an exception.
    ''' </summary>
    Private Function MatchCond(ByVal al As ArrayList, ByVal Ticks() As TickData, ByVal stPP As PivotWatchDet) As Boolean
        Dim iIndx As Integer
        Dim strVal, strCond As String
        Dim obool As clsBooleanEval
        Dim algoToChk As Algo
        Try
            If al Is Nothing Then
                Return False
            End If
            strCond = String.Empty
            For Each oItem As Object In al
                If Not TypeOf oItem Is Algo Then
                    strCond &= TokenText(oItem)
                    Continue For
                End If
                algoToChk = CType(oItem, Algo)
                ' Each Algo's indicator is recomputed over the current candles before its checks.
                ' For a moving-average crossover Ind1 is recomputed too, so ChkSignal can compare
                ' the two.
                If algoToChk.Ind.Study <> eStudies.Unknown Then
                    algoToChk.Ind = CalcStudy(Ticks, algoToChk.Ind)
                End If
                If algoToChk.IndChkType = eIndChkType.MovingAverageCrossover Then
                    algoToChk.Ind1 = CalcStudy(Ticks, algoToChk.Ind1)
                End If
                strVal = String.Empty
                For iIndx = 0 To algoToChk.al.Count - 1
                    If TypeOf (algoToChk.al(iIndx)) Is AlgoDefn Then
                        ' Breakout checks test against the pivot details in stPP instead of an
                        ' indicator.
                        If algoToChk.IndChkType = eIndChkType.BreakOut Then
                            If ChkBrkOut(CType(algoToChk.al(iIndx), AlgoDefn), Ticks, stPP) = True Then
                                strVal &= " TRUE "
                            Else
                                strVal &= " FALSE "
                            End If
                        Else
                            If ChkSignal(CType(algoToChk.al(iIndx), AlgoDefn), Ticks, algoToChk.Ind, algoToChk.Ind1) = True Then
                                strVal &= " TRUE "
                            Else
                                strVal &= " FALSE "
                            End If
                        End If
                    Else
                        strVal &= TokenText(algoToChk.al(iIndx))
                    End If
                Next
                ' Each Algo's own list is first reduced to a single TRUE or FALSE, so the outer
                ' tokens group whole Algos.
                obool = New clsBooleanEval()
                strCond &= If(obool.Eval(strVal), " TRUE ", " FALSE ")
            Next
            obool = New clsBooleanEval()
            Return obool.Eval(strCond)

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Token kinds other than the five below add nothing to the expression.
    ''' </summary>
    Private Function TokenText(ByVal oToken As Object) As String
        ' oToken must convert to eTokenType. Otherwise the cast throws, and MatchCond's Catch
        ' turns the whole check into False.
        Select Case CType(oToken, eTokenType)
            Case eTokenType.OpenParen
                Return "("
            Case eTokenType.CloseParen
                Return ")"
            Case eTokenType.AND
                Return " AND "
            Case eTokenType.OR
                Return " OR "
            Case eTokenType.operator_not
                Return " NOT "
        End Select
        Return String.Empty
    End Function
    ''' <summary>
    ''' Sizes an entry from MaxValue, an order value, and MaxQty, using the candle close. Example:
    ''' MaxValue 10000 at close 245 gives CInt(40.8) = 41, since CInt rounds rather than truncates;
    ''' with MaxQty 30 also set, the smaller value, 30, is used. Returns 0 when neither setting is
    ''' positive, and the default 0 after an exception.
    ''' </summary>
    Private Function GetQty(ByVal Tick As TickData) As Integer
        Dim iQty As Integer

        Try
            If m_AlgoToRun.MaxValue > 0 AndAlso m_AlgoToRun.MaxQty > 0 Then
                iQty = Math.Min(CInt(m_AlgoToRun.MaxValue / Tick.Close), m_AlgoToRun.MaxQty)
            ElseIf m_AlgoToRun.MaxValue > 0 Then
                iQty = CInt(m_AlgoToRun.MaxValue / Tick.Close)
            ElseIf m_AlgoToRun.MaxQty > 0 Then
                iQty = m_AlgoToRun.MaxQty
            Else
                iQty = 0
            End If
            Return iQty

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Limit price for a leg placed from a candle. sTPSL picks the entry, take-profit or stop-loss
    ''' settings, the delta is read as a percent, and sells apply it below the base price. Example:
    ''' High 150, delta 2, sell: 150 × (1 - 0.02) = 147. At market, or when the price type matches
    ''' none of the three, no Return runs and the result is 0.
    ''' </summary>
    Private Function GetPrice(ByVal Tick As TickData, ByVal BS As String, Optional ByVal sTPSL As String = "") As Single
        Dim bAtMkt As Boolean
        ' -1 matches none of the price types, so an unrecognised sTPSL leaves the price at 0.
        Dim eLPType As eHLC = -1
        Dim sngLmtDtla As Single = 0
        Try
            If sTPSL = String.Empty Then
                bAtMkt = m_AlgoToRun.atMkt
                eLPType = m_AlgoToRun.LimitPriceType
                sngLmtDtla = m_AlgoToRun.LimitDelta

            ElseIf sTPSL = "TP" Then
                bAtMkt = m_AlgoToRun.TPatMkt
                eLPType = m_AlgoToRun.TPLmtPriceType
                sngLmtDtla = m_AlgoToRun.TPLmtDelta

            ElseIf sTPSL = "SL" Then
                bAtMkt = m_AlgoToRun.SLatMkt
                eLPType = m_AlgoToRun.SLLmtPriceType
                sngLmtDtla = m_AlgoToRun.SLLmtDelta
            End If

            sngLmtDtla = sngLmtDtla / 100

            If BS = "S" Then
                sngLmtDtla = sngLmtDtla * -1
            End If
            If bAtMkt = False Then
                If eLPType = eHLC.Close Then
                    Return (Tick.Close * (1 + sngLmtDtla))
                End If
                If eLPType = eHLC.High Then
                    Return (Tick.High * (1 + sngLmtDtla))
                End If
                If eLPType = eHLC.Low Then
                    Return (Tick.Low * (1 + sngLmtDtla))
                End If
            End If

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Take-profit and stop-loss limits from the entry's average traded price, called with the side
    ''' of the exit. A percentage setting wins over the absolute one and is used as a fraction as
    ''' given, not divided by 100. Example: entry ATP 100, exit side S: TkProfPerc 0.02 gives 102
    ''' and SLPerc 0.01 gives 99; TkProf 5 with no percentage gives 105. Returns 0 when sTPSL is
    ''' empty or neither setting is positive.
    ''' </summary>
    Private Function GetPrice(ByVal sngTrdPrice As Single, ByVal BS As String, Optional ByVal sTPSL As String = "") As Single
        Try
            If sTPSL = String.Empty Then
                Return 0
            End If

            If sTPSL = "TP" Then
                If m_AlgoToRun.TkProfPerc > 0 Then
                    If BS = "B" Then
                        Return sngTrdPrice * (1 - m_AlgoToRun.TkProfPerc)
                    Else
                        Return sngTrdPrice * (1 + m_AlgoToRun.TkProfPerc)
                    End If
                ElseIf m_AlgoToRun.TkProf > 0 Then
                    If BS = "B" Then
                        Return sngTrdPrice - m_AlgoToRun.TkProf
                    Else
                        Return sngTrdPrice + m_AlgoToRun.TkProf
                    End If
                End If
            ElseIf sTPSL = "SL" Then
                If m_AlgoToRun.SLPerc > 0 Then
                    If BS = "B" Then
                        Return sngTrdPrice * (1 + m_AlgoToRun.SLPerc)
                    Else
                        Return sngTrdPrice * (1 - m_AlgoToRun.SLPerc)
                    End If
                ElseIf m_AlgoToRun.StopLoss > 0 Then
                    If BS = "B" Then
                        Return sngTrdPrice + m_AlgoToRun.StopLoss
                    Else
                        Return sngTrdPrice - m_AlgoToRun.StopLoss
                    End If
                End If
            End If
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try

    End Function
    ''' <summary>
    ''' Builds a fresh packet whose trade quantity, average price and status are left at the type's
    ''' defaults; callers set Leg afterwards. Returns Nothing if building fails.
    ''' </summary>
    Private Function GetOrdPkt(ByVal iToken As UInteger, ByVal iQty As Integer, ByVal sngLimitPrice As Single, ByVal BS As eOrderType, ByVal bIOC As Boolean, ByVal sngCurrPrice As Single) As TinyOrdPkt
        Dim stOrder As TinyOrdPkt
        Try
            stOrder = New TinyOrdPkt
            stOrder.StratID = m_iAlgoID
            stOrder.Token = iToken
            stOrder.OrdQty = iQty
            stOrder.LimitPrice = sngLimitPrice
            stOrder.IOC = bIOC
            stOrder.CurrPrice = sngCurrPrice
            stOrder.OrdTyp = BS
            GetOrdPkt = stOrder

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
            GetOrdPkt = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Handlers run synchronously inside RaiseEvent. An exception thrown by one is logged here, so
    ''' state the caller changed before the call stays in place.
    ''' </summary>
    Private Sub PlaceBuyOrder(ByVal OrdPkt As TinyOrdPkt)
        Try
            RaiseEvent PlaceBuyOrd(OrdPkt)
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub PlaceSellOrder(ByVal OrdPkt As TinyOrdPkt)
        Try
            RaiseEvent PlaceSellOrd(OrdPkt)
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Records the local id the order layer gave a leg; OnPlaceSuccess and OnPlaceReject later use
    ''' it to find the leg from RMS replies. Leg numbers outside 1 to 4 are ignored.
    ''' </summary>
    Public Sub UpdLocalOrderID(ByVal iToken As UInteger, ByVal iLeg As Integer, ByVal iLOI As Integer)
        Dim stLeg As TinyOrdPkt
        Try

            If iLeg = 1 Then ' Leg 1
                stLeg = Leg1(iToken)
                stLeg.LocalOrdID = iLOI
                Leg1(iToken) = stLeg
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg1 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 2 Then
                stLeg = Leg2(iToken)
                stLeg.LocalOrdID = iLOI
                Leg2(iToken) = stLeg
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg2 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 3 Then
                stLeg = Leg3(iToken)
                stLeg.LocalOrdID = iLOI
                Leg3(iToken) = stLeg
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg3 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 4 Then
                stLeg = Leg4(iToken)
                stLeg.LocalOrdID = iLOI
                Leg4(iToken) = stLeg
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg4 LocalOrderID updated to " & iLOI)
            End If

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the leg by local id, testing legs 1 to 4 in order and acting on the first match, and
    ''' marks it Rejected. The phase is not changed here.
    ''' </summary>
    Public Sub OnPlaceReject(ByVal iToken As UInteger, ByVal LocalOrdID As Integer)
        Dim stOrderPhase1, stOrderPhase2, stOrderPhase3, stOrderPhase4 As TinyOrdPkt
        Try
            If Leg1(iToken).LocalOrdID = LocalOrdID Then
                stOrderPhase1 = Leg1(iToken)
                stOrderPhase1.Status = eOrdState.Rejected
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Rejected. LOI is " & stOrderPhase1.LocalOrdID & ", BOI is " & stOrderPhase1.BrokerOrdID)
                Leg1(iToken) = stOrderPhase1
            ElseIf Leg2(iToken).LocalOrdID = LocalOrdID Then
                stOrderPhase2 = Leg2(iToken)
                stOrderPhase2.Status = eOrdState.Rejected
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Rejected. LOI is " & stOrderPhase2.LocalOrdID & ", BOI is " & stOrderPhase2.BrokerOrdID)
                Leg2(iToken) = stOrderPhase2
            ElseIf Leg3(iToken).LocalOrdID = LocalOrdID Then
                stOrderPhase3 = Leg3(iToken)
                stOrderPhase3.Status = eOrdState.Rejected
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg3 Order Rejected. LOI is " & stOrderPhase3.LocalOrdID & ", BOI is " & stOrderPhase3.BrokerOrdID)
                Leg3(iToken) = stOrderPhase3
            ElseIf Leg4(iToken).LocalOrdID = LocalOrdID Then
                stOrderPhase4 = Leg4(iToken)
                stOrderPhase4.Status = eOrdState.Rejected
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg4 Order Rejected. LOI is " & stOrderPhase4.LocalOrdID & ", BOI is " & stOrderPhase4.BrokerOrdID)
                Leg4(iToken) = stOrderPhase4
            End If
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles two kinds of reply, told apart by LocalOrdID. A real local id comes from an RMS pass
    ''' and attaches the broker id to the matching leg. -1 comes from an exchange confirmation: the
    ''' leg is found by broker id and marked Placed with its exchange id and time. The phase then
    ''' moves on, unless the strategy is stopping or the leg is flagged CancelOnConf, in which case
    ''' the leg is cancelled at once.
    ''' </summary>
    Public Sub OnPlaceSuccess(ByVal iToken As UInteger, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Dim stOrderPhase1, stOrderPhase2, stOrderPhase3, stOrderPhase4 As TinyOrdPkt
        Dim stOldOrderPhase1, stOldOrderPhase2, stOldOrderPhase3, stOldOrderPhase4 As TinyOrdPkt
        Try
            If LocalOrdID <> -1 Then
                stOldOrderPhase1 = Leg1(iToken)
                If stOldOrderPhase1.LocalOrdID = LocalOrdID Then
                    stOrderPhase1 = Leg1(iToken)
                    stOrderPhase1.BrokerOrdID = BrokerOrdID

                    Leg1(iToken) = stOrderPhase1
                    RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg1 BrokerOrdID updated to " & BrokerOrdID)
                Else
                    stOldOrderPhase2 = Leg2(iToken)
                    If stOldOrderPhase2.LocalOrdID = LocalOrdID Then
                        stOrderPhase2 = Leg2(iToken)
                        stOrderPhase2.BrokerOrdID = BrokerOrdID

                        Leg2(iToken) = stOrderPhase2
                        RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg2 BrokerOrdID updated to " & BrokerOrdID)
                    Else
                        stOldOrderPhase3 = Leg3(iToken)
                        If stOldOrderPhase3.LocalOrdID = LocalOrdID Then
                            stOrderPhase3 = Leg3(iToken)
                            stOrderPhase3.BrokerOrdID = BrokerOrdID

                            Leg3(iToken) = stOrderPhase3
                            RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg3 BrokerOrdID updated to " & BrokerOrdID)
                        Else
                            stOldOrderPhase4 = Leg4(iToken)
                            If stOldOrderPhase4.LocalOrdID = LocalOrdID Then
                                stOrderPhase4 = Leg4(iToken)
                                stOrderPhase4.BrokerOrdID = BrokerOrdID

                                Leg4(iToken) = stOrderPhase4
                                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg4 BrokerOrdID updated to " & BrokerOrdID)
                            End If
                        End If
                    End If
                End If
            Else
                ' The exchange ids stored in this branch are what OnTrade and OnCancelSuccess
                ' later match fills and cancels against.
                If Leg1(iToken).BrokerOrdID = BrokerOrdID Then
                    stOrderPhase1 = Leg1(iToken)
                    stOrderPhase1.Status = eOrdState.Placed
                    stOrderPhase1.ExchOrdID = sExchOrdID
                    stOrderPhase1.ExchTime = ExchTime
                    RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Placed. BOI is " & stOrderPhase1.BrokerOrdID & ", EOI is " & stOrderPhase1.ExchOrdID)
                    Leg1(iToken) = stOrderPhase1

                    ' An entry confirmed after StopStrat, or flagged while in Phase1, is cancelled
                    ' instead of moving to Phase2. OnTrade counts entry fills only in Phase2.
                    If m_bStopStrat = True OrElse stOrderPhase1.CancelOnConf = True Then
                        RaiseEvent CancelOrder(stOrderPhase1)
                    Else
                        ' Phase2: the entry rests on the exchange, and fills for the token now add
                        ' up on Leg1.
                        Phase(iToken) = SignalPhase.Phase2
                    End If
                ElseIf Leg2(iToken).BrokerOrdID = BrokerOrdID Then
                    stOrderPhase2 = Leg2(iToken)
                    stOrderPhase2.Status = eOrdState.Placed
                    stOrderPhase2.ExchOrdID = sExchOrdID
                    stOrderPhase2.ExchTime = ExchTime
                    RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Placed. BOI is " & stOrderPhase2.BrokerOrdID & ", EOI is " & stOrderPhase2.ExchOrdID)
                    Leg2(iToken) = stOrderPhase2
                    If m_bStopStrat = True OrElse stOrderPhase2.CancelOnConf = True Then
                        RaiseEvent CancelOrder(stOrderPhase2)
                    End If
                ElseIf Leg3(iToken).BrokerOrdID = BrokerOrdID Then
                    stOrderPhase3 = Leg3(iToken)
                    stOrderPhase3.Status = eOrdState.Placed
                    stOrderPhase3.ExchOrdID = sExchOrdID
                    stOrderPhase3.ExchTime = ExchTime
                    RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg3 Order Placed. BOI is " & stOrderPhase3.BrokerOrdID & ", EOI is " & stOrderPhase3.ExchOrdID)
                    Leg3(iToken) = stOrderPhase3
                    If m_bStopStrat = True OrElse stOrderPhase3.CancelOnConf = True Then
                        RaiseEvent CancelOrder(stOrderPhase3)
                    End If
                ElseIf Leg4(iToken).BrokerOrdID = BrokerOrdID Then
                    stOrderPhase4 = Leg4(iToken)
                    stOrderPhase4.Status = eOrdState.Placed
                    stOrderPhase4.ExchOrdID = sExchOrdID
                    stOrderPhase4.ExchTime = ExchTime
                    RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg4 Order Placed. BOI is " & stOrderPhase4.BrokerOrdID & ", EOI is " & stOrderPhase4.ExchOrdID)
                    Leg4(iToken) = stOrderPhase4
                    ' Phase5 is set whether or not the exit is then cancelled, so fills on leg 4
                    ' reach CloseOut either way.
                    Phase(iToken) = SignalPhase.Phase5
                    If m_bStopStrat = True OrElse stOrderPhase4.CancelOnConf = True Then
                        RaiseEvent CancelOrder(stOrderPhase4)
                    Else
                        Phase(iToken) = SignalPhase.Phase5
                    End If
                End If
            End If
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matches the cancelled order by exchange id against legs 1 to 3; leg 4 is not checked. The
    ''' matched leg is marked Closed only when at least one of the other two legs is not Closed; if
    ''' both are already Closed, it keeps its status. The phase is never changed here.
    ''' </summary>
    Public Sub OnCancelSuccess(ByVal iToken As UInteger, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Dim stOrderPhase1, stOrderPhase2, stOrderPhase3 As TinyOrdPkt
        Try
            stOrderPhase1 = Leg1(iToken)
            If stOrderPhase1.ExchOrdID = sExchOrdID Then

                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg1 Cancel Order Success. BOI is " & Leg1(iToken).BrokerOrdID & ", EOI is " & Leg1(iToken).ExchOrdID)
                If Leg2(iToken).Status = eOrdState.Closed AndAlso Leg3(iToken).Status = eOrdState.Closed Then
                Else
                    stOrderPhase1.Status = eOrdState.Closed
                    Leg1(iToken) = stOrderPhase1
                End If
            Else
                stOrderPhase2 = Leg2(iToken)
                If stOrderPhase2.ExchOrdID = sExchOrdID Then

                    RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg2 Cancel Order Success. BOI is " & Leg2(iToken).BrokerOrdID & ", EOI is " & Leg2(iToken).ExchOrdID)
                    If Leg1(iToken).Status = eOrdState.Closed AndAlso Leg3(iToken).Status = eOrdState.Closed Then
                    Else
                        stOrderPhase2.Status = eOrdState.Closed
                        Leg2(iToken) = stOrderPhase2
                    End If
                Else
                    stOrderPhase3 = Leg3(iToken)
                    If stOrderPhase3.ExchOrdID = sExchOrdID Then

                        RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg3 Cancel Order Success. BOI is " & Leg3(iToken).BrokerOrdID & ", EOI is " & Leg3(iToken).ExchOrdID)
                        If Leg1(iToken).Status = eOrdState.Closed AndAlso Leg2(iToken).Status = eOrdState.Closed Then
                        Else
                            stOrderPhase3.Status = eOrdState.Closed
                            Leg3(iToken) = stOrderPhase3
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies one fill for the token, routed by phase. In Phase2 every fill counts toward Leg1
    ''' without its exchange id being checked. In Phase3 the fill is matched to leg 2 or leg 3 by
    ''' exchange id. In Phase5 it goes to leg 4. Fills in any other phase change nothing.
    ''' </summary>
    Public Sub OnTrade(ByVal iToken As UInteger, ByVal sExchOrdID As String, ByVal iTrdQty As Integer, sngTrdPrice As Single)
        Dim sNewBS As String
        Dim eNewBS As eOrderType
        Dim stNewOrd As TinyOrdPkt
        Dim stLeg2Ord As TinyOrdPkt
        Dim sngSLLimit As Single
        Try
            If Phase(iToken) = SignalPhase.Phase2 Then
                stNewOrd = Leg1(iToken)
                If iTrdQty > 0 Then
                    ' Running average traded price. Example: 40 traded at 100, then 10 at 105:
                    ' (4000 + 1050) / 50 = 101. A zero fill is kept out of the average.
                    stNewOrd.ATP = ((stNewOrd.ATP * stNewOrd.TrdQty) + (iTrdQty * sngTrdPrice)) / (stNewOrd.TrdQty + iTrdQty)
                End If
                stNewOrd.TrdQty += iTrdQty
                ' The exits are placed only once the entry is fully traded, on the opposite side
                ' and for the whole traded quantity.
                If stNewOrd.TrdQty >= stNewOrd.OrdQty Then
                    RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Fully Traded. Qty is " & stNewOrd.TrdQty & ", ATP is " & stNewOrd.ATP)
                    stNewOrd.Status = eOrdState.Closed
                    ' Phase3 is set before the exit events are raised, so a callback made during
                    ' them already sees the wait-for-exit phase.
                    Phase(iToken) = SignalPhase.Phase3
                    If stNewOrd.OrdTyp = eOrderType.Buy Then
                        sNewBS = "S"
                        eNewBS = eOrderType.Sell
                    Else
                        sNewBS = "B"
                        eNewBS = eOrderType.Buy
                    End If
                    ' Leg 2 is a limit order at the take-profit price, computed from the average
                    ' entry price.
                    If m_AlgoToRun.TPDefined = True Then
                        stLeg2Ord = GetOrdPkt(iToken, stNewOrd.TrdQty, GetPrice(stNewOrd.ATP, sNewBS, "TP"), eNewBS, False, sngTrdPrice)

                        If Not IsNothing(stLeg2Ord) Then
                            stLeg2Ord.Leg = 2
                            Leg2(iToken) = stLeg2Ord
                            If sNewBS = "B" Then
                                PlaceBuyOrder(stLeg2Ord)
                            Else
                                PlaceSellOrder(stLeg2Ord)
                            End If
                        End If
                    End If
                    If m_AlgoToRun.SLDefined = True Then
                        sngSLLimit = GetPrice(stNewOrd.ATP, sNewBS, "SL")
                        stLeg2Ord = GetOrdPkt(iToken, stNewOrd.TrdQty, sngSLLimit, eNewBS, False, sngTrdPrice)
                        If Not IsNothing(stLeg2Ord) Then
                            If sNewBS = "B" Then
                                ' The trigger sits one tick inside the stop limit, so the stop
                                ' fires before the limit is reached. Example: long at ATP 100 with
                                ' SLPerc 0.01 and a 0.05 tick gives a sell limit of 99 with a
                                ' trigger of 99.05. A short at 100 gets a buy limit of 101 with a
                                ' trigger of 100.95.
                                stLeg2Ord.TrigPrice = sngSLLimit - g_objScripMaster.GetTickSize(iToken)
                            Else
                                stLeg2Ord.TrigPrice = sngSLLimit + g_objScripMaster.GetTickSize(iToken)
                            End If
                            stLeg2Ord.Leg = 3
                            Leg3(iToken) = stLeg2Ord
                            If sNewBS = "B" Then
                                PlaceBuyOrder(stLeg2Ord)
                            Else
                                PlaceSellOrder(stLeg2Ord)
                            End If
                        End If
                    End If
                End If
                ' Leg1 is stored after the exits are raised, so during those events it still holds
                ' the packet from before this fill.
                Leg1(iToken) = stNewOrd
            ElseIf Phase(iToken) = SignalPhase.Phase3 Then
                stLeg2Ord = Leg2(iToken)
                If stLeg2Ord.ExchOrdID = sExchOrdID Then
                    ' A fill on one exit cancels the other if it is still Placed, even when the
                    ' fill is partial. The other leg is read before CloseOut, which clears both
                    ' legs once the exit is full; one not yet confirmed (the take-profit traded at
                    ' once) is kept to be cancelled on its confirmation.
                    stLeg2Ord = Leg3(iToken)
                    If stLeg2Ord.Status = eOrdState.Placed Then
                        RaiseEvent CancelOrder(Leg3(iToken))
                    End If
                    CloseOut(2, iToken, iTrdQty, sngTrdPrice)
                    If stLeg2Ord.Status <> eOrdState.Placed AndAlso stLeg2Ord.Status <> eOrdState.Closed AndAlso stLeg2Ord.Status <> eOrdState.Rejected Then stLeg2Ord.CancelOnConf = True : Leg3(iToken) = stLeg2Ord
                Else
                    ' Stop-loss fill: the same steps with the roles swapped, cancelling a Placed
                    ' take-profit and flagging an unconfirmed one.
                    stLeg2Ord = Leg3(iToken)
                    If stLeg2Ord.ExchOrdID = sExchOrdID Then
                        stLeg2Ord = Leg2(iToken)
                        If stLeg2Ord.Status = eOrdState.Placed Then
                            RaiseEvent CancelOrder(Leg2(iToken))
                        End If
                        CloseOut(3, iToken, iTrdQty, sngTrdPrice)
                        If stLeg2Ord.Status <> eOrdState.Placed AndAlso stLeg2Ord.Status <> eOrdState.Closed AndAlso stLeg2Ord.Status <> eOrdState.Rejected Then stLeg2Ord.CancelOnConf = True : Leg2(iToken) = stLeg2Ord
                    End If
                End If

            ElseIf Phase(iToken) = SignalPhase.Phase5 Then
                ' Leg-4 fills are not matched by exchange id.
                CloseOut(4, iToken, iTrdQty, sngTrdPrice)
            End If
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a fill to exit leg iLeg (2, 3 or 4). Once that leg's traded quantity reaches its
    ''' ordered quantity, it books the trade's profit and resets the token.
    ''' </summary>
    Private Sub CloseOut(ByVal iLeg As Integer, ByVal iToken As UInteger, ByVal iTrdQty As Integer, ByVal sngTrdPrice As Single)
        Dim stExitOrd As TinyOrdPkt
        Dim sngPL As Single
        Try
            stExitOrd = New TinyOrdPkt
            If iLeg = 2 Then
                stExitOrd = Leg2(iToken)
            ElseIf iLeg = 3 Then
                stExitOrd = Leg3(iToken)
            ElseIf iLeg = 4 Then
                stExitOrd = Leg4(iToken)
            End If
            If iTrdQty > 0 Then
                stExitOrd.ATP = ((stExitOrd.ATP * stExitOrd.TrdQty) + (iTrdQty * sngTrdPrice)) / (stExitOrd.TrdQty + iTrdQty)
            End If
            stExitOrd.TrdQty += iTrdQty
            If stExitOrd.TrdQty >= stExitOrd.OrdQty Then
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg" & iLeg & " Order Fully Traded. Qty is " & stExitOrd.TrdQty & ", ATP is " & stExitOrd.ATP)
                stExitOrd.Status = eOrdState.Closed
                ' Profit uses the entry's traded quantity and both average prices, negated for a
                ' short. Example: long 50 at 101 closed at 104 gives 150. Short 50 at 101 bought
                ' back at 98 gives 50 × (98 - 101) = -150, which is negated to 150.
                sngPL = Leg1(iToken).TrdQty * (stExitOrd.ATP - Leg1(iToken).ATP)
                If Leg1(iToken).OrdTyp = eOrderType.Sell Then
                    sngPL = -sngPL
                End If
                ' Leg1 is read for the profit above before InitStratVars replaces it with a blank
                ' packet.
                Call InitStratVars(iToken)
                m_TotalPL += sngPL
                RaiseEvent UpdatedPL(m_iAlgoID, m_TotalPL)
            End If
            ' Written back after the reset, so the closed exit packet takes the place of the fresh
            ' blank for its leg while the other legs stay blank.
            If iLeg = 2 Then
                Leg2(iToken) = stExitOrd
            ElseIf iLeg = 3 Then
                Leg3(iToken) = stExitOrd
            ElseIf iLeg = 4 Then
                Leg4(iToken) = stExitOrd
            End If
            ' A partial fill keeps the phase, so the rest of the exit's fills still come here.
            If stExitOrd.TrdQty >= stExitOrd.OrdQty Then Phase(iToken) = SignalPhase.Unknown
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Legs that are not yet confirmed, with any status other than Placed, get no cancel here and
    ''' are not flagged CancelOnConf.
    ''' </summary>
    Private Sub CancelLeg2Leg3(ByVal iToken As UInteger)
        Try
            If Leg2(iToken).Status = eOrdState.Placed Then
                RaiseEvent CancelOrder(Leg2(iToken))
            End If
            If Leg3(iToken).Status = eOrdState.Placed Then
                RaiseEvent CancelOrder(Leg3(iToken))
            End If
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only placement errors change state; modify and cancel errors are ignored.
    ''' </summary>
    Public Sub OnOrdErr(ByVal stOrdConf As OrderConf)
        Try
            If stOrdConf.ReqType = eRequestType.Place Then
                OnPlaceReject(stOrdConf.Token, stOrdConf.LocalOrderID)
            ElseIf stOrdConf.ReqType = eRequestType.Modify Then
            ElseIf stOrdConf.ReqType = eRequestType.Cancel Then
            End If
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' An RMS pass on a placement only attaches the broker id, through the non -1 path of
    ''' OnPlaceSuccess. The Placed status and the phase change wait for the exchange confirmation.
    ''' An RMS failure on a placement marks the leg Rejected.
    ''' </summary>
    Public Sub OnChkdByRMS(ByVal stOrd As OrderConf)
        Try

            If stOrd.Status = rmsStatus.Passed Then
                If stOrd.ReqType = eRequestType.Place Then
                    OnPlaceSuccess(stOrd.Token, stOrd.LocalOrderID, stOrd.BrokerOrderID, "", 0)
                ElseIf stOrd.ReqType = eRequestType.Modify Then
                End If
            Else
                If stOrd.ReqType = eRequestType.Place Then
                    OnPlaceReject(stOrd.Token, stOrd.LocalOrderID)
                ElseIf stOrd.ReqType = eRequestType.Modify Then
                ElseIf stOrd.ReqType = eRequestType.Cancel Then
                End If
            End If
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A good placement goes to OnPlaceSuccess with -1, which selects matching by broker id. Cancel
    ''' confirmations go to OnCancelSuccess. Modify replies are ignored.
    ''' </summary>
    Public Sub OnExchConf(ByVal stExchConf As ExchConf)
        Dim iTm As Integer
        Try
            iTm = stExchConf._ExchOrderTime
            If stExchConf.ReqType = eRequestType.Place Then
                If stExchConf.ErrCode = 0 Then
                    OnPlaceSuccess(stExchConf.Token, -1, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, iTm)
                Else
                    ' Only a token still in Phase1 is reset, so CheckStrat can look for a new
                    ' entry. The leg's own status is left unchanged, and a failed exit placement
                    ' leaves the phase as it is.
                    If Phase(stExchConf.Token) = SignalPhase.Phase1 Then
                        Phase(stExchConf.Token) = SignalPhase.Unknown
                    End If
                End If
            ElseIf stExchConf.ReqType = eRequestType.Modify Then
            ElseIf stExchConf.ReqType = eRequestType.Cancel Then
                OnCancelSuccess(stExchConf.Token, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, iTm)
            End If

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnSLTrigger(ByVal stConf As TradeConf)
        Dim iTemp As Integer
        Try

            iTemp = 0
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OnTradeConf(ByVal stTrdConf As TradeConf)
        Try
            ' The exchange order id is turned into a string the same way as in OnExchConf, so
            ' fills compare equal to the ids stored on the legs.
            OnTrade(stTrdConf.Token, stTrdConf.ExchOrderID.ToString, stTrdConf.TrdQty, stTrdConf.TrdPrice)

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the stop flag, then acts on each token by phase. An unconfirmed entry or exit (Phase1,
    ''' Phase4) is flagged to be cancelled on confirmation. A resting entry (Phase2), resting exits
    ''' (Phase3) or a placed leg-4 exit (Phase5) are cancelled, and the token is reset at once.
    ''' </summary>
    Public Sub StopStrat()
        Dim iIndx As Integer
        Dim stOrd2, stOrd4 As TinyOrdPkt
        Try
            m_bStopStrat = True
            For iIndx = 0 To m_aTokens.Length - 1

                ' In Phase1 the entry has no exchange id yet, so OnPlaceSuccess cancels it when
                ' its confirmation arrives.
                If Phase(m_aTokens(iIndx)) = SignalPhase.Phase1 Then
                    stOrd2 = Leg1(m_aTokens(iIndx))
                    stOrd2.CancelOnConf = True
                    Leg1(m_aTokens(iIndx)) = stOrd2
                ElseIf Phase(m_aTokens(iIndx)) = SignalPhase.Phase2 Then
                    CancelOrdersInPhase2(m_aTokens(iIndx))
                ElseIf Phase(m_aTokens(iIndx)) = SignalPhase.Phase3 Then
                    CancelOrdersInPhase3(m_aTokens(iIndx))
                ElseIf Phase(m_aTokens(iIndx)) = SignalPhase.Phase4 Then
                    stOrd4 = Leg4(m_aTokens(iIndx))
                    stOrd4.CancelOnConf = True
                    Leg4(m_aTokens(iIndx)) = stOrd4
                ElseIf Phase(m_aTokens(iIndx)) = SignalPhase.Phase5 Then
                    CancelOrdersInPhase5(m_aTokens(iIndx))
                End If

            Next
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Resets every token's phase and legs and clears the stop flag. Active and TotalPL are left as
    ''' they are, so a paused strategy stays paused.
    ''' </summary>
    Public Sub StartStrat()
        Dim iIndx As Integer
        Try
            For iIndx = 0 To m_aTokens.Length - 1
                InitStratVars(m_aTokens(iIndx))
            Next
            m_bStopStrat = False
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts a token back to ready: phase Unknown and four blank legs. The position and P/L tables
    ''' are untouched.
    ''' </summary>
    Private Sub InitStratVars(ByVal iToken As UInteger)
        Try
            Phase(iToken) = SignalPhase.Unknown
            Leg1(iToken) = NewTinyOrdPkt(1)
            Leg2(iToken) = NewTinyOrdPkt(2)
            Leg3(iToken) = NewTinyOrdPkt(3)
            Leg4(iToken) = NewTinyOrdPkt(4)
            RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Initialised variables for " & iToken & "-" & g_objScripMaster.GetSymbol(iToken, "L"))
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Blank legs are marked Closed, so the cancel paths, which act only on Placed legs, and
    ''' OnTrade's CancelOnConf check skip them.
    ''' </summary>
    Private Function NewTinyOrdPkt(ByVal iLeg As Integer) As TinyOrdPkt
        Dim stResult As TinyOrdPkt
        Try

            stResult = New TinyOrdPkt
            stResult.Status = eOrdState.Closed
            stResult.Leg = iLeg
            Return stResult

        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Cancels Leg1 whatever its status. The log line reads Leg1's ids, so it must come before the
    ''' reset.
    ''' </summary>
    Private Sub CancelOrdersInPhase2(ByVal iToken As UInteger)
        Try

            RaiseEvent CancelOrder(Leg1(iToken))
            RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg1 Cancel Order Placed in " & iToken & "-" & g_objScripMaster.GetSymbol(iToken, "L") & ". BOI is " & Leg1(iToken).BrokerOrdID & ", EOI is " & Leg1(iToken).ExchOrdID)
            Call InitStratVars(iToken)
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only exits whose status is Placed are cancelled before the reset.
    ''' </summary>
    Private Sub CancelOrdersInPhase3(ByVal iToken As UInteger)
        Try
            If Leg2(iToken).Status = eOrdState.Placed Then
                RaiseEvent CancelOrder(Leg2(iToken))
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg2 Cancel Order Placed in " & iToken & "-" & g_objScripMaster.GetSymbol(iToken, "L") & ". BOI is " & Leg2(iToken).BrokerOrdID & ", EOI is " & Leg2(iToken).ExchOrdID)
            End If
            If Leg3(iToken).Status = eOrdState.Placed Then
                RaiseEvent CancelOrder(Leg3(iToken))
                RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg3 Cancel Order Placed in " & iToken & "-" & g_objScripMaster.GetSymbol(iToken, "L") & ". BOI is " & Leg3(iToken).BrokerOrdID & ", EOI is " & Leg3(iToken).ExchOrdID)
            End If
            Call InitStratVars(iToken)
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Cancels leg 4 whatever its status, logs its ids while they still exist, then resets the
    ''' token.
    ''' </summary>
    Private Sub CancelOrdersInPhase5(ByVal iToken As UInteger)
        Try


            RaiseEvent CancelOrder(Leg4(iToken))
            RaiseEvent WriteLog(m_iAlgoID, Now.ToString("HH:mm:ss.ffff") & "|Leg4 Cancel Order Placed in " & iToken & "-" & g_objScripMaster.GetSymbol(iToken, "L") & ". BOI is " & Leg4(iToken).BrokerOrdID & ", EOI is " & Leg4(iToken).ExchOrdID)
            Call InitStratVars(iToken)
        Catch ex As Exception
            'Log the Message
            ErrorLog(ex)
        End Try
    End Sub

End Class
