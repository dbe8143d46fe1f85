' Runs a step trading strategy for one instrument token. It lays limit entry orders at evenly
' spaced price levels, and as entries fill it keeps one stop-loss and one take-profit exit order
' sized to the filled quantity. Orders are never sent from here: the class raises PlaceBuyOrd,
' PlaceSellOrd, ModifyOrder and CancelOrder, and the host reports back through UpdLocalOrdID and
' the On* callbacks, which find orders in m_Orders by local, broker or exchange id. A placement is
' confirmed in two phases: a call with a local id supplies the broker id, then a call with local
' id -1 carries the exchange id. Requests made before an order is confirmed are deferred through
' the CancelOnConf, Modf2MktOnConf and PlaceOnCanc flags. Two one-shot timers cancel leftover exit
' quantity and move a triggered stop-loss to its revised level.
Option Strict On
Option Explicit On

Imports System.Threading
Imports ClassLibrary
Imports _
    GalneVex.Custom
Imports GalneVex
Public Class clsStepStrat

#Region "Class Level Variables"

    ''' <summary>
    ''' Per-token daily log. It stays Nothing when the token is 0, because InitiateLogFile returns
    ''' early in that case.
    ''' </summary>
    Private m_log As clsWriteLog

    ''' <summary>
    ''' Current strategy settings. OnParamChange compares incoming settings against this copy before
    ''' replacing it, so it must still hold the old values while orders are adjusted.
    ''' </summary>
    Private m_SSToRun As mdlCommon1.SSToRun
    Private m_TickSize As Single

    ''' <summary>
    ''' Every order this strategy has raised, keyed by its leg number and searchable by local,
    ''' broker or exchange id. InitStratVars replaces it with an empty set.
    ''' </summary>
    Private m_Orders As clsTinyOrdPkts

    ''' <summary>
    ''' Leg counter. It is incremented before each entry, aggressive, SL or TP order, so legs start
    ''' at 1 and are not reused within an instance. Code elsewhere treats a leg of 0 as "no order
    ''' placed".
    ''' </summary>
    Private m_OrdID As Integer
    ''' <summary>
    ''' Set while PlaceSLOrder runs. Event handlers run synchronously, so a callback that re-enters
    ''' OnTrade or OnParamChange during placement sees the flag and schedules a modification instead
    ''' of placing a second SL.
    ''' </summary>
    Private m_bSLOrdInProc As Boolean
    ''' <summary>
    ''' Same guard as m_bSLOrdInProc, for the take-profit order.
    ''' </summary>
    Private m_bTPOrdInProc As Boolean

    ''' <summary>
    ''' One-shot timer, armed for 15 seconds when an exit order is marked fully traded but still
    ''' reports pending quantity. On expiry it cancels m_TPSL.
    ''' </summary>
    Private m_CancelTimer As System.Threading.Timer
    ''' <summary>
    ''' The exit order whose leftover quantity CancelPendQty cancels when m_CancelTimer fires.
    ''' </summary>
    Private m_TPSL As xCharts.mdlCommon.TinyOrdPkt

    ''' <summary>
    ''' One-shot timer, armed in OnSLTrigger for WaitOnSLTrig seconds. On expiry ModfSL moves the
    ''' stop-loss to RevSL.
    ''' </summary>
    Private m_ModfSLTimer As System.Threading.Timer

    ''' <summary>
    ''' Fraction added to or taken from the current price for aggressive orders: 0.02 is 2%, so a
    ''' buy at CMP 100 is limited near 102.
    ''' </summary>
    Private m_MktProt As Single = 0.02F

    Private m_iToken As UInt32
    Private m_iStratID As Integer
    Private m_iPosn As Integer
    ''' <summary>
    ''' Signed cash value of all fills: buys add quantity times price, sells subtract it. With
    ''' m_iPosn it gives the mark-to-market P&amp;L in OnNewPrice.
    ''' </summary>
    Private m_TrdVal As Double
    Private m_BkdPL As Single
    Private m_MTMPL As Single

    Private m_bPaused As Boolean
    ''' <summary>
    ''' Starts True, so a new instance counts as stopped until StartStrat runs. While stopped,
    ''' OnParamChange only stores settings and OnNewPrice never squares off.
    ''' </summary>
    Private m_bStopStrat As Boolean = True

#End Region

#Region "Properties"

    Public Property StepStratToRun() As mdlCommon1.SSToRun
        Get
            Return Me.m_SSToRun
        End Get
        Set(ByVal Value As mdlCommon1.SSToRun)
            Me.m_SSToRun = Value
        End Set
    End Property

    Public ReadOnly Property Token() As UInt32
        Get
            Return Me.m_iToken
        End Get
    End Property

    Public Property StratID() As Integer
        Get
            Return Me.m_iStratID
        End Get
        Set(ByVal Value As Integer)
            Me.m_iStratID = Value
        End Set
    End Property

    Public Property Posn() As Integer
        Get
            Return Me.m_iPosn
        End Get
        Set(ByVal Value As Integer)
            Me.m_iPosn = Value
        End Set
    End Property

    Public Property BkdPL() As Single
        Get
            Return Me.m_BkdPL
        End Get
        Set(ByVal Value As Single)
            Me.m_BkdPL = Value
        End Set
    End Property

    Public Property MTMPL() As Single
        Get
            Return Me.m_MTMPL
        End Get
        Set(ByVal Value As Single)
            Me.m_MTMPL = Value
        End Set
    End Property

    ''' <summary>
    ''' Booked plus mark-to-market P&amp;L, read from the two backing fields at the time of the
    ''' call.
    ''' </summary>
    Public ReadOnly Property TotalPL() As Single
        Get
            Return Me.m_BkdPL + Me.m_MTMPL
        End Get
    End Property

    Public Property Pause() As Boolean
        Get
            Return Me.m_bPaused
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bPaused = Value
        End Set
    End Property

    Public ReadOnly Property StratStopped() As Boolean
        Get
            Return Me.m_bStopStrat
        End Get
    End Property

