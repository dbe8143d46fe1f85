' Runs a tick-count trading strategy for one instrument pair: it counts consecutive rising or
' falling closes on the tracked scrip, opens a fixed-quantity buy or sell on the applied scrip
' after a long enough run, and closes that position with an opposite order after a run the other
' way. The host feeds prices into CheckStrat and sends the orders raised through the Place and
' Cancel events. It then reports back through UpdLocalOrdID, OnPlaceSuccess, OnPlaceReject,
' OnPlaceRejectByExch, OnCancelSuccess and OnTrade. Two leg records hold the order state: Leg1 is
' the entry and Leg2 is the square-off. m_iPhase moves from Searching through acknowledgement,
' pending and traded stages and back, and each callback uses order IDs or the phase to choose
' which leg it updates. A completed square-off books profit or loss into m_BkdPL and stops the
' strategy once the loss reaches MaxLoss.
Imports GalneVex.Custom
Imports TechStudies.mdlStruct
Imports ClassLibrary.mdlCommon
Imports xCharts.mdlCommon
Public Class clsTickStrat
    ''' <summary>
    ''' Raised for both entry (Leg 1) and square-off (Leg 2) buys, and the packet's Leg field tells
    ''' them apart. The leg's local and broker IDs are filled in later through UpdLocalOrdID and
    ''' OnPlaceSuccess.
    ''' </summary>
    Public Event PlaceBuyOrd(ByVal OrdPkt As TinyOrdPkt)
    Public Event PlaceSellOrd(ByVal OrdPkt As TinyOrdPkt)
    Public Event ModifyOrder(ByVal OrdPkt As TinyOrdPkt)
    Public Event CancelOrder(ByVal OrdPkt As TinyOrdPkt)
    ''' <summary>
    ''' Raised from OnTrade with the applied token, after a stopped strategy's square-off has filled
    ''' and the legs have been reset.
    ''' </summary>
    Public Event EnableStopStartBtn(ByVal iToken As UInt32)
    ''' <summary>
    ''' Carries the tracked token and the booked PL from GetPL. It is raised after each square-off
    ''' fill, so MTMPL is not included.
    ''' </summary>
    Public Event UpdatedPL(ByVal iToken As UInt32, ByVal sngPL As Single)
    ''' <summary>
    ''' Raised on every priced tick. At least one of the two counts is 0 here, because each price
    ''' move zeroes the opposite count.
    ''' </summary>
    Public Event UpdTickCount(ByVal iToken As UInt32, ByVal iDnTicks As Integer, ByVal iUpTicks As Integer)

    ''' <summary>
    ''' Created by InitiateLogFile only after both tokens are non-zero. Until then it is Nothing.
    ''' </summary>
    Private m_log As ClassLibrary.clsWriteLog
    Private m_aAlgo() As ArrayList
    Private m_TSToRun As xCharts.mdlCommon.TSToRun
    Private m_TickSize As Single
    ''' <summary>
    ''' Market lot of the applied scrip, read once in the constructor. Partial square-offs are
    ''' rounded down to whole multiples of it.
    ''' </summary>
    Private m_LotSize As Integer
    ''' <summary>
    ''' Leg1 is the entry order and Leg2 is its opposite square-off. InitStratVars clears both
    ''' together, and callbacks choose between them by local, broker or exchange order ID, or by
    ''' phase alone in OnTrade.
    ''' </summary>
    Private m_Leg1 As xCharts.mdlCommon.TinyOrdPkt, m_Leg2 As xCharts.mdlCommon.TinyOrdPkt
    ''' <summary>
    ''' Lengths of the current run of rising or falling closes. A move in one direction zeroes the
    ''' other count, and an unchanged close zeroes both.
    ''' </summary>
    Private m_UpTicks As Integer, m_DnTicks As Integer
    ''' <summary>
    ''' Last tick that had a non-zero close. Its Close stays 0 until the first priced tick arrives,
    ''' and CheckStrat uses that to skip counting.
    ''' </summary>
    Private m_PrevTick As TechStudies.mdlStruct.TickData
    ''' <summary>
    ''' Scrip whose prices drive the counts. It is also the key reported in UpdTickCount and
    ''' UpdatedPL.
    ''' </summary>
    Private m_iToken2Track As UInt32
    ''' <summary>
    ''' Scrip the orders are placed on. The constructor reads tick and lot size for it, and
    ''' EnableStopStartBtn reports it.
    ''' </summary>
    Private m_iToken2Apply As UInt32
    Private m_iStratID As Integer
    Private m_iPosn As Integer
    Private m_bPartSqOff As Boolean
    ''' <summary>
    ''' Booked profit and loss, summed by UpdPL over completed square-offs. OnTrade compares it with
    ''' MaxLoss.
    ''' </summary>
    Private m_BkdPL As Single
    ''' <summary>
    ''' Written only through the MTMPL property. It adds into TotalPL but not into the UpdatedPL
    ''' event.
    ''' </summary>
    Private m_MTMPL As Single

    Public Property TickStratToRun() As xCharts.mdlCommon.TSToRun
        Get
            Return m_TSToRun
        End Get
        Set(ByVal value As xCharts.mdlCommon.TSToRun)
            m_TSToRun = value
        End Set
    End Property
    Public Property AlgoDefn() As ArrayList()
        Get
            Return m_aAlgo
        End Get
        Set(ByVal aAlgo() As ArrayList)
            m_aAlgo = aAlgo
        End Set
    End Property
    ''' <summary>
    ''' Setting either token reopens the log, so the file name carries the new pair.
    ''' </summary>
    Public Property Token2Track() As UInt32
        Get
            Return m_iToken2Track
        End Get
        Set(ByVal value As UInt32)
            m_iToken2Track = value
            InitiateLogFile()
        End Set
    End Property
    Public Property Token2Apply() As UInt32
        Get
            Return m_iToken2Apply
        End Get
        Set(ByVal value As UInt32)
            m_iToken2Apply = value
            InitiateLogFile()
        End Set
    End Property
    Public Property StratID() As Integer
        Get
            StratID = m_iStratID
        End Get
        Set(ByVal value As Integer)
            m_iStratID = value
        End Set
    End Property
    Public Property Posn() As Integer
        Get
            Posn = m_iPosn
        End Get
        Set(ByVal value As Integer)
            m_iPosn = value
        End Set
    End Property
    Public Property PartSqOff() As Boolean
        Get
            PartSqOff = m_bPartSqOff
        End Get
        Set(ByVal value As Boolean)
            m_bPartSqOff = value
        End Set
    End Property
    Public Property BkdPL() As Single
        Get
            BkdPL = m_BkdPL
        End Get
        Set(ByVal value As Single)
            m_BkdPL = value
        End Set
    End Property
    Public Property MTMPL() As Single
        Get
            MTMPL = m_MTMPL
        End Get
        Set(ByVal value As Single)
            m_MTMPL = value
        End Set
    End Property
    Public ReadOnly Property TotalPL() As Single
        Get
            TotalPL = m_BkdPL + m_MTMPL
        End Get
    End Property
    ''' <summary>
    ''' While set, CheckStrat ignores ticks, so the counts and the previous tick stay frozen. Order
    ''' callbacks still update the legs.
    ''' </summary>
    Private m_bPaused As Boolean
    Public Property Pause() As Boolean
        Get
            Pause = m_bPaused
        End Get
        Set(ByVal value As Boolean)
            m_bPaused = value
        End Set
    End Property
    ''' <summary>
    ''' Set by StopStrat and cleared by ReStartStrat or StartStrat. It blocks CheckStrat, stops a
    ''' Leg1 confirmation from moving to NewOrdPending, and decides whether EnableStopStartBtn
    ''' fires.
    ''' </summary>
    Private m_bStopStrat As Boolean
    Public ReadOnly Property StratStopped() As Boolean
        Get
            StratStopped = m_bStopStrat
        End Get
    End Property
    Private m_iPhase As Integer
    ''' <summary>
    ''' An entry goes from Searching to WaitForNewOrdAck when sent, to NewOrdPending when confirmed
    ''' and to NewOrdTraded when filled. Its square-off goes through WaitForSqOffOrdAck and
    ''' SqOffOrdPending, and InitStratVars returns the strategy to Searching.
    ''' </summary>
    Public Enum eTickStratPhase
        Searching
        WaitForNewOrdAck
        NewOrdPending
        NewOrdTraded
        WaitForSqOffOrdAck
        SqOffOrdPending
        Squaredoff
    End Enum
    ''' <summary>
    ''' Typed as Integer, so callers compare it with the eTickStratPhase values.
    ''' </summary>
    Public Property Phase() As Integer
        Get
            Return m_iPhase
        End Get
        Set(ByVal value As Integer)
            m_iPhase = value
        End Set
    End Property

    ''' <summary>
    ''' Lot and tick size come from the scrip master for the applied token, before the log opens and
    ''' the legs are cleared. Any failure is only passed to ErrorLog, which leaves the later fields
    ''' unset.
    ''' </summary>
    Public Sub New(ByVal stTSToRun As xCharts.mdlCommon.TSToRun, ByVal iToken2T As UInt32, ByVal iToken2A As UInt32)
        Try
            m_TSToRun = stTSToRun
            m_iPosn = 0
            m_iPhase = eTickStratPhase.Searching
            m_BkdPL = 0.0F
            m_MTMPL = 0.0F
            m_iToken2Track = iToken2T
            m_iToken2Apply = iToken2A
            m_TickSize = g_objScripMaster.GetTickSize(m_iToken2Apply)
            m_LotSize = g_objScripMaster.GetMarketLot(m_iToken2Apply)

            InitiateLogFile()
            InitStratVars()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub InitiateLogFile()
        ' A zero token means the pair is not known yet, so no file is opened. The name joins both
        ' tokens and the day as yyMMdd, so each pair and day gets its own file.
        If m_iToken2Track = 0 Or m_iToken2Apply = 0 Then Exit Sub
        m_log = New ClassLibrary.clsWriteLog(System.Windows.Forms.Application.StartupPath & "\ATSLogs\TickStratLog_" & m_iToken2Track & "_" & m_iToken2Apply & "_" & Now.ToString("yyMMdd") & ".txt")
    End Sub

    ''' <summary>
    ''' Updates the run counts from one tick and, when a threshold is reached, squares off the
    ''' opposite position and then tries a new entry.
    ''' </summary>
    Public Sub CheckStrat(ByVal Tick As TechStudies.mdlStruct.TickData)
        Try
            If m_bPaused = True Or m_bStopStrat = True Then Exit Sub

            Dim sMsg As String
            sMsg = Now.ToString("HH:mm:ss.ffff") & "|Recd price of " & Tick.Close & " with timestamp of " & Tick.dt.ToString("HH:mm:ss")
            ' A zero close is logged and dropped without touching the counts or m_PrevTick. The
            ' next tick is therefore compared with the last real price.
            If Tick.Close = 0.0F Then
                'Circuit limit
                m_log.Add(sMsg)
                Exit Sub
            End If
            ' On the first priced tick m_PrevTick is still empty, so nothing is counted and the
            ' tick only becomes the reference price.
            If m_PrevTick.Close <> 0.0F Then
                If Tick.Close > m_PrevTick.Close Then
                    m_UpTicks += 1
                    m_DnTicks = 0
                    sMsg &= ",UpTicks=" & m_UpTicks & ", DnTicks=" & m_DnTicks
                    m_log.Add(sMsg)
                    ' The equality test fires once per run, exactly at the threshold. For example,
                    ' with UpTicks4SqOff = 3 the third rising close squares off a short Leg1 and
                    ' the fourth does not retry. SqOffPosn skips it when Leg1 is a buy.
                    If m_UpTicks = m_TSToRun.UpTicks4SqOff Then
                        SqOffPosn(m_TSToRun.PartSqOff, eDirection.Short)
                    End If
                    ' Checked after the square-off, so both can happen on the same tick. With
                    ' UpTicks4Long = 5, the fifth rising close resets the count to 0 and tries a
                    ' long, which InitiateLong drops unless the phase is Searching.
                    If m_UpTicks >= m_TSToRun.UpTicks4Long Then
                        m_UpTicks = 0
                        InitiateLong()
                    End If
                ElseIf Tick.Close < m_PrevTick.Close Then
                    m_DnTicks += 1
                    m_UpTicks = 0
                    sMsg &= ",UpTicks=" & m_UpTicks & ", DnTicks=" & m_DnTicks
                    m_log.Add(sMsg)
                    ' Mirrors the rising case: a run of falling closes squares off a long Leg1 and
                    ' then tries a short.
                    If m_DnTicks = m_TSToRun.DnTicks4SqOff Then
                        SqOffPosn(m_TSToRun.PartSqOff, eDirection.Long)
                    End If
                    If m_DnTicks >= m_TSToRun.DnTicks4Short Then
                        m_DnTicks = 0
                        InitiateShort()
                    End If
                Else
                    ' An unchanged close breaks both runs.
                    m_UpTicks = 0 : m_DnTicks = 0
                    sMsg &= ",UpTicks=" & m_UpTicks & ", DnTicks=" & m_DnTicks
                    m_log.Add(sMsg)
                End If
            End If
            m_PrevTick = Tick
            RaiseEvent UpdTickCount(m_iToken2Track, m_DnTicks, m_UpTicks)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sends one buy of TSToRun.Qty as Leg 1. It does so only when the phase is Searching and Leg1
    ''' holds less than MaxQty.
    ''' </summary>
    Private Sub InitiateLong()
        Try
            If m_Leg1.OrdQty >= m_TSToRun.MaxQty Then Exit Sub
            If m_iPhase = eTickStratPhase.Searching Then
                Dim OrdPkt As New TinyOrdPkt
                ' The phase leaves Searching before the event is raised, so a further rising run
                ' cannot send a second entry until this one is rejected, cancelled or squared off.
                m_iPhase = eTickStratPhase.WaitForNewOrdAck
                OrdPkt.Status = eOrdState.Pending
                ' g_iStratID is a shared counter, so each entry gets a new ID, and its square-off
                ' reuses the same ID.
                g_iStratID += 1
                OrdPkt.StratID = g_iStratID
                OrdPkt.Token = m_iToken2Apply
                'Posn - If strat buys 10, then posn becomes 10
                'OrdQty - Qty to be ordered.
                OrdPkt.OrdQty = m_TSToRun.Qty
                OrdPkt.OrdTyp = GalneVex.Custom.eOrderType.Buy
                OrdPkt.Leg = 1
                ' An empty Leg1 takes the whole packet. Otherwise only the quantity is added: Leg1
                ' at 50 plus Qty 50 gives 100, which the MaxQty test then checks.
                If m_Leg1.OrdQty = 0 Then
                    m_Leg1 = OrdPkt
                Else
                    m_Leg1.OrdQty += OrdPkt.OrdQty
                End If
                RaiseEvent PlaceBuyOrd(OrdPkt)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Short counterpart of InitiateLong. It follows the same steps, but sends a sell packet
    ''' through PlaceSellOrd.
    ''' </summary>
    Private Sub InitiateShort()
        Try
            If m_Leg1.OrdQty >= m_TSToRun.MaxQty Then Exit Sub
            If m_iPhase = eTickStratPhase.Searching Then
                m_iPhase = eTickStratPhase.WaitForNewOrdAck
                Dim OrdPkt As New TinyOrdPkt
                OrdPkt.Status = eOrdState.Pending
                g_iStratID += 1
                OrdPkt.StratID = g_iStratID
                OrdPkt.Token = m_iToken2Apply
                OrdPkt.OrdQty = m_TSToRun.Qty
                OrdPkt.OrdTyp = GalneVex.Custom.eOrderType.Sell
                OrdPkt.Leg = 1
                If m_Leg1.OrdQty = 0 Then
                    m_Leg1 = OrdPkt
                Else
                    m_Leg1.OrdQty += OrdPkt.OrdQty
                End If
                RaiseEvent PlaceSellOrd(OrdPkt)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sends an opposite Leg 2 order for what Leg1 has traded and Leg2 has not. It returns True
    ''' only when it leaves early without sending. After sending, after a zero quantity, or on error
    ''' it returns the default False.
    ''' </summary>
    Private Function SqOffPosn(ByVal bPartial As Boolean, ByVal Dir2Take As eDirection) As Boolean
        Try
            If m_Leg1.OrdQty = 0 And m_Leg2.OrdQty = 0 Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|SqOff fired, but order not placed as OrdQty in both Leg1 & Leg2 is 0")
                Return True
            End If
            ' The direction names the position to close: Long closes a bought Leg1 and Short
            ' closes a sold one. A mismatch sends nothing.
            If Dir2Take = eDirection.Long AndAlso m_Leg1.OrdTyp = eOrderType.Sell Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|SqOff fired, but order not placed as Leg1 is short and ticks recd are down")
                Return True
            End If
            If Dir2Take = eDirection.Short AndAlso m_Leg1.OrdTyp = eOrderType.Buy Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|SqOff fired, but order not placed as Leg1 is long and ticks recd are up")
                Return True
            End If
            ' A Leg2 that is already sent (Pending) or Confirmed blocks another square-off.
            If m_Leg2.Status = eOrdState.Pending OrElse m_Leg2.Status = eOrdState.Confirmed Then
                'Order already placed and so return safely
                Return True
            End If
            Dim OrdPkt As New TinyOrdPkt
            ' The phase moves here even if the quantity below comes out as 0 and nothing is sent.
            m_iPhase = eTickStratPhase.WaitForSqOffOrdAck
            OrdPkt.Status = eOrdState.Pending
            OrdPkt.StratID = m_Leg1.StratID
            OrdPkt.Token = m_iToken2Apply
            OrdPkt.Leg = 2
            If m_Leg1.OrdTyp = eOrderType.Buy Then OrdPkt.OrdTyp = eOrderType.Sell Else OrdPkt.OrdTyp = eOrderType.Buy
            If bPartial Then
                ' Takes half of the open quantity, rounded down to whole lots. With Leg1 traded
                ' 300, Leg2 at 0 and a lot of 50, 150/50 gives 3 lots, so 150 is sent. With 100
                ' open and a lot of 75, 50/75 floors to 0, so nothing is sent.
                OrdPkt.OrdQty = Math.Floor(((m_Leg1.TrdQty - m_Leg2.TrdQty) / 2) / m_LotSize) * m_LotSize
                If OrdPkt.OrdQty > 0 AndAlso OrdPkt.OrdQty < m_LotSize Then OrdPkt.OrdQty = m_LotSize
            Else
                ' A full square-off sends the whole untraded remainder: 300 traded in Leg1 and 150
                ' in Leg2 sends 150.
                OrdPkt.OrdQty = m_Leg1.TrdQty - m_Leg2.TrdQty
            End If
            If OrdPkt.OrdQty > 0 Then
                ' A later square-off adds its quantity to Leg2.OrdQty, which OnTrade compares with
                ' Leg2's fills.
                If m_Leg2.OrdQty = 0 Then
                    m_Leg2 = OrdPkt
                Else
                    m_Leg2.OrdQty += OrdPkt.OrdQty
                End If
                If OrdPkt.OrdTyp = eOrderType.Buy Then
                    RaiseEvent PlaceBuyOrd(OrdPkt)
                Else
                    RaiseEvent PlaceSellOrd(OrdPkt)
                End If
            Else
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|SqOff fired, but order not placed as Qty in OrdPkt is 0")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Binds the host's local order ID to a leg after a Place event. OnPlaceReject and the first
    ''' OnPlaceSuccess call match legs on this ID.
    ''' </summary>
    Public Sub UpdLocalOrdID(ByVal iLeg As Integer, ByVal iLOI As Integer)
        Try
            If iLeg = 1 Then
                m_Leg1.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 LocalOrderID updated to " & iLOI)
            ElseIf iLeg = 2 Then
                m_Leg2.LocalOrdID = iLOI
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 LocalOrderID updated to " & iLOI)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OnPlaceReject(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, Optional ByVal BrokOrdID As ULong = 0)
        Try
            ' AndAlso binds tighter than OrElse, so a leg matches either on a non-zero broker ID
            ' or on the local ID alone.
            If BrokOrdID <> 0 AndAlso m_Leg1.BrokerOrdID = BrokOrdID OrElse m_Leg1.LocalOrdID = LocalOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Rejected. LOI is " & m_Leg1.LocalOrdID & ", BOI is " & m_Leg1.BrokerOrdID)
                ' A rejected entry with nothing traded clears both legs and returns to Searching,
                ' so a new run can enter. A Leg2 rejection is only logged.
                If m_Leg1.TrdQty = 0 Then InitStratVars()
            ElseIf BrokOrdID <> 0 AndAlso m_Leg2.BrokerOrdID = BrokOrdID OrElse m_Leg2.LocalOrdID = LocalOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Rejected. LOI is " & m_Leg2.LocalOrdID & ", BOI is " & m_Leg2.BrokerOrdID)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OnPlaceRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            ' Same handling as OnPlaceReject, but only the broker ID is available to match.
            If m_Leg1.BrokerOrdID = BrokOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Rejected by Exch. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & sExchOrdID)
                If m_Leg1.TrdQty = 0 Then InitStratVars()
            ElseIf m_Leg2.BrokerOrdID = BrokOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Rejected by Exch. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & sExchOrdID)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OnPlaceSuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            ' The host calls this in two steps. With a real local ID, the broker's ID is bound to
            ' the matching leg. With -1, the exchange confirmation is matched by that broker ID,
            ' so UpdLocalOrdID must come first.
            If LocalOrdID <> -1 Then
                'NSEL Case
                If m_Leg1.LocalOrdID = LocalOrdID Then
                    m_Leg1.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 BrokerOrdID updated to " & BrokerOrdID)
                ElseIf m_Leg2.LocalOrdID = LocalOrdID Then
                    m_Leg2.BrokerOrdID = BrokerOrdID
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 BrokerOrdID updated to " & BrokerOrdID)
                End If
            Else
                If m_Leg1.BrokerOrdID = BrokerOrdID Then
                    m_Leg1.Status = eOrdState.Confirmed
                    m_Leg1.ExchOrdID = sExchOrdID
                    m_Leg1.ExchTime = ExchTime
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Placed. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                    ' StopStrat sets CancelOnConf while the entry is awaiting acknowledgement, so
                    ' the newly confirmed entry is cancelled at once.
                    If m_Leg1.CancelOnConf Then CancOrd(m_Leg1)
                    If m_bStopStrat = False Then m_iPhase = eTickStratPhase.NewOrdPending
                ElseIf m_Leg2.BrokerOrdID = BrokerOrdID Then
                    m_Leg2.Status = eOrdState.Confirmed
                    m_Leg2.ExchOrdID = sExchOrdID
                    m_Leg2.ExchTime = ExchTime
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Placed. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                    ' A square-off also runs on after a stop, so its fills are taken.
                    m_iPhase = eTickStratPhase.SqOffOrdPending
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OnCancelReject(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String)
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Matches by exchange order ID. A cancel of either leg clears both legs and returns to
    ''' Searching, and the PL is kept.
    ''' </summary>
    Public Sub OnCancelSuccess(ByVal OrdTyp As eOrderType, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If m_Leg1.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Cancel Order Success. BOI is " & m_Leg1.BrokerOrdID & ", EOI is " & m_Leg1.ExchOrdID)
                InitStratVars()
            ElseIf m_Leg2.ExchOrdID = sExchOrdID Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Cancel Order Success. BOI is " & m_Leg2.BrokerOrdID & ", EOI is " & m_Leg2.ExchOrdID)
                InitStratVars()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OnModifyReject(ByVal OrdTyp As eOrderType)
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Public Sub OnModifySuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OnModifyRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OnSLTrigger(ByVal OrdTyp As eOrderType, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String)
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The phase alone decides which leg a fill belongs to. sExchOrdID and OrdTyp are not checked.
    ''' </summary>
    Public Sub OnTrade(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String, ByVal iTrdQty As Integer, ByVal sngTrdPrice As Single)
        Try
            If m_iPhase = eTickStratPhase.NewOrdPending Then
                If iTrdQty > 0 Then
                    ' Keeps a running average price: 100 traded at 50 plus a fill of 50 at 56
                    ' gives (5000 + 2800) / 150 = 52.
                    m_Leg1.ATP = ((m_Leg1.ATP * m_Leg1.TrdQty) + (iTrdQty * sngTrdPrice)) / (m_Leg1.TrdQty + iTrdQty)
                End If
                m_Leg1.TrdQty += iTrdQty
                ' The phase moves on the first fill, whatever its size. Later Leg1 fills reach the
                ' final branch and are only logged.
                m_iPhase = eTickStratPhase.NewOrdTraded
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg1 Order Fully Traded. Qty is " & m_Leg1.TrdQty & ", ATP is " & m_Leg1.ATP)
                ' StopStrat sets SqOffOnTrd while the entry is pending, so the entry is closed in
                ' full as soon as it fills.
                If m_Leg1.SqOffOnTrd = True Then
                    If m_Leg1.OrdTyp = eOrderType.Buy Then
                        SqOffPosn(False, eDirection.Long)
                    Else
                        SqOffPosn(False, eDirection.Short)
                    End If
                End If
            ElseIf m_iPhase = eTickStratPhase.SqOffOrdPending Then
                If iTrdQty > 0 Then
                    m_Leg2.ATP = ((m_Leg2.ATP * m_Leg2.TrdQty) + (iTrdQty * sngTrdPrice)) / (m_Leg2.TrdQty + iTrdQty)
                End If
                m_Leg2.TrdQty += iTrdQty
                ' Leg2 counts as done once its fills reach its ordered quantity. Until then each
                ' fill only updates ATP and TrdQty.
                If m_Leg2.TrdQty >= m_Leg2.OrdQty Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 Order Fully Traded. Qty is " & m_Leg2.TrdQty & ", ATP is " & m_Leg2.ATP)
                    Dim sngPL As Single
                    ' Booked on each completed square-off as Leg2 quantity times the sell ATP minus
                    ' the buy ATP. For example, 100 bought at 50 and sold at 52 books 200, and 100
                    ' sold at 52 and bought back at 50 also books 200.
                    sngPL = m_Leg2.TrdQty * (m_Leg2.ATP - m_Leg1.ATP)
                    If m_Leg1.OrdTyp = eOrderType.Sell Then sngPL = -sngPL
                    UpdPL(sngPL)
                    ' Applies the loss limit to booked PL: with MaxLoss 500, a BkdPL of -500 or
                    ' lower stops the strategy. Exit Sub skips the reset and the UpdatedPL event.
                    If (-1 * m_BkdPL) >= m_TSToRun.MaxLoss Then
                        StopStrat()
                        Exit Sub
                    End If
                    ' The reset comes first so that Leg1 is empty and the phase is Searching,
                    ' which InitiateLong and InitiateShort require.
                    If m_Leg2.ReInitLongOnTrd Then
                        InitStratVars()
                        InitiateLong()
                    ElseIf m_Leg2.ReInitShortOnTrd Then
                        InitStratVars()
                        InitiateShort()
                    ElseIf m_Leg2.SqOffOnTrd Then
                        Dim bSqOffPosnSuccess As Boolean
                        If m_Leg2.OrdTyp = eOrderType.Buy Then
                            bSqOffPosnSuccess = SqOffPosn(False, eDirection.Long)
                        Else
                            bSqOffPosnSuccess = SqOffPosn(False, eDirection.Short)
                        End If
                        ' The reset and the button event run only when SqOffPosn returned True,
                        ' that is, when it placed nothing.
                        If bSqOffPosnSuccess Then
                            InitStratVars()
                            If m_bStopStrat Then RaiseEvent EnableStopStartBtn(m_iToken2Apply)
                        End If
                    Else
                        InitStratVars()
                        If m_bStopStrat Then RaiseEvent EnableStopStartBtn(m_iToken2Apply)
                    End If
                Else
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 order Partly Traded. TrdQty is  " & m_Leg2.TrdQty & ". OrdQty is " & m_Leg2.OrdQty)
                End If
                RaiseEvent UpdatedPL(m_iToken2Track, GetPL())
            Else
                ' Reached for a fill that arrives in any other phase.
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg2 order Traded. Phase at this time is " & m_iPhase & ". Looks like some confusion. Need to stop & re-start strategy")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only a confirmed leg is cancelled at once. Its status becomes Pending and is stored back
    ''' into m_Leg1 or m_Leg2 by its Leg number before CancelOrder is raised.
    ''' </summary>
    Private Sub CancOrd(ByVal leg As TinyOrdPkt, Optional ByVal sAddlMsg As String = "")
        Try
            If leg.Status = eOrdState.Confirmed Then
                leg.Status = eOrdState.Pending
                If leg.Leg = 1 Then
                    m_Leg1 = leg
                ElseIf leg.Leg = 2 Then
                    m_Leg2 = leg
                End If
                RaiseEvent CancelOrder(leg)
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Leg" & leg.Leg & " Cancel Order Placed" & sAddlMsg & ". BOI is " & leg.BrokerOrdID & ", EOI is " & leg.ExchOrdID)
            Else
                leg.CancelOnConf = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Blocks new entries and arranges for any open order to finish according to the phase. It
    ''' returns True only when no phase branch matched, for example in Searching. Otherwise it
    ''' returns the default False.
    ''' </summary>
    Public Function StopStrat() As Boolean
        Try
            m_bStopStrat = True
            If m_iPhase = eTickStratPhase.WaitForNewOrdAck Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|StopStrat called. Leg1 order is not conf yet. CancOnConf set")
                m_Leg1.CancelOnConf = True
            ElseIf m_iPhase = eTickStratPhase.NewOrdPending Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|StopStrat called. Leg1 order is Pending. SqOffOnTrd set")
                m_Leg1.SqOffOnTrd = True
            ElseIf m_iPhase = eTickStratPhase.NewOrdTraded Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|StopStrat called. Leg1 order is Traded. Posn is being sqd off")
                If m_Leg1.OrdTyp = eOrderType.Buy Then
                    SqOffPosn(False, eDirection.Long)
                Else
                    SqOffPosn(False, eDirection.Short)
                End If
            ElseIf m_iPhase = eTickStratPhase.WaitForSqOffOrdAck Then
                ' A square-off awaiting acknowledgement is left to complete.
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|StopStrat called. Leg2 order is not conf yet. CancOnConf not set as order is SqOff order")
            ElseIf m_iPhase = eTickStratPhase.SqOffOrdPending Then
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|StopStrat called. Leg2 order is Pending. SqOffOnTrd set")
                m_Leg2.SqOffOnTrd = True
            Else
                Return True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Clears the legs only if an entry is still awaiting acknowledgement. Otherwise an existing
    ''' position stays under management, and the counts and PL are kept.
    ''' </summary>
    Public Sub ReStartStrat()
        Try
            If m_iPhase = eTickStratPhase.WaitForNewOrdAck Then InitStratVars()
            m_bStopStrat = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike ReStartStrat, this always clears both legs and the phase. The PL, counts and previous
    ''' tick are left untouched.
    ''' </summary>
    Public Sub StartStrat()
        Try
            InitStratVars()
            m_bStopStrat = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub InitStratVars()
        Try
            m_iPhase = eTickStratPhase.Searching
            ' The leg numbers are set again after clearing, because CancOrd chooses the leg field
            ' by them.
            m_Leg1 = Nothing : m_Leg1.Status = eOrdState.Unrecognised : m_Leg1.Leg = 1
            m_Leg2 = Nothing : m_Leg2.Status = eOrdState.Unrecognised : m_Leg2.Leg = 2
            ' The log is opened once both scrips are set; a row added before that has none yet.
            If m_log IsNot Nothing Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Initialised variables")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns booked PL only. TotalPL adds MTMPL.
    ''' </summary>
    Private Function GetPL() As Single
        Try
            GetPL = m_BkdPL
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Private Sub UpdPL(ByVal sngPL As Single)
        Try
            m_BkdPL += sngPL
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
