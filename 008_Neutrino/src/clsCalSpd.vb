' Runs a two-leg calendar-spread strategy on a near-month and a far-month token. Each tick updates
' the latest quote for its leg. Once both quotes are complete, the bear and bull spreads are
' compared with thresholds from the CSToRun settings to decide on a far-month buy or sell. Orders
' leave the class only as events carrying a TinyOrdPkt. The host reports back through
' UpdLocalOrdID and the OnPlace, OnModify, OnCancel and OnTrade handlers, which find the leg by
' leg number or by local, broker or exchange order ID and advance its status. CheckStrat considers
' a new order only while the far leg's status is eTotCancelled or eNew, and every step is written
' to a per-pair daily log that exists only once both tokens are non-zero.
Imports xCharts.mdlCommon
Imports GalneVex.Custom
Imports System.Windows.Forms

Public Class clsCalSpd

    ''' <summary>
    ''' Raised by CheckStrat with the far-month packet after its status is set to eSentForPlacing;
    ''' later callbacks identify this order by its Leg and order IDs.
    ''' </summary>
    Public Event PlaceBuyOrd(ByVal OrdPkt As TinyOrdPkt)
    ''' <summary>
    ''' Raised by CheckStrat for a far-month sell when the bull spread falls below ExecBullSpd and
    ''' the buy condition did not fire.
    ''' </summary>
    Public Event PlaceSellOrd(ByVal OrdPkt As TinyOrdPkt)
    Public Event ModifyOrder(ByVal OrdPkt As TinyOrdPkt)
    ''' <summary>
    ''' Raised by CancOrd with a leg already marked eSentForPlacing; OnCancelSuccess later matches
    ''' the reply by exchange order ID.
    ''' </summary>
    Public Event CancelOrder(ByVal OrdPkt As TinyOrdPkt)
    ''' <summary>
    ''' Created only by InitiateLogFile once both tokens are non-zero. Methods other than
    ''' InitStratVars call Add on it without a check, so with a zero token they throw and end in
    ''' their Catch.
    ''' </summary>
    Private m_log As ClassLibrary.clsWriteLog
    ''' <summary>
    ''' Holds the spread thresholds and quantities; the write-only properties below change single
    ''' fields of it, and the next CheckStrat call uses the new values.
    ''' </summary>
    Private m_CSToRun As CSToRun
    ''' <summary>
    ''' Read from the far-month token by the constructor and by the token setters.
    ''' </summary>
    Private m_TickSize As Single
    Private m_LotSize As Integer
    ''' <summary>
    ''' Working order packets for each leg; CheckStrat fills only the far one, while every callback
    ''' compares its IDs against both.
    ''' </summary>
    Private m_FarMonth, m_NrMonth As TinyOrdPkt
    ''' <summary>
    ''' Per-instance counter stored as each new order's Leg, so UpdLocalOrdID can tell which packet
    ''' a returned local ID belongs to; InitStratVars does not reset it.
    ''' </summary>
    Private m_OrdID As Integer
    ''' <summary>
    ''' Snapshots taken by OnTrade just before a fill is applied; the modify-reject handlers restore
    ''' them into the leg and then clear them.
    ''' </summary>
    Private m_OldFM, m_OldNM As TinyOrdPkt
    ''' <summary>
    ''' Latest quote per leg, replaced whole on each matching tick; spreads use both, so one leg's
    ''' quote can be older than the other's.
    ''' </summary>
    Private m_NrMonTick, m_FarMonTick As TouchLineInfo
    Private m_NrPosn, m_FarPosn As Integer
    ''' <summary>
    ''' Zero means unset; no log file, tick size or lot size is loaded until both are non-zero.
    ''' </summary>
    Private m_iNrToken, m_iFarToken As UInteger
    Private m_iStratID As Integer
    ''' <summary>
    ''' Set by StopStrat and cleared by StartStrat; while true, CheckStrat returns before even
    ''' logging the tick.
    ''' </summary>
    Private m_bStopStrat As Boolean
    Public Event EnableStopStartBtn(ByVal iToken As UInteger)
    Public Property CalSpdToRun() As CSToRun
        Get
            Return m_CSToRun
        End Get
        Set(ByVal value As CSToRun)
            m_CSToRun = value
        End Set
    End Property
    Public Property NrToken() As UInteger
        Get
            Return m_iNrToken
        End Get
        Set(ByVal value As UInteger)
            m_iNrToken = value
            ' Work happens only when the other token is already set, so the tokens can be assigned
            ' in either order and the second one opens the log and loads the far-month sizes;
            ' reassigning either later opens a log for the new pair.
            If m_iFarToken <> 0 Then
                InitiateLogFile()
                m_TickSize = g_objScripMaster.GetTickSize(m_iFarToken)
                m_LotSize = g_objScripMaster.GetMarketLot(m_iFarToken)
            End If
        End Set
    End Property
    Public Property FarToken() As UInteger
        Get
            Return m_iFarToken
        End Get
        Set(ByVal value As UInteger)
            m_iFarToken = value
            ' Same rule as NrToken, seen from the far side.
            If m_iNrToken <> 0 Then
                InitiateLogFile()
                m_TickSize = g_objScripMaster.GetTickSize(m_iFarToken)
                m_LotSize = g_objScripMaster.GetMarketLot(m_iFarToken)
            End If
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
    ''' <summary>
    ''' Reports only the flag; stopping does not cancel orders already sent.
    ''' </summary>
    Public ReadOnly Property StratStopped() As Boolean
        Get
            Return m_bStopStrat
        End Get
    End Property
    Public WriteOnly Property ExecBearSpd() As Single
        Set(ByVal value As Single)
            m_CSToRun.ExecBearSpd = value
        End Set
    End Property
    Public WriteOnly Property ExecBullSpd() As Single
        Set(ByVal value As Single)
            m_CSToRun.ExecBullSpd = value
        End Set
    End Property
    Public WriteOnly Property TgtBearSpd() As Single
        Set(ByVal value As Single)
            m_CSToRun.TgtBearSpd = value
        End Set
    End Property
    Public WriteOnly Property TgtBullSpd() As Single
        Set(ByVal value As Single)
            m_CSToRun.TgtBullSpd = value
        End Set
    End Property
    ''' <summary>
    ''' Becomes both OrdQty and PendQty of the next order CheckStrat builds.
    ''' </summary>
    Public WriteOnly Property Qty() As Integer
        Set(ByVal value As Integer)
            m_CSToRun.Qty = value
        End Set
    End Property
    Public WriteOnly Property MaxQty() As Integer
        Set(ByVal value As Integer)
            m_CSToRun.MaxQty = value
        End Set
    End Property
    ''' <summary>
    ''' Stores settings and tokens directly, bypassing the property setters; with either token zero,
    ''' the log and sizes stay unset until the token properties are assigned. InitStratVars runs
    ''' last so its message reaches the log just opened.
    ''' </summary>
    Public Sub New(ByVal stCSToRun As CSToRun, ByVal iNrToken As UInteger, ByVal iFarToken As UInteger)
        Try
            m_CSToRun = stCSToRun
            m_iNrToken = iNrToken
            m_iFarToken = iFarToken
            If m_iFarToken = 0 OrElse m_iNrToken = 0 Then
            Else
                m_TickSize = g_objScripMaster.GetTickSize(m_iFarToken)
                m_LotSize = g_objScripMaster.GetMarketLot(m_iFarToken)
                InitiateLogFile()
            End If
            InitStratVars()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Public Sub InitiateLogFile()
        If m_iNrToken = 0 OrElse m_iFarToken = 0 Then Exit Sub
        ' One file per token pair per day: near 101 and far 202 give ATSLogs\MktMkgLog_101_202_
        ' followed by the yyMMdd date and .txt, under the startup folder.
        m_log = New ClassLibrary.clsWriteLog(Application.StartupPath & "\ATSLogs\MktMkgLog_" & m_iNrToken & "_" & m_iFarToken & "_" & Now.ToString("yyMMdd") & ".txt")
    End Sub

    ''' <summary>
    ''' Entry point for every market tick of either leg. The stop flag and connection check come
    ''' before the tick is stored, so ticks that arrive while stopped or disconnected are not
    ''' remembered.
    ''' </summary>
    Public Sub CheckStrat(ByVal Tick As TouchLineInfo)

        Try
            If m_bStopStrat Then Exit Sub
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Recd Bid/Ask of " & Tick.BestBidPr & "/" & Tick.BestAskPr & _
                            " with timestamp of " & Tick.dt.ToString("HH:mm:ss"))
            If gblVar.RCConnected = False Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Interactive Server is not connected. Please reconnect before placing order")
                Exit Sub
            End If
            ' A tick updates only its own leg; the other leg keeps its last quote, and a tick for
            ' neither token is logged but changes nothing.
            If Tick.Token = m_iNrToken Then
                m_NrMonTick = Tick
            End If
            If Tick.Token = m_iFarToken Then
                m_FarMonTick = Tick
            End If

            'If an order is already in process, then no need to check any of the Strat cond, just Exit.
            If m_FarMonth.Status <> eOrdState.eTotCancelled AndAlso m_FarMonth.Status <> eOrdState.eNew Then Exit Sub
            ' If any side of either quote is still zero, a leg has no full quote yet, so no spread
            ' is computed.
            If m_NrMonTick.BestAskPr > 0 AndAlso m_NrMonTick.BestBidPr > 0 AndAlso _
                        m_FarMonTick.BestAskPr > 0 AndAlso m_FarMonTick.BestBidPr > 0 Then
                ' Example: near bid/ask 100.00/100.50 and far bid/ask 105.00/105.50 give BearSpd
                ' 105.50 - 100.00 = 5.50 and BullSpd 105.00 - 100.50 = 4.50.
                Dim BearSpd As Single = m_FarMonTick.BestAskPr - m_NrMonTick.BestBidPr
                Dim BullSpd As Single = m_FarMonTick.BestBidPr - m_NrMonTick.BestAskPr
                ' The buy side wins, because the sell branch is tested only when the bear check
                ' fails. With ExecBearSpd 5, the example's 5.50 places a far buy at 105.50. With
                ' ExecBearSpd 6 and ExecBullSpd 5, 4.50 < 5 places a far sell at 105.00.
                If BearSpd > m_CSToRun.ExecBearSpd Then
                    ' Status changes before the event is raised, which closes the gate above, so
                    ' later ticks place nothing until this leg reaches eTotCancelled.
                    m_FarMonth.Status = eOrdState.eSentForPlacing
                    ' StratID comes from the module-level g_iStratID counter, not from m_iStratID.
                    g_iStratID += 1
                    m_FarMonth.StratID = g_iStratID
                    m_FarMonth.Token = m_iFarToken
                    m_FarMonth.OrdQty = m_CSToRun.Qty
                    m_FarMonth.PendQty = m_CSToRun.Qty
                    ' Limit set at the far ask that triggered the order.
                    m_FarMonth.CurrPrice = m_FarMonTick.BestAskPr
                    m_FarMonth.LimitPrice = m_FarMonTick.BestAskPr
                    m_FarMonth.OrdTyp = eOrderType.BUY
                    m_OrdID += 1
                    m_FarMonth.Leg = m_OrdID
                    If m_bStopStrat = False Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Placed Buy order in FarMonth " & m_FarMonth.OrdQty & " lots at " & m_FarMonth.LimitPrice)
                        RaiseEvent PlaceBuyOrd(m_FarMonth)
                    End If
                ElseIf BullSpd < m_CSToRun.ExecBullSpd Then
                    ' Mirrors the buy block but prices the order at the far bid.
                    m_FarMonth.Status = eOrdState.eSentForPlacing
                    g_iStratID += 1
                    m_FarMonth.StratID = g_iStratID
                    m_FarMonth.Token = m_iFarToken
                    m_FarMonth.OrdQty = m_CSToRun.Qty
                    m_FarMonth.PendQty = m_CSToRun.Qty
                    m_FarMonth.CurrPrice = m_FarMonTick.BestBidPr
                    m_FarMonth.LimitPrice = m_FarMonTick.BestBidPr
                    m_FarMonth.OrdTyp = eOrderType.SELL
                    m_OrdID += 1
                    m_FarMonth.Leg = m_OrdID
                    ' Rechecked, as in the buy block, so a stopped strategy raises no sell.
                    If m_bStopStrat = False Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Placed Sell order in FarMonth " & m_FarMonth.OrdQty & " lots at " & m_FarMonth.LimitPrice)
                        RaiseEvent PlaceSellOrd(m_FarMonth)
                    End If
                End If
                If (BearSpd > m_CSToRun.TgtBearSpd OrElse BullSpd < m_CSToRun.TgtBullSpd) AndAlso m_FarPosn <> 0 Then
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub
#Region "Order Msgs"
    ''' <summary>
    ''' Links the host's local order ID to a packet through the Leg number CheckStrat assigned; a
    ''' Leg matching neither packet is only logged.
    ''' </summary>
    Public Sub UpdLocalOrdID(ByVal iLeg As Integer, ByVal iLOI As Integer)
        Try
            Dim bFound As Boolean = False
            If m_FarMonth.Leg = iLeg Then
                m_FarMonth.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "LocalOrderID of FarMonth Order @ " & m_FarMonth.LimitPrice & " updated to " & iLOI)
            ElseIf m_NrMonth.Leg = iLeg Then
                m_NrMonth.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "LocalOrderID of NearMonth Order @ " & m_NrMonth.LimitPrice & " updated to " & iLOI)
            Else
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "LocalOrderID " & iLOI & " received for Leg (OrdID) " & iLeg & " and not updated!!")
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matches on the broker ID only when one is supplied (non-zero), and also on the local ID. A
    ''' match sets eInvalid, which keeps CheckStrat's gate shut, since only eTotCancelled or eNew
    ''' reopen it.
    ''' </summary>
    Public Sub OnPlaceReject(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, Optional ByVal BrokOrdID As ULong = 0)
        Try
            If (BrokOrdID <> 0 AndAlso m_FarMonth.BrokerOrdID = BrokOrdID) OrElse _
                    m_FarMonth.LocalOrdID = LocalOrdID Then
                m_FarMonth.Status = eOrdState.eInvalid
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Order Rejected. LOI is " & m_FarMonth.LocalOrdID & ", BOI is " & m_FarMonth.BrokerOrdID)
            End If
            If (BrokOrdID <> 0 AndAlso m_NrMonth.BrokerOrdID = BrokOrdID) OrElse _
                    m_NrMonth.LocalOrdID = LocalOrdID Then
                m_NrMonth.Status = eOrdState.eInvalid
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Order Rejected. LOI is " & m_NrMonth.LocalOrdID & ", BOI is " & m_NrMonth.BrokerOrdID)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An exchange-side rejection carries no local ID, so only the broker ID identifies the leg.
    ''' </summary>
    Public Sub OnPlaceRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If m_FarMonth.BrokerOrdID = BrokOrdID Then
                m_FarMonth.Status = eOrdState.eInvalid
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Order Rejected by Exch. BOI is " & m_FarMonth.BrokerOrdID & ", EOI is " & sExchOrdID)
            End If
            If m_NrMonth.BrokerOrdID = BrokOrdID Then
                m_NrMonth.Status = eOrdState.eInvalid
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Order Rejected by Exch. BOI is " & m_NrMonth.BrokerOrdID & ", EOI is " & sExchOrdID)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Two stages of one acknowledgement flow, chosen by LocalOrdID. A real local ID (not -1) links
    ''' the leg to its broker ID. A value of -1 is the exchange confirmation, matched by broker ID,
    ''' which records the exchange order ID that OnTrade and OnCancelSuccess later match on.
    ''' </summary>
    Public Sub OnPlaceSuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If LocalOrdID <> -1 Then
                If m_FarMonth.LocalOrdID = LocalOrdID Then
                    m_FarMonth.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Order BrokerOrdID updated to " & BrokerOrdID)
                End If
                If m_NrMonth.LocalOrdID = LocalOrdID Then
                    m_NrMonth.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Order BrokerOrdID updated to " & BrokerOrdID)
                End If
            Else
                If m_FarMonth.BrokerOrdID = BrokerOrdID Then
                    m_FarMonth.Status = eOrdState.eConf
                    m_FarMonth.ExchOrdID = sExchOrdID
                    m_FarMonth.ExchTime = ExchTime
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Order confirmed. BOI is " & m_FarMonth.BrokerOrdID & ", EOI is " & m_FarMonth.ExchOrdID)
                    ' A cancel requested before confirmation was deferred by CancOrd through
                    ' CancelOnConf; it is sent here now that the order is eConf and has an
                    ' exchange ID.
                    If m_FarMonth.CancelOnConf Then m_FarMonth = CancOrd(m_FarMonth, " on conf recd")
                End If
                If m_NrMonth.BrokerOrdID = BrokerOrdID Then
                    m_NrMonth.Status = eOrdState.eConf
                    m_NrMonth.ExchOrdID = sExchOrdID
                    m_NrMonth.ExchTime = ExchTime
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Order confirmed. BOI is " & m_NrMonth.BrokerOrdID & ", EOI is " & m_NrMonth.ExchOrdID)
                    If m_NrMonth.CancelOnConf Then m_NrMonth = CancOrd(m_NrMonth, " on conf recd")
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only logs, with no timestamp prefix; the leg keeps the eSentForPlacing status CancOrd gave
    ''' it.
    ''' </summary>
    Public Sub OnCancelReject(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String)
        Try
            m_log.Add("Cancel Request for Order with EOI " & sExchOrdID & " is rejected")
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matched by exchange order ID. eTotCancelled on the far leg is what lets CheckStrat consider
    ''' a new order.
    ''' </summary>
    Public Sub OnCancelSuccess(ByVal OrdTyp As eOrderType, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If m_FarMonth.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Cancel Order Success. BOI is " & m_FarMonth.BrokerOrdID & ", EOI is " & m_FarMonth.ExchOrdID)
                m_FarMonth.Status = eOrdState.eTotCancelled
            End If
            If m_NrMonth.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Cancel Order Success. BOI is " & m_NrMonth.BrokerOrdID & ", EOI is " & m_NrMonth.ExchOrdID)
                m_NrMonth.Status = eOrdState.eTotCancelled
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the snapshot in m_OldFM or m_OldNM, which in this class is taken only by OnTrade
    ''' before a fill, then forces the leg back to eConf whatever status the snapshot held.
    ''' </summary>
    Public Sub OnModifyReject(ByVal BrokerOrdID As ULong)
        Try
            If m_FarMonth.BrokerOrdID = BrokerOrdID Then
                m_FarMonth = m_OldFM
                m_OldFM = Nothing
                m_FarMonth.Status = eOrdState.eConf
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Modify Order Rejected. BOI is " & m_FarMonth.BrokerOrdID & ", EOI is " & m_FarMonth.ExchOrdID)
            End If
            If m_NrMonth.BrokerOrdID = BrokerOrdID Then
                m_NrMonth = m_OldNM
                m_OldNM = Nothing
                m_NrMonth.Status = eOrdState.eConf
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Modify Order Rejected. BOI is " & m_NrMonth.BrokerOrdID & ", EOI is " & m_NrMonth.ExchOrdID)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Same two-stage split as OnPlaceSuccess. On confirmation the saved snapshot is dropped, the
    ''' leg returns to eConf and any deferred cancel is sent.
    ''' </summary>
    Public Sub OnModifySuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If LocalOrdID <> -1 Then
                If m_FarMonth.LocalOrdID = LocalOrdID Then
                    m_FarMonth.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Modify BrokerOrderID updated to " & m_FarMonth.BrokerOrdID)
                End If
                If m_NrMonth.LocalOrdID = LocalOrdID Then
                    m_NrMonth.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Modify BrokerOrderID updated to " & m_NrMonth.BrokerOrdID)
                End If
            Else
                If m_FarMonth.BrokerOrdID = BrokerOrdID Then
                    m_FarMonth.ExchTime = ExchTime
                    m_OldFM = Nothing
                    m_FarMonth.Status = eOrdState.eConf
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Modify Success. BOI is " & m_FarMonth.BrokerOrdID & ", EOI is " & m_FarMonth.ExchOrdID)
                    If m_FarMonth.CancelOnConf Then m_FarMonth = CancOrd(m_FarMonth, " on conf recd")
                End If
                If m_NrMonth.BrokerOrdID = BrokerOrdID Then
                    m_NrMonth.ExchTime = ExchTime
                    m_OldNM = Nothing
                    m_NrMonth.Status = eOrdState.eConf
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Modify Success. BOI is " & m_NrMonth.BrokerOrdID & ", EOI is " & m_NrMonth.ExchOrdID)
                    If m_NrMonth.CancelOnConf Then m_NrMonth = CancOrd(m_NrMonth, " on conf recd")
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same restore as OnModifyReject, for exchange rejections, which identify the order only by
    ''' broker ID.
    ''' </summary>
    Public Sub OnModifyRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If m_FarMonth.BrokerOrdID = BrokOrdID Then
                m_FarMonth = m_OldFM
                m_OldFM = Nothing
                m_FarMonth.Status = eOrdState.eConf
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Modify Order Rejected by Exch. BOI is " & m_FarMonth.BrokerOrdID & ", EOI is " & m_FarMonth.ExchOrdID)
            End If
            If m_NrMonth.BrokerOrdID = BrokOrdID Then
                m_NrMonth = m_OldNM
                m_OldNM = Nothing
                m_NrMonth.Status = eOrdState.eConf
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Modify Order Rejected by Exch. BOI is " & m_NrMonth.BrokerOrdID & ", EOI is " & m_NrMonth.ExchOrdID)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills are matched by exchange order ID, so they apply only after OnPlaceSuccess has recorded
    ''' it.
    ''' </summary>
    Public Sub OnTrade(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String, ByVal iTrdQty As Integer, ByVal sngTrdPrice As Single, ByVal ExchTradeTime As Integer)
        Try
            If m_FarMonth.ExchOrdID = sExchOrdID Then
                m_OldFM = m_FarMonth
                ' Running volume-weighted average price. ATP 100 over TrdQty 2, then 3 more at
                ' 105, gives (200 + 315) / 5 = 103. The guard skips empty fills, which with no
                ' earlier trades would divide zero by zero.
                If iTrdQty > 0 Then m_FarMonth.ATP = (m_FarMonth.ATP * m_FarMonth.TrdQty + iTrdQty * sngTrdPrice) / (m_FarMonth.TrdQty + iTrdQty)
                m_FarMonth.ExchTime = ExchTradeTime
                m_FarMonth.TrdQty = m_FarMonth.TrdQty + iTrdQty
                m_FarMonth.PendQty = m_FarMonth.PendQty - iTrdQty
                ' Reaching OrdQty marks the far leg eFullyTraded; a partial fill leaves its status
                ' as it was.
                If m_FarMonth.TrdQty >= m_FarMonth.OrdQty Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Order Fully traded. BOI is " & m_FarMonth.BrokerOrdID & ", EOI is " & m_FarMonth.ExchOrdID)
                    m_FarMonth.Status = eOrdState.eFullyTraded
                Else
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "FarMonth Order Partly traded. BOI is " & m_FarMonth.BrokerOrdID & ", EOI is " & m_FarMonth.ExchOrdID)
                End If
            End If
            If m_NrMonth.ExchOrdID = sExchOrdID Then
                m_OldNM = m_NrMonth
                If iTrdQty > 0 Then m_NrMonth.ATP = (m_NrMonth.ATP * m_NrMonth.TrdQty + iTrdQty * sngTrdPrice) / (m_NrMonth.TrdQty + iTrdQty)
                m_NrMonth.ExchTime = ExchTradeTime
                m_NrMonth.TrdQty = m_NrMonth.TrdQty + iTrdQty
                m_NrMonth.PendQty = m_NrMonth.PendQty - iTrdQty
                If m_NrMonth.TrdQty >= m_NrMonth.OrdQty Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Order Fully traded. BOI is " & m_NrMonth.BrokerOrdID & ", EOI is " & m_NrMonth.ExchOrdID)
                Else
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "NearMonth Order Partly traded. BOI is " & m_NrMonth.BrokerOrdID & ", EOI is " & m_NrMonth.ExchOrdID)
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the action from the leg's status. A confirmed order gets a cancel raised at once. An
    ''' order still awaiting confirmation is flagged CancelOnConf so the confirmation handlers send
    ''' it. Any other status is only logged. Callers assign the returned packet back to their field,
    ''' so the change is kept whether the packet is copied or shared.
    ''' </summary>
    Private Function CancOrd(ByVal leg As TinyOrdPkt, Optional ByVal sAddlMsg As String = "") As TinyOrdPkt
        Try
            Dim sLeg As String = "FarMonth"
            ' Any token other than the near one is labelled FarMonth; the label affects only log
            ' text.
            If leg.Token = m_iNrToken Then sLeg = "NearMonth"
            If leg.Status = eOrdState.eConf Then
                ' Reusing eSentForPlacing means a second CancOrd on the same leg takes the
                ' deferral branch instead of raising another cancel.
                leg.Status = eOrdState.eSentForPlacing
                RaiseEvent CancelOrder(leg)
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & sLeg & " Cancel Order Placed" & sAddlMsg & ". BOI is " & leg.BrokerOrdID & ", EOI is " & leg.ExchOrdID)
            ElseIf leg.Status = eOrdState.eSentForPlacing Then
                leg.CancelOnConf = True
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & sLeg & " Cancel Order Scheduled" & sAddlMsg & ". BOI is " & leg.BrokerOrdID & ", EOI is " & leg.ExchOrdID)
            Else
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & sLeg & " Cancel Order not processed as Status is " & leg.Status.ToString & ", " & sAddlMsg & ". BOI is " & leg.BrokerOrdID & ", EOI is " & leg.ExchOrdID)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        ' Returned even after an exception, so the caller gets the packet with whatever changed
        ' before the throw.
        Return leg
    End Function

#End Region

    ''' <summary>
    ''' Only sets the flag; orders already sent stay as they are and their callbacks are still
    ''' processed.
    ''' </summary>
    Public Function StopStrat() As Boolean
        Try
            m_bStopStrat = True
            Return True
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Resets both legs before clearing the flag, so the first tick after a restart sees fresh
    ''' packets instead of the previous order's status.
    ''' </summary>
    Public Function StartStrat() As Boolean
        Try
            InitStratVars()
            m_bStopStrat = False
            Return True
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Replaces both order packets with Nothing. The log line is guarded because the constructor
    ''' runs this even when a zero token left no log open.
    ''' </summary>
    Public Sub InitStratVars()
        Try
            m_FarMonth = Nothing
            m_NrMonth = Nothing

            If Not m_log Is Nothing Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & "Initialised variables")
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub


End Class