#End Region

#Region "Events"

    Public Event OnContinue(ByVal iToken As UInt32)
    Public Event PlaceBuyOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
    Public Event PlaceSellOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
    Public Event ModifyOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
    Public Event CancelOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
    Public Event EnableStopStartBtn(ByVal iToken As UInt32)
    Public Event UpdatedPL(ByVal iToken As UInt32, ByVal sngPL As Single)
    Public Event UpdPosn(ByVal iToken As UInt32, ByVal iPosn As Integer)
    Public Event TrigStopStrat(ByVal iToken As UInt32)
    Public Event SLOrdTriggered(ByVal iToken As UInt32, ByVal bTriggered As Boolean)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Reads the tick size for the token, opens the log and creates an empty order set. Both timers
    ''' are created disarmed (due time Infinite) and are only armed by OnSLTrigger and OnTrade. Any
    ''' exception is logged and the object stays partly initialised.
    ''' </summary>
    Public Sub New(ByVal stsSToRun As mdlCommon1.SSToRun, ByVal iToken As UInt32)
        Try
            Me.m_SSToRun = stsSToRun
            Me.m_iPosn = 0
            Me.m_BkdPL = 0 : Me.m_MTMPL = 0
            Me.m_iToken = iToken

            Me.m_TickSize = mdlCommon1.g_objScripMaster.GetTickSize(iToken)

            ' The log is opened before InitStratVars so that its "Initialised variables" entry can
            ' be written.
            Me.InitiateLogFile()

            Me.InitStratVars()

            Me.m_CancelTimer = New System.Threading.Timer(AddressOf Me.CancelPendQty, Nothing, Timeout.Infinite, Timeout.Infinite)
            Me.m_ModfSLTimer = New System.Threading.Timer(AddressOf Me.ModfSL, Nothing, Timeout.Infinite, Timeout.Infinite)

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' One log file per token per day under the application's ATSLogs folder, named with the token
    ''' and a yyMMdd date.
    ''' </summary>
    Public Sub InitiateLogFile()
        If m_iToken = 0UL Then Exit Sub
        Me.m_log = New clsWriteLog(Application.StartupPath & "\ATSLogs\StepStratLog_" & CStr(Me.m_iToken) & "_" & mdlCommon1.GetDate.ToString("yyMMdd") & ".txt")
    End Sub

    ''' <summary>
    ''' Mark-to-market P&amp;L is position times price minus the signed trade value. Example: buy 10
    ''' at 100 gives position 10 and trade value 1000, so a price of 105 gives 1050 - 1000 = 50.
    ''' Selling those 10 at 106 gives position 0 and trade value -60, so P&amp;L is 60 at any price.
    ''' </summary>
    Public Sub OnNewPrice(ByVal sngCMP As Single)
        Try
            Me.m_MTMPL = CSng((Me.m_iPosn * sngCMP) - Me.m_TrdVal)
            RaiseEvent UpdatedPL(Me.m_iToken, Me.m_MTMPL)

            ' The loss check only runs while the strategy is running. Example: with LossLimit
            ' -500, a P&L of -520 squares off the exit orders and asks the host to stop the
            ' strategy through TrigStopStrat.
            If Me.m_MTMPL < Me.m_SSToRun.LossLimit AndAlso Not Me.m_bStopStrat Then
                SqOff(sngCMP)
                RaiseEvent TrigStopStrat(Me.m_iToken)
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the strategy's stopped flag, resumes a paused strategy, then lays the entry ladder
    ''' from the stored settings. The price argument is not used here.
    ''' </summary>
    Public Sub StartStrat(ByVal sngCMP As Single)
        Try
            Me.m_bStopStrat = False
            If Me.m_bPaused Then
                Me.m_bPaused = False
                RaiseEvent OnContinue(Me.m_iToken)
            End If

            'Place Entry Orders
            PlaceEntryOrders(Me.m_SSToRun)

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lays one limit entry order per price level from StartLevel up to StepTill, each of Qty in
    ''' the configured direction. The quantity guard reads the stored settings, while the levels
    ''' come from the argument. OnParamChange passes new settings here before storing them.
    ''' </summary>
    Private Sub PlaceEntryOrders(ByVal stSSToRun As mdlCommon1.SSToRun)
        Try
            ' No new ladder once the absolute position has reached QtyChk.
            If Math.Abs(Me.m_iPosn) >= Me.m_SSToRun.QtyChk Then Exit Sub

            Dim Ord As New xCharts.mdlCommon.TinyOrdPkt

            Ord.Status = xCharts.mdlCommon.eOrdState.NotPlaced

            ' Each ladder takes a fresh id from the global counter. The id is kept in m_iStratID
            ' so that later aggressive and exit orders carry the same id.
            mdlCommon1.g_iStratID += 1 : Ord.StratID = mdlCommon1.g_iStratID
            Me.m_iStratID = mdlCommon1.g_iStratID

            Ord.Token = Me.m_iToken
            Ord.OrdQty = stSSToRun.Qty : Ord.PendQty = stSSToRun.Qty

            If stSSToRun.Direction = mdlCommon1.eDirection.Long Then
                Ord.OrdTyp = eOrderType.Buy
            Else
                Ord.OrdTyp = eOrderType.Sell
            End If
            Ord.ClientCode = stSSToRun.ClientCode

            ' Example: StartLevel 100, StepValue 0.5 and StepTill 101 give orders at 100, 100.5
            ' and 101. The limit and trigger prices are both set to the level.
            Dim sngCurrLevel As Single = stSSToRun.StartLevel
            While sngCurrLevel <= stSSToRun.StepTill
                Me.m_OrdID += 1
                Ord.Leg = Me.m_OrdID
                Ord.LimitPrice = sngCurrLevel
                Ord.TrigPrice = sngCurrLevel

                ' The order is stored under its leg before the event is raised, so the host's
                ' UpdLocalOrdID call can find it by leg.
                Me.m_Orders.Add(Ord.Leg, New clsTinyOrdPkt(Ord, mdlCommon1.eSSOrdType.Entry))

                If Ord.OrdTyp = GalneVex.Custom.eOrderType.Buy Then
                    RaiseEvent PlaceBuyOrd(Ord)
                Else
                    RaiseEvent PlaceSellOrd(Ord)
                End If

                ' Rounding each step to two decimals keeps single-precision error from building
                ' up. Without it, repeated additions could drift just past StepTill and drop the
                ' last level.
                sngCurrLevel = ClassLibrary.mdlCommon.Conv2Sng(Math.Round(sngCurrLevel + stSSToRun.StepValue, 2))
            End While

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends up to AggrOrds orders, each of Qty times AggrMult, at a protected price near the
    ''' current price with no trigger. The orders reuse the current strategy id and are tracked as
    ''' Entry orders, so their fills size the exits like ladder fills do.
    ''' </summary>
    Public Sub PlaceAggrOrders(ByVal sngCMP As Single)
        Try
            If Math.Abs(Me.m_iPosn) >= Me.m_SSToRun.QtyChk Then Exit Sub

            Dim Ord As New xCharts.mdlCommon.TinyOrdPkt : Dim iSign As Integer

            Ord.Status = xCharts.mdlCommon.eOrdState.NotPlaced
            Ord.StratID = Me.m_iStratID
            Ord.Token = Me.m_iToken
            Ord.OrdQty = Me.m_SSToRun.Qty * Me.m_SSToRun.AggrMult
            Ord.PendQty = Ord.OrdQty
            iSign = 1
            If Me.m_SSToRun.Direction = mdlCommon1.eDirection.Long Then
                Ord.OrdTyp = eOrderType.Buy
            Else
                Ord.OrdTyp = eOrderType.Sell
                iSign = -1
            End If
            Ord.ClientCode = Me.m_SSToRun.ClientCode

            For i As Integer = 1 To Me.m_SSToRun.AggrOrds
                ' Each pass counts the orders sent so far plus this one, so sending stops before
                ' the total would reach QtyChk. Example: position 0, order quantity 6, QtyChk 10
                ' sends one of them.
                If Math.Abs(Me.m_iPosn + (iSign * Ord.OrdQty * i)) >= Me.m_SSToRun.QtyChk Then Exit For
                Me.m_OrdID += 1
                Ord.Leg = Me.m_OrdID
                ' The current price is raised by m_MktProt for buys, lowered for sells, and then
                ' rounded to the nearest tick.
                ' Example: CMP 250.3 and tick 0.05 give 255.306, then 5106 ticks, which is 255.30.
                Ord.LimitPrice = CSng(Math.Round(sngCMP * (1 + iSign * Me.m_MktProt) / Me.m_TickSize) * Me.m_TickSize)
                Ord.TrigPrice = 0
                Me.m_Orders.Add(Ord.Leg, New clsTinyOrdPkt(Ord, mdlCommon1.eSSOrdType.Entry))
                If Ord.OrdTyp = GalneVex.Custom.eOrderType.Buy Then
                    RaiseEvent PlaceBuyOrd(Ord)
                Else
                    RaiseEvent PlaceSellOrd(Ord)
                End If
            Next

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records the local id the host gave the order with this leg. This is what lets the first
    ''' phase of OnPlaceSuccess, which passes a local id, find it.
    ''' </summary>
    Public Sub UpdLocalOrdID(ByVal iLeg As Integer, ByVal iLOI As Integer)
        Try
            Me.m_Orders(iLeg).LocalOrdID = iLOI
            Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|LocalOrderID of " & Me.m_Orders(iLeg).SSOrdType.ToString & " Order @ Rs" & Me.m_Orders(iLeg).OrdPkt.LimitPrice.ToString("#,##0.00") & " updated to " & CStr(iLOI))
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks the rejected order up by local id, then by broker id. It acts only when the returned
    ''' entry's id equals the one given, and then it logs the rejection and sets its traded quantity
    ''' to 0.
    ''' </summary>
    Public Sub OnPlaceReject(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal LocalOrdID As Integer, Optional ByVal BrokOrdID As ULong = 0UL)
        Try
            Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByLOI(LocalOrdID)

            Dim bToProcess As Boolean
            If ArrOrd.OrdPkt.LocalOrdID = LocalOrdID Then
                bToProcess = True
            Else
                ArrOrd = Me.m_Orders.GetOrdByBOI(BrokOrdID)
                If ArrOrd.OrdPkt.BrokerOrdID = BrokOrdID Then bToProcess = True
            End If

            If bToProcess Then
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Rejected. LOI is " & ArrOrd.OrdPkt.LocalOrdID & ", BOI is " & ArrOrd.OrdPkt.BrokerOrdID)
                ArrOrd.TrdQty = 0
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exchange rejection: the order is found by broker id, logged, and its traded quantity set to
    ''' 0.
    ''' </summary>
    Public Sub OnPlaceRejectByExch(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal BrokOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByBOI(BrokOrdID)

            If ArrOrd.OrdPkt.BrokerOrdID = BrokOrdID Then
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Rejected by Exch. BOI is " & ArrOrd.OrdPkt.BrokerOrdID & ", EOI is " & ArrOrd.OrdPkt.ExchOrdID)
                ArrOrd.TrdQty = 0
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A local id other than -1 is the first confirmation phase, which stores the broker id. A
    ''' local id of -1 is the exchange phase, matched by broker id, which records the exchange id
    ''' and time through the order's own OnPlaceSuccess.
    ''' </summary>
    Public Sub OnPlaceSuccess(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If LocalOrdID <> -1 Then
                Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByLOI(LocalOrdID)
                If ArrOrd.OrdPkt.LocalOrdID = LocalOrdID Then
                    ArrOrd.BrokerOrdID = BrokerOrdID
                    Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|BrokerOrdID of " & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " updated to " & CStr(BrokerOrdID))
                Else
                    Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|OrdPkt with LOI of " & CStr(LocalOrdID) & " not found. BOI is " & CStr(BrokerOrdID))
                End If
            Else
                Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByBOI(BrokerOrdID)
                If ArrOrd.OrdPkt.BrokerOrdID = BrokerOrdID Then
                    ArrOrd.OnPlaceSuccess(sExchOrdID, ExchTime)
                    Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Placed. BOI is " & ArrOrd.OrdPkt.BrokerOrdID & ", EOI is " & ArrOrd.OrdPkt.ExchOrdID)

                    ' A cancel requested before confirmation set CancelOnConf, so the cancel is
                    ' sent now. A modification requested early instead cancels the order and sets
                    ' PlaceOnCanc, and OnCancelSuccess then places a replacement sized to the
                    ' current position.
                    If ArrOrd.OrdPkt.CancelOnConf Then
                        CancOrd(ArrOrd.OrdPkt)
                        ArrOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
                    ElseIf ArrOrd.OrdPkt.Modf2MktOnConf Then
                        Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Cancelling " & ArrOrd.SSOrdType.ToString & " Order (on conf) instead of Modification")
                        CancOrd(ArrOrd.OrdPkt)
                        ArrOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
                        ArrOrd.PlaceOnCanc = True
                    End If
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnCancelReject(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal sExchOrdID As String)
        Try

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel confirmations are matched by exchange id. A cancelled SL or TP with PlaceOnCanc is
    ''' replaced at once with a new order for the absolute position. Otherwise its packet is
    ''' cleared.
    ''' </summary>
    Public Sub OnCancelSuccess(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByEOI(sExchOrdID)
            If ArrOrd.OrdPkt.ExchOrdID = sExchOrdID Then
                ArrOrd.Status = xCharts.mdlCommon.eOrdState.Cancelled
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Cancel Order Success. BOI is " & ArrOrd.OrdPkt.BrokerOrdID & ", EOI is " & ArrOrd.OrdPkt.ExchOrdID)

                If (ArrOrd.SSOrdType = mdlCommon1.eSSOrdType.TakeProfit OrElse ArrOrd.SSOrdType = mdlCommon1.eSSOrdType.StopLoss) Then
                    If ArrOrd.OrdPkt.PlaceOnCanc Then
                        If ArrOrd.SSOrdType = mdlCommon1.eSSOrdType.StopLoss Then
                            Me.m_bSLOrdInProc = True
                            ' The replacement uses the whole current position rather than the old
                            ' order's quantity. This is how a size increase deferred through
                            ' Modf2MktOnConf reaches the exchange.
                            PlaceSLOrder(Math.Abs(Me.m_iPosn))
                            Me.m_bSLOrdInProc = False
                        ElseIf ArrOrd.SSOrdType = mdlCommon1.eSSOrdType.TakeProfit Then
                            Me.m_bTPOrdInProc = True
                            PlaceTPOrder(Math.Abs(Me.m_iPosn))
                            Me.m_bTPOrdInProc = False
                        End If
                    Else
                        ArrOrd.OrdPkt = Nothing
                    End If
                End If
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Broker rejection of a modification: the order is found by broker id and its own
    ''' OnModifyReject handles the state.
    ''' </summary>
    Public Sub OnModifyReject(ByVal BrokerOrdID As ULong)
        Try
            Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByBOI(BrokerOrdID)
            If ArrOrd.OrdPkt.BrokerOrdID = BrokerOrdID Then
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Modify Order Rejected. BOI is " & ArrOrd.OrdPkt.BrokerOrdID & ", EOI is " & ArrOrd.OrdPkt.ExchOrdID)
                ArrOrd.OnModifyReject()
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same two phases as OnPlaceSuccess, including the deferred cancel and replace
    ''' handling once the modification is confirmed.
    ''' </summary>
    Public Sub OnModifySuccess(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If LocalOrdID <> -1 Then
                Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByLOI(LocalOrdID)
                If ArrOrd.OrdPkt.LocalOrdID = LocalOrdID Then
                    ArrOrd.BrokerOrdID = BrokerOrdID
                    Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|BrokerOrdID of " & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " on Modification updated to " & CStr(BrokerOrdID))
                Else
                    Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|OrdPkt with LOI of " & CStr(LocalOrdID) & " not found. BOI is " & CStr(BrokerOrdID) & " - OnModifySuccess")
                End If
            Else
                ' The order is looked up by broker id first and then by exchange id. A pending
                ' cancel takes precedence over a pending modification.
                Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByBOI(BrokerOrdID)

                Dim bToProcess As Boolean
                If ArrOrd.OrdPkt.BrokerOrdID = BrokerOrdID Then
                    bToProcess = True
                Else
                    ArrOrd = Me.m_Orders.GetOrdByEOI(sExchOrdID)
                    If ArrOrd.OrdPkt.ExchOrdID = sExchOrdID Then bToProcess = True
                End If

                If bToProcess Then
                    ArrOrd.OnModifySuccess(ExchTime)
                    Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Placed. BOI is " & ArrOrd.OrdPkt.BrokerOrdID & ", EOI is " & ArrOrd.OrdPkt.ExchOrdID)

                    If ArrOrd.OrdPkt.CancelOnConf Then
                        CancOrd(ArrOrd.OrdPkt)
                        ArrOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
                    ElseIf ArrOrd.OrdPkt.Modf2MktOnConf Then
                        Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Cancelling " & ArrOrd.SSOrdType.ToString & " Order (on conf) instead of Modification")
                        CancOrd(ArrOrd.OrdPkt)
                        ArrOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
                        ArrOrd.PlaceOnCanc = True
                    End If
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exchange rejection of a modification, handled the same way as OnModifyReject.
    ''' </summary>
    Public Sub OnModifyRejectByExch(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByBOI(BrokerOrdID)
            If ArrOrd.OrdPkt.BrokerOrdID = BrokerOrdID Then
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Modify Order Rejected by Exch. BOI is " & ArrOrd.OrdPkt.BrokerOrdID & ", EOI is " & ArrOrd.OrdPkt.ExchOrdID)
                ArrOrd.OnModifyReject()
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The triggered order is found by broker id, or failing that by exchange id, and its trigger
    ''' price is cleared. For a stop-loss with a limit price and a positive WaitOnSLTrig, ModfSL is
    ''' scheduled: for example, a wait of 5 arms the timer for 5000 ms.
    ''' </summary>
    Public Sub OnSLTrigger(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String)
        Try
            Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByBOI(BrokerOrdID)

            Dim bToProcess As Boolean
            If ArrOrd.OrdPkt.BrokerOrdID = BrokerOrdID Then
                bToProcess = True
            Else
                ArrOrd = Me.m_Orders.GetOrdByEOI(sExchOrdID)
                If ArrOrd.OrdPkt.ExchOrdID = sExchOrdID Then
                    bToProcess = True
                End If
            End If

            If bToProcess Then
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Stoploss Triggered. BOI is " & ArrOrd.OrdPkt.BrokerOrdID & ", EOI is " & ArrOrd.OrdPkt.ExchOrdID)

                ArrOrd.TrigPrice = 0

                If ArrOrd.SSOrdType = mdlCommon1.eSSOrdType.StopLoss Then
                    ' Tells the host that the stop-loss has triggered. PlaceSLOrder raises the
                    ' same event with False when a new SL is placed.
                    RaiseEvent SLOrdTriggered(Me.m_iToken, True)

                    If Not Me.m_SSToRun.SLAtMkt Then
                        If Me.m_SSToRun.WaitOnSLTrig > 0 Then
                            Me.m_ModfSLTimer.Change(Me.m_SSToRun.WaitOnSLTrig * 1000, Timeout.Infinite)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the order, the position and the trade value from a fill, then manages the exits. An
    ''' entry fill places the SL and TP for the fill quantity, or enlarges the existing ones by that
    ''' quantity. An exit fill handles the other exit order as one-cancels-other.
    ''' </summary>
    Public Sub OnTrade(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal sExchOrdID As String, ByVal iTrdQty As Integer, ByVal sngTrdPrice As Single)
        Try
            Dim ArrOrd As clsTinyOrdPkt = Me.m_Orders.GetOrdByEOI(sExchOrdID)

            If ArrOrd.OrdPkt.ExchOrdID = sExchOrdID Then
                ArrOrd.OnTradeConf(iTrdQty, sngTrdPrice)

                If ArrOrd.OrdPkt.TrdQty >= ArrOrd.OrdPkt.OrdQty Then
                    Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Fully Traded. Qty is " & CStr(ArrOrd.OrdPkt.TrdQty) & ", ATP is " & CStr(ArrOrd.OrdPkt.ATP))
                Else
                    Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|" & ArrOrd.SSOrdType.ToString & " Order @ Rs" & ArrOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & " Partly Traded. TrdQty is " & CStr(ArrOrd.OrdPkt.TrdQty) & ", OrdQty is " & CStr(ArrOrd.OrdPkt.OrdQty))
                End If
            End If

            ' Buys add to the position and to the trade value, and sells subtract from both.
            ' Example: a sell of 4 at 50 moves the position by -4 and the trade value by -200.
            Dim iSign As Integer = 1
            If ArrOrd.OrdPkt.OrdTyp = eOrderType.Sell Then iSign = -1
            Me.m_iPosn += (iSign * iTrdQty)
            Me.m_TrdVal += iSign * (iTrdQty * sngTrdPrice)
            RaiseEvent UpdPosn(Me.m_iToken, Me.m_iPosn)

            If ArrOrd.SSOrdType = mdlCommon1.eSSOrdType.Entry Then
                Dim SLOrd As clsTinyOrdPkt = Me.m_Orders.SLOrd
                ' No SL yet (no slot, or a slot whose leg is 0), and none being placed: place one
                ' for just this fill quantity.
                If (SLOrd Is Nothing OrElse SLOrd.OrdPkt.Leg = 0) AndAlso Not Me.m_bSLOrdInProc Then
                    Me.m_bSLOrdInProc = True
                    PlaceSLOrder(iTrdQty)
                    Me.m_bSLOrdInProc = False
                Else
                    'Modify Old SL Order
                    Dim sngNewSL As Single = -1
                    If SLOrd.OrdPkt.LimitPrice <> Me.m_SSToRun.SL Then
                        sngNewSL = Me.m_SSToRun.SL
                    End If
                    ' A live SL is enlarged by the fill quantity straight away. If it is still
                    ' unconfirmed or being placed, Modf2MktOnConf is set so that on confirmation
                    ' it is cancelled and replaced for the full position.
                    If SLOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.Placed AndAlso Not Me.m_bSLOrdInProc Then
                        ModfOrd(SLOrd, iTrdQty, -1, Me.m_SSToRun.SLAtMkt)
                    Else
                        SLOrd.Modf2MktOnConf = True
                        Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Scheduled SLOrd for Modf to " & CStr(SLOrd.OrdPkt.OrdQty) & " lots at " & SLOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & ";" & SLOrd.OrdPkt.TrigPrice.ToString("#,##0.00"))
                    End If
                End If

                Dim TPOrd As clsTinyOrdPkt = Me.m_Orders.TPOrd
                If (TPOrd Is Nothing OrElse TPOrd.OrdPkt.Leg = 0) AndAlso Not Me.m_bTPOrdInProc Then
                    Me.m_bTPOrdInProc = True
                    PlaceTPOrder(iTrdQty)
                    Me.m_bTPOrdInProc = False
                Else
                    'Modify Old TP Order
                    Dim sngNewTP As Single = -1
                    If TPOrd.OrdPkt.LimitPrice <> Me.m_SSToRun.TakeProfit1 Then
                        sngNewTP = Me.m_SSToRun.TakeProfit1
                    End If
                    If TPOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.Placed AndAlso Not Me.m_bTPOrdInProc Then
                        ModfOrd(TPOrd, iTrdQty, -1, False)
                    Else
                        TPOrd.Modf2MktOnConf = True
                        Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Scheduled TPOrd for Modf to " & CStr(TPOrd.OrdPkt.OrdQty) & " lots at " & TPOrd.OrdPkt.LimitPrice.ToString("#,##0.00"))
                    End If
                End If

                ' Once the position reaches QtyChk, the remaining entry orders are cancelled so no
                ' more fills can add to it.
                If Math.Abs(Me.m_iPosn) >= Me.m_SSToRun.QtyChk Then CancPendOrds()
            ElseIf ArrOrd.SSOrdType = mdlCommon1.eSSOrdType.StopLoss OrElse ArrOrd.SSOrdType = mdlCommon1.eSSOrdType.TakeProfit Then
                ' When the SL is fully traded, the pending ModfSL timer is stopped. With nothing
                ' pending, the SL slot is cleared and the TP is cancelled. If quantity is still
                ' pending, that SL is kept in m_TPSL and cancelled after 15 seconds.
                If Me.m_Orders.SLOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.FullyTraded Then
                    Me.m_ModfSLTimer.Change(Timeout.Infinite, Timeout.Infinite)
                    If Me.m_Orders.SLOrd.OrdPkt.PendQty = 0 Then
                        Me.m_CancelTimer.Change(Timeout.Infinite, Timeout.Infinite)
                        Me.m_Orders.SLOrd.OrdPkt = Nothing
                        CancOrd(Me.m_Orders.TPOrd.OrdPkt)
                        Me.m_Orders.TPOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
                    Else
                        Me.m_TPSL = Me.m_Orders.SLOrd.OrdPkt
                        Me.m_CancelTimer.Change(15000, Timeout.Infinite)
                    End If
                ElseIf Me.m_Orders.TPOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.FullyTraded Then
                    If Me.m_Orders.TPOrd.OrdPkt.PendQty = 0 Then
                        Me.m_CancelTimer.Change(Timeout.Infinite, Timeout.Infinite)
                        Me.m_Orders.TPOrd.OrdPkt = Nothing
                        CancOrd(Me.m_Orders.SLOrd.OrdPkt)
                        Me.m_Orders.SLOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
                    Else
                        Me.m_TPSL = Me.m_Orders.TPOrd.OrdPkt
                        Me.m_CancelTimer.Change(15000, Timeout.Infinite)
                    End If
                End If
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Modifies directly only if more than 1000 ms have passed since the order's exchange time.
    ''' Example: exchange time 10,000,000 ms and now 10,000,600 ms is a gap of 600, so the order is
    ''' cancelled instead and PlaceOnCanc is set for OnCancelSuccess to re-place it.
    ''' </summary>
    Private Sub ModfOrd(ByRef objOrd As clsTinyOrdPkt, ByVal iIncrQty As Integer, ByVal sngNewPrice As Single, ByVal bAtMkt As Boolean)
        Try
            If dt2ms(GetDate) - objOrd.OrdPkt.ExchTimeMS > 1000 Then
                objOrd.PreModify(iIncrQty, sngNewPrice, bAtMkt)
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|[Common]Modified " & objOrd.SSOrdType.ToString & " Order to " & CStr(objOrd.OrdPkt.OrdQty) & " lots at " & objOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & ";" & objOrd.OrdPkt.TrigPrice.ToString("#,##0.00"))
                RaiseEvent ModifyOrder(objOrd.OrdPkt)
            Else
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|[Common]Cancelling " & objOrd.SSOrdType.ToString & " Order (on conf) instead of Modification")
                CancOrd(objOrd.OrdPkt)
                objOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
                objOrd.PlaceOnCanc = True
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels every pending entry order. Unconfirmed ones get CancelOnConf through CancOrd. Each
    ''' is marked NotPlaced at once, without waiting for the cancel to be confirmed.
    ''' </summary>
    Private Sub CancPendOrds()
        Try
            Dim ArrOrd() As clsTinyOrdPkt = Me.m_Orders.GetPendEntryOrders
            For Each objOrd As clsTinyOrdPkt In ArrOrd
                CancOrd(objOrd.OrdPkt)
                objOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
            Next
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The stop-loss is on the side opposite the strategy direction and has a trigger at SL. Its
    ''' limit is SL, or 0 when SLAtMkt is set.
    ''' </summary>
    Private Sub PlaceSLOrder(ByVal iQty As Integer)
        Try
            Dim Ord As New xCharts.mdlCommon.TinyOrdPkt

            Ord.Status = xCharts.mdlCommon.eOrdState.NotPlaced
            Ord.StratID = Me.m_iStratID : Ord.Token = Me.m_iToken : Ord.OrdQty = iQty : Ord.PendQty = iQty
            If Me.m_SSToRun.Direction = mdlCommon1.eDirection.Long Then
                Ord.OrdTyp = eOrderType.Sell
            Else
                Ord.OrdTyp = eOrderType.Buy
            End If
            Dim iSign As Integer = -1
            If Ord.OrdTyp = GalneVex.Custom.eOrderType.Sell Then iSign = 1

            Ord.ClientCode = Me.m_SSToRun.ClientCode

            Me.m_OrdID += 1
            Ord.Leg = Me.m_OrdID
            If Me.m_SSToRun.SLAtMkt Then
                Ord.LimitPrice = 0
            Else
                Ord.LimitPrice = Me.m_SSToRun.SL
            End If
            Ord.TrigPrice = Me.m_SSToRun.SL

            Me.m_Orders.Add(Ord.Leg, New clsTinyOrdPkt(Ord, mdlCommon1.eSSOrdType.StopLoss))
            If Ord.OrdTyp = GalneVex.Custom.eOrderType.Buy Then
                RaiseEvent PlaceBuyOrd(Ord)
            Else
                RaiseEvent PlaceSellOrd(Ord)
            End If

            Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Placed SLOrd " & CStr(Ord.OrdQty) & " lots at " & Ord.LimitPrice.ToString("#,##0.00"))

            RaiseEvent SLOrdTriggered(Me.m_iToken, False)

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The take-profit is on the side opposite the strategy direction, with a limit of TakeProfit1.
    ''' No trigger price is set on it.
    ''' </summary>
    Private Sub PlaceTPOrder(ByVal iQty As Integer)
        Try
            Dim Ord As New xCharts.mdlCommon.TinyOrdPkt

            Ord.Status = xCharts.mdlCommon.eOrdState.NotPlaced
            Ord.StratID = Me.m_iStratID : Ord.Token = Me.m_iToken : Ord.OrdQty = iQty : Ord.PendQty = iQty
            If Me.m_SSToRun.Direction = mdlCommon1.eDirection.Long Then
                Ord.OrdTyp = eOrderType.Sell
            Else
                Ord.OrdTyp = eOrderType.Buy
            End If
            Dim iSign As Integer = -1
            If Ord.OrdTyp = GalneVex.Custom.eOrderType.Sell Then iSign = 1

            Ord.ClientCode = Me.m_SSToRun.ClientCode

            Me.m_OrdID += 1
            Ord.Leg = Me.m_OrdID
            Ord.LimitPrice = Me.m_SSToRun.TakeProfit1

            Me.m_Orders.Add(Ord.Leg, New clsTinyOrdPkt(Ord, mdlCommon1.eSSOrdType.TakeProfit))
            If Ord.OrdTyp = GalneVex.Custom.eOrderType.Buy Then
                RaiseEvent PlaceBuyOrd(Ord)
            Else
                RaiseEvent PlaceSellOrd(Ord)
            End If

            Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Placed TPOrd " & CStr(Ord.OrdQty) & " lots at " & Ord.LimitPrice.ToString("#,##0.00"))

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' While stopped, the new settings are only stored. While running, a change of level, step, end
    ''' or direction rebuilds the ladder, and a change of quantity alone resizes the pending entries
    ''' by the difference (Qty 5 to 8 adds 3). Live SL and TP orders are repriced when SL or
    ''' TakeProfit1 changes. The settings are stored last because every comparison needs the old
    ''' values.
    ''' </summary>
    Public Sub OnParamChange(ByVal stSSToRun As mdlCommon1.SSToRun)
        Try
            If Me.m_bStopStrat Then
                Me.m_SSToRun = stSSToRun
            Else
                If stSSToRun.StartLevel <> Me.m_SSToRun.StartLevel OrElse stSSToRun.StepValue <> Me.m_SSToRun.StepValue OrElse stSSToRun.StepTill <> Me.m_SSToRun.StepTill OrElse stSSToRun.Direction <> Me.m_SSToRun.Direction Then
                    CancPendOrds()
                    PlaceEntryOrders(stSSToRun)
                ElseIf stSSToRun.Qty <> Me.m_SSToRun.Qty Then
                    Dim ArrOrd() As clsTinyOrdPkt = Me.m_Orders.GetPendEntryOrders
                    For iTmp As Integer = 0 To ArrOrd.Length - 1
                        ModfOrd(ArrOrd(iTmp), stSSToRun.Qty - Me.m_SSToRun.Qty, -1, False)
                    Next
                End If

                If stSSToRun.SL <> Me.m_SSToRun.SL AndAlso Me.m_Orders.SLOrd IsNot Nothing AndAlso Me.m_Orders.SLOrd.OrdPkt.Leg <> 0 Then
                    Dim SLOrd As clsTinyOrdPkt = Me.m_Orders.SLOrd
                    If SLOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.Placed AndAlso Not Me.m_bSLOrdInProc Then
                        ' The quantity change is 0, so only the price moves. The at-market choice
                        ' still comes from the old settings, since they have not been replaced
                        ' yet.
                        ModfOrd(SLOrd, 0, stSSToRun.SL, Me.m_SSToRun.SLAtMkt)
                    Else
                        SLOrd.Modf2MktOnConf = True
                        Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Scheduled SLOrd for Modf on Param Chg to " & CStr(SLOrd.OrdPkt.OrdQty) & " lots at " & SLOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & ";" & SLOrd.OrdPkt.TrigPrice.ToString("#,##0.00"))
                    End If
                End If

                If stSSToRun.TakeProfit1 <> Me.m_SSToRun.TakeProfit1 AndAlso Me.m_Orders.TPOrd IsNot Nothing AndAlso Me.m_Orders.TPOrd.OrdPkt.Leg <> 0 Then
                    Dim TPOrd As clsTinyOrdPkt = Me.m_Orders.TPOrd
                    If TPOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.Placed AndAlso Not Me.m_bTPOrdInProc Then
                        ModfOrd(TPOrd, 0, stSSToRun.TakeProfit1, False)
                    Else
                        TPOrd.Modf2MktOnConf = True
                        Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Scheduled TPOrd for Modf on Param Chg to " & CStr(TPOrd.OrdPkt.OrdQty) & " lots at " & TPOrd.OrdPkt.LimitPrice.ToString("#,##0.00"))
                    End If
                End If

                Me.m_SSToRun = stSSToRun
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the strategy stopped, which ends the loss-limit check, and cancels pending entries.
    ''' The SL and TP orders are left in place. It returns True, or False if an exception ends it
    ''' early, because the function then reaches its end without a Return.
    ''' </summary>
    Public Function StopStrat() As Boolean
        Try
            Me.m_bStopStrat = True

            CancPendOrds()

            If Me.m_log IsNot Nothing Then
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Strategy Stopped")
            End If

            Return True
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Closes the position through the exit orders rather than a new order. The surviving exit is
    ''' modified to price 0, the same value PlaceSLOrder uses for an at-market SL. Nothing happens
    ''' unless both the SL and TP slots exist.
    ''' </summary>
    Public Function SqOff(ByVal sngCMP As Single) As Boolean
        Try
            Me.m_log.Add(mdlCommon1.GetDate.ToString("HH:mm:ss.ffff") & "|SquareOff clicked")

            Dim SLOrd As clsTinyOrdPkt = Me.m_Orders.SLOrd
            Dim TPOrd As clsTinyOrdPkt = Me.m_Orders.TPOrd
            If SLOrd IsNot Nothing AndAlso TPOrd IsNot Nothing Then
                If SLOrd.OrdPkt.Leg = 0 AndAlso TPOrd.OrdPkt.Leg = 0 Then
                    Me.m_log.Add(mdlCommon1.GetDate.ToString("HH:mm:ss.ffff") & "|SquareOff not initiated as SL/TP orders dont seem to be placed yet")
                ElseIf SLOrd.OrdPkt.Leg = 0 AndAlso TPOrd.OrdPkt.Leg <> 0 Then
                    If TPOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.Placed Then
                        ModfOrd(TPOrd, 0, 0, False)
                    Else
                        TPOrd.Modf2MktOnConf = True
                    End If
                ElseIf SLOrd.OrdPkt.Leg <> 0 AndAlso TPOrd.OrdPkt.Leg = 0 Then
                    If SLOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.Placed Then
                        ModfOrd(SLOrd, 0, 0, Me.m_SSToRun.SLAtMkt)
                    Else
                        SLOrd.Modf2MktOnConf = True
                    End If
                ElseIf SLOrd.OrdPkt.Leg <> 0 AndAlso TPOrd.OrdPkt.Leg <> 0 Then
                    ' When both exits are live, the one nearer the current price is kept. Example:
                    ' CMP 100, SL 95, TP 110 gives distances 5 and 10, so the TP is cancelled and
                    ' the SL is converted.
                    If Math.Abs(sngCMP - SLOrd.OrdPkt.LimitPrice) > Math.Abs(sngCMP - TPOrd.OrdPkt.LimitPrice) Then
                        CancOrd(SLOrd.OrdPkt)
                        SLOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
                        If TPOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.Placed Then
                            ModfOrd(TPOrd, 0, 0, False)
                        Else
                            TPOrd.Modf2MktOnConf = True
                        End If
                    Else
                        CancOrd(TPOrd.OrdPkt)
                        TPOrd.Status = xCharts.mdlCommon.eOrdState.NotPlaced
                        If SLOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.Placed Then
                            ModfOrd(SLOrd, 0, 0, Me.m_SSToRun.SLAtMkt)
                        Else
                            SLOrd.Modf2MktOnConf = True
                        End If
                    End If
                Else
                    Me.m_log.Add(mdlCommon1.GetDate.ToString("HH:mm:ss.ffff") & "|SquareOff not initiated due to some other reason")
                End If
            End If
            Return True
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sends the cancel only for a Placed order. Otherwise it sets CancelOnConf on the packet
    ''' passed ByRef, and the confirmation handlers issue the cancel later.
    ''' </summary>
    Private Sub CancOrd(ByRef Ord As xCharts.mdlCommon.TinyOrdPkt, Optional ByVal sAddlMsg As String = "")
        Try
            If Ord.Status = xCharts.mdlCommon.eOrdState.Placed Then
                RaiseEvent CancelOrder(Ord)
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Leg" & CStr(Ord.Leg) & " Cancel Order Placed" & sAddlMsg & ". BOI is " & CStr(Ord.BrokerOrdID) & ", EOI is " & Ord.ExchOrdID)
            Else
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Leg" & CStr(Ord.Leg) & " CancelOnConf set to TRUE " & sAddlMsg & ". BOI is " & CStr(Ord.BrokerOrdID) & ", EOI is " & Ord.ExchOrdID)
                Ord.CancelOnConf = True
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Discards all tracked orders by replacing the order set.
    ''' </summary>
    Private Sub InitStratVars(Optional ByVal sMsg As String = "")
        Try
            Me.m_Orders = New clsTinyOrdPkts
            If Me.m_log IsNot Nothing Then
                Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Initialised variables" & sMsg)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Timer callback, run on a thread-pool thread. It disarms the timer first so that it acts
    ''' once, then cancels the stored exit order.
    ''' </summary>
    Private Sub CancelPendQty(ByVal state As Object)
        Try
            Me.m_CancelTimer.Change(Timeout.Infinite, Timeout.Infinite)
            CancOrd(Me.m_TPSL)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Timer callback that moves a triggered limit stop-loss to RevSL, keeping its quantity. It
    ''' skips a missing, unplaced or fully traded SL. It goes straight to PreModify, so the
    ''' one-second check in ModfOrd does not apply.
    ''' </summary>
    Private Sub ModfSL(ByVal state As Object)
        Try
            Me.m_ModfSLTimer.Change(Timeout.Infinite, Timeout.Infinite)

            Dim SLOrd As clsTinyOrdPkt = Me.m_Orders.SLOrd
            If SLOrd Is Nothing OrElse SLOrd.OrdPkt.Leg = 0 OrElse SLOrd.OrdPkt.Status = xCharts.mdlCommon.eOrdState.FullyTraded Then Exit Sub
            SLOrd.PreModify(0, Me.m_SSToRun.RevSL, Me.m_SSToRun.SLAtMkt)
            Me.m_log.Add(GetDate.ToString("HH:mm:ss.ffff") & "|Modified SLOrd to " & CStr(SLOrd.OrdPkt.OrdQty) & " lots at " & SLOrd.OrdPkt.LimitPrice.ToString("#,##0.00") & ";" & SLOrd.OrdPkt.TrigPrice.ToString("#,##0.00"))
            RaiseEvent ModifyOrder(SLOrd.OrdPkt)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

End Class
