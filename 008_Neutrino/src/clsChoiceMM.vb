' Runs a market-making strategy that copies the depth of one instrument (the tracked token) onto
' another (the applied token). Each depth level per side becomes a limit order whose quantity is
' the level's quantity times a per-level rule, and whose price is the level's price divided by
' another rule and snapped to the tick size. CheckStrat drives it on each depth update: it places
' orders into free slots and otherwise modifies confirmed ones, and all order traffic leaves
' through the events. The host reports back through the leg, place, modify, cancel and trade
' callbacks, which find the slot by leg number or by local, broker or exchange ID and move its
' status. Nothing is sent until StartStrat clears the stop flag, and StopStrat cancels every slot.
Option Explicit On

Imports xCharts.mdlCommon
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports System.Math

''' <summary>
''' Bid slots use legs 1, 2, … and ask slots use 51, 52, …, so a single leg number tells the side
''' and the depth level. eOrd_PlacePend marks any request in flight, whether place, modify or
''' cancel. Status -1 (cancelled) and 0 (never used) mark a free slot.
''' </summary>
Public Class clsChoiceMM
    Public Event PlaceBuyOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
    Public Event PlaceSellOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
    Public Event ModifyOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
    Public Event CancelOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
    Public Event EnableStopStartBtn(ByVal iToken As UInteger)
    Private m_log As ClassLibrary.clsWriteLog
    ''' <summary>
    ''' BQRules/BRRules are indexed per bid level and AQRules/ARRules per ask level. A zero in
    ''' either rule of a level switches that level off. The bid loops read BRRules with BQRules'
    ''' index, so BRRules must be at least as long as BQRules; the same holds for ARRules and
    ''' AQRules.
    ''' </summary>
    Private m_CMMToRun As xCharts.mdlCommon.CMMToRun
    ''' <summary>
    ''' Divisor used to snap prices to the grid. It is refreshed whenever Token2Apply changes,
    ''' because prices are computed for that instrument.
    ''' </summary>
    Private m_TickSize As Single
    Private m_LotSize As Integer
    ''' <summary>
    ''' One slot per depth level. CheckStrat, the callbacks and CancOrd read a slot, change it and
    ''' write it back into the array.
    ''' </summary>
    Private m_Bids() As xCharts.mdlCommon.TinyOrdPkt = New xCharts.mdlCommon.TinyOrdPkt() {}
    Private m_Asks() As xCharts.mdlCommon.TinyOrdPkt = New xCharts.mdlCommon.TinyOrdPkt() {}
    ''' <summary>
    ''' Holds a slot as it was when a modify was sent, so that a modify reject can restore the last
    ''' accepted order. It is reset to Nothing when the modify is settled; that gives it status 0,
    ''' and AddFillToSnapshot then ignores it.
    ''' </summary>
    Private m_OldBids() As xCharts.mdlCommon.TinyOrdPkt = New xCharts.mdlCommon.TinyOrdPkt() {}
    Private m_OldAsks() As xCharts.mdlCommon.TinyOrdPkt = New xCharts.mdlCommon.TinyOrdPkt() {}
    ''' <summary>
    ''' Level-0 prices last confirmed by the exchange, tightened early when a level-0 modify is
    ''' sent. They stop a new bid from reaching the own best ask and a new ask from reaching the own
    ''' best bid. Both start at 0, so no bid can be modified until an ask at level 0 has been
    ''' confirmed. InitStratVars does not reset them.
    ''' </summary>
    Private m_ConfBestBid As Single
    Private m_ConfBestAsk As Single
    ''' <summary>
    ''' Previous depth update, used only for its top bid to choose the modify order. It is first
    ''' read after the opening tick has already been stored, because that tick places level 0 and
    ''' skips modifying.
    ''' </summary>
    Private m_LastMD As MktDepth
    Private m_ProCli As eProCli
    Private m_iToken2Track As UInteger
    Private m_iToken2Apply As UInteger
    Private m_iStratID As Integer
    ''' <summary>
    ''' Starts as True in the constructor, so CheckStrat does nothing until StartStrat succeeds.
    ''' </summary>
    Private m_bStopStrat As Boolean

    Public Property CMMToRun() As xCharts.mdlCommon.CMMToRun
        Get
            Return m_CMMToRun
        End Get
        Set(ByVal stCMMToRun As xCharts.mdlCommon.CMMToRun)
            m_CMMToRun = stCMMToRun
        End Set
    End Property

    ''' <summary>
    ''' Setting the token also reopens the log under a name built from both tokens.
    ''' </summary>
    Public Property Token2Track() As UInteger
        Get
            Return m_iToken2Track
        End Get
        Set(ByVal iToken As UInteger)
            m_iToken2Track = iToken
            InitateLogFile()
        End Set
    End Property

    ''' <summary>
    ''' Besides reopening the log, this reloads the tick size, so later prices are snapped to the
    ''' new instrument's grid.
    ''' </summary>
    Public Property Token2Apply() As UInteger
        Get
            Return m_iToken2Apply
        End Get
        Set(ByVal iToken As UInteger)
            m_iToken2Apply = iToken
            InitateLogFile()
            m_TickSize = g_objScripMaster.GetTickSize(m_iToken2Apply)
            m_LotSize = g_objScripMaster.GetMarketLot(m_iToken2Apply)
        End Set
    End Property

    Public Property StratID() As Integer
        Get
            Return m_iStratID
        End Get
        Set(ByVal iStratID As Integer)
            m_iStratID = iStratID
        End Set
    End Property

    Public ReadOnly Property StratStopped() As Boolean
        Get
            Return m_bStopStrat
        End Get
    End Property

    ''' <summary>
    ''' Any exception is only logged and not rethrown, so a failure part-way leaves the fields set
    ''' up to that point.
    ''' </summary>
    Public Sub New(ByVal stCMMToRun As xCharts.mdlCommon.CMMToRun, ByVal iMMToken As UInteger, ByVal iNMToken As UInteger)
        Try
            m_CMMToRun = stCMMToRun
            m_bStopStrat = True
            m_iToken2Track = iMMToken
            m_iToken2Apply = iNMToken
            m_TickSize = g_objScripMaster.GetTickSize(m_iToken2Apply)
            m_LotSize = g_objScripMaster.GetMarketLot(m_iToken2Apply)
            ' If BQRules is Nothing, the length stays -1 and ReDim(-1) gives empty slot arrays.
            ' InitStratVars below then supplies rule arrays and slot arrays of five entries.
            Dim iLen As Integer = -1
            If Not stCMMToRun.BQRules Is Nothing Then iLen = stCMMToRun.BQRules.Length - 1
            ReDim m_Bids(iLen)
            ReDim m_Asks(iLen)
            ReDim m_OldBids(iLen)
            ReDim m_OldAsks(iLen)
            ' Orders are tagged Pro only when the config key reads exactly "Y"; any other value,
            ' or a missing one, gives Client.
            Dim oPersistVal As New ClassLibrary.clsPersistValues(Application.StartupPath & "\config.cfg")
            Dim bIsProCli As Boolean = oPersistVal.ReadValue("MktMkgPro") = "Y"
            If bIsProCli Then
                m_ProCli = eProCli.Pro
            Else
                m_ProCli = eProCli.Client
            End If

            ' The log opens first so that InitStratVars can record its reset.
            InitateLogFile()
            InitStratVars()
        Catch ex As Exception
            ErrorLog(ex)

        End Try
    End Sub

    Public Sub InitateLogFile()
        ' With either token still 0 no log is created, and CheckStrat returns early while m_log is
        ' Nothing. For tokens 1234 and 5678 the file is ATSLogs\ChoiceMMLog_1234_5678_ followed by
        ' the yyMMdd date and .txt.
        If m_iToken2Track = 0 OrElse m_iToken2Apply = 0 Then Exit Sub
        m_log = New ClassLibrary.clsWriteLog(Application.StartupPath & "\ATSLogs\ChoiceMMLog_" & m_iToken2Track & "_" & m_iToken2Apply & "_" & Now.ToString("yyMMdd") & ".txt")
    End Sub

    ''' <summary>
    ''' Data(0) to Data(4) are read as bid levels and Data(5) to Data(9) as ask levels. Free slots
    ''' are placed first. Modifies run only on a tick that placed neither the level-0 bid nor the
    ''' level-0 ask, so a fresh top order is never modified in the same pass.
    ''' </summary>
    Public Sub CheckStrat(ByVal stMD As MktDepth)
        Try
            Dim bPlaceBid As Boolean
            Dim bPlaceAsk As Boolean

            If m_bStopStrat Then Exit Sub
            If m_log Is Nothing Then Exit Sub

            ' Each received update is logged before the connection check, so the log also shows
            ' ticks that were ignored.
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Recd Bid/Ask of " & stMD.Data(0).Price & "/" & stMD.Data(5).Price & " with timestamp of " & stMD.Time.ToString("HH:mm:ss"))

            If Not gblVar.RCConnected Then
                Exit Sub
            End If
            ' Both sides need level 0 configured. If any of the four level-0 rules is zero, the
            ' whole update is ignored.
            If m_CMMToRun.BQRules(0) = 0 OrElse _
                m_CMMToRun.BRRules(0) = 0 OrElse _
                m_CMMToRun.AQRules(0) = 0 OrElse _
                m_CMMToRun.ARRules(0) = 0 Then
                Exit Sub
            End If

            ' A level with a zero quantity or price rule is skipped. This also keeps the price
            ' step below from dividing by zero.
            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                If m_CMMToRun.BQRules(i) = 0 OrElse _
                    m_CMMToRun.BRRules(i) = 0 Then
                    Continue For
                End If
                ' Only free slots (-1 after a cancel, 0 when never used) are placed here. A
                ' Rejected slot stays as it is until StartStrat resets everything.
                If m_Bids(i).Status = -1 OrElse m_Bids(i).Status = 0 Then

                    ' Only a level-0 placement counts toward skipping the modify pass; deeper
                    ' placements do not.
                    If i = 0 Then bPlaceBid = True
                    m_Bids(i).Status = eOrdState.eOrd_PlacePend
                    ' Each new placement takes the next value of the shared global counter as its
                    ' strategy ID.
                    g_iStratID += 1
                    m_Bids(i).StratID = g_iStratID
                    m_Bids(i).Token = m_iToken2Apply
                    ' Example: a depth quantity of 10 with a rule of 3 gives an order for 30.
                    m_Bids(i).OrdQty = stMD.Data(i).Qty * m_CMMToRun.BQRules(i)
                    m_Bids(i).PendQty = m_Bids(i).OrdQty
                    ' Price = depth price / rule, rounded to a whole number of ticks and then to 2
                    ' decimals. With price 100.37, rule 1 and tick 0.05: 2007.4 ticks rounds to
                    ' 2007, giving 100.35. With rule 2: 50.185 / 0.05 = 1003.7, which rounds to
                    ' 1004, giving 50.20.
                    m_Bids(i).CurrPrice = Round(Round(stMD.Data(i).Price / (m_CMMToRun.BRRules(i)) / m_TickSize, 0) * m_TickSize, 2)
                    m_Bids(i).LimitPrice = m_Bids(i).CurrPrice
                    m_Bids(i).OrdTyp = eOrderType.Buy
                    m_Bids(i).Leg = i + 1
                    m_Bids(i).ProCli = m_ProCli
                    ' Stop is checked again here even though the method returns at the top when
                    ' stopped.
                    If Not m_bStopStrat Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Placed Bid" & i + 1 & " Ord " & m_Bids(i).OrdQty & " lots at " & m_Bids(i).LimitPrice)
                        RaiseEvent PlaceBuyOrd(m_Bids(i))
                    End If
                End If
            Next

            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If m_CMMToRun.AQRules(i) = 0 OrElse _
                    m_CMMToRun.ARRules(i) = 0 Then
                    Continue For
                End If
                If m_Asks(i).Status = -1 OrElse m_Asks(i).Status = 0 Then
                    If i = 0 Then bPlaceAsk = True
                    m_Asks(i).Status = eOrdState.eOrd_PlacePend
                    g_iStratID += 1
                    m_Asks(i).StratID = g_iStratID
                    m_Asks(i).Token = m_iToken2Apply
                    ' Ask level i reads depth entry i + 5, so ask level 0 comes from Data(5).
                    m_Asks(i).OrdQty = stMD.Data(i + 5).Qty * m_CMMToRun.AQRules(i)
                    m_Asks(i).PendQty = m_Asks(i).OrdQty
                    m_Asks(i).CurrPrice = Round(Round(stMD.Data(i + 5).Price / (m_CMMToRun.ARRules(i)) / m_TickSize, 0) * m_TickSize, 2)
                    m_Asks(i).LimitPrice = m_Asks(i).CurrPrice
                    m_Asks(i).OrdTyp = eOrderType.Sell
                    ' The 51 offset keeps ask legs apart from bid legs in UpdLocalOrdID and in
                    ' CancOrd's labels.
                    m_Asks(i).Leg = i + 51
                    m_Asks(i).ProCli = m_ProCli
                    If Not m_bStopStrat Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Placed Ask" & i + 1 & " Ord " & m_Asks(i).OrdQty & " lots at " & m_Asks(i).LimitPrice)
                        RaiseEvent PlaceSellOrd(m_Asks(i))
                    End If
                End If
            Next

            If Not bPlaceBid AndAlso Not bPlaceAsk Then
                ' The side moving away from the other is sent first: a falling top bid sends bids
                ' first, and anything else sends asks first. Each modify is checked against the
                ' other side's confirmed level-0 price, so a level that would cross is held back
                ' until the other side's modify is confirmed.
                If stMD.Data(0).Price < m_LastMD.Data(0).Price Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Modifying Bids, then Asks as Touchline Bid recd of " & stMD.Data(0).Price & _
                                            " is less than last best bid of " & m_LastMD.Data(0).Price)
                    ModifyBids(stMD)
                    ModifyAsks(stMD)
                Else
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Modifying Asks, then Bids as Touchline Ask recd of " & stMD.Data(0).Price & _
                                             " is greater than or equal to last best bid of " & m_LastMD.Data(0).Price)
                    ModifyAsks(stMD)
                    ModifyBids(stMD)
                End If
            End If
            ' Stored after modifying, so the next tick compares against this one.
            m_LastMD = stMD
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only Confirmed levels are moved and only FullyFilled levels are re-placed; slots in flight,
    ''' rejected or free are left alone.
    ''' </summary>
    Private Sub ModifyBids(ByVal stMD As MktDepth)
        Try
            Dim dNewLimitPrice As Single

            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                If m_Bids(i).Status = eOrdState.eOrd_Confirmed Then
                    If m_CMMToRun.BQRules(i) = 0 OrElse _
                        m_CMMToRun.BRRules(i) = 0 Then
                        Continue For
                    End If

                    ' The slot is marked pending before the check and set back to Confirmed if
                    ' nothing is sent.
                    m_Bids(i).Status = eOrdState.eOrd_PlacePend
                    dNewLimitPrice = Round(Round(stMD.Data(i).Price / (m_CMMToRun.BRRules(i)) / m_TickSize, 0) * m_TickSize, 2)
                    ' No modify is sent if the price is unchanged or would reach the confirmed
                    ' best ask. For example, with a confirmed best ask of 100.50, a new bid of
                    ' 100.50 is held back.
                    If dNewLimitPrice = m_Bids(i).LimitPrice OrElse dNewLimitPrice >= m_ConfBestAsk Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " not modified as NewLimitPrice is " & dNewLimitPrice & _
                                                ", Bid" & i + 1 & " price is " & m_Bids(i).LimitPrice & " and confirmed BestAsk is " & m_ConfBestAsk)
                        m_Bids(i).Status = eOrdState.eOrd_Confirmed
                        Continue For
                    End If

                    ' Snapshot taken after the status becomes PlacePend. That marker is what lets
                    ' AddFillToSnapshot credit fills to the snapshot while this modify is
                    ' outstanding.
                    m_OldBids(i) = m_Bids(i)
                    ' Raising the best bid at once, before confirmation, makes asks sent later in
                    ' this tick respect the new bid.
                    If i = 0 AndAlso dNewLimitPrice > m_ConfBestBid Then m_ConfBestBid = dNewLimitPrice

                    ' The open quantity becomes the fresh target and OrdQty adds what has already
                    ' traded. Example: ordered 30 with 10 traded and a new target of 20 gives
                    ' PendQty 20, OldQty 30 and OrdQty 30.
                    m_Bids(i).PendQty = stMD.Data(i).Qty * m_CMMToRun.BQRules(i)
                    m_Bids(i).OldQty = m_Bids(i).OrdQty
                    m_Bids(i).OrdQty = m_Bids(i).PendQty + m_Bids(i).TrdQty
                    m_Bids(i).CurrPrice = dNewLimitPrice
                    m_Bids(i).LimitPrice = dNewLimitPrice
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Modified Bid" & i + 1 & " Ord " & m_Bids(i).OrdQty & " lots at " & m_Bids(i).LimitPrice)
                    RaiseEvent ModifyOrder(m_Bids(i))

                ElseIf m_Bids(i).Status = eOrdState.eOrd_FullyFilled Then
                    ' A filled level is re-placed at its stored price, with a quantity taken from
                    ' this tick's depth.
                    PlaceOrder(stMD, m_Bids(i), i)
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors ModifyBids for the ask side, using depth entries i + 5 and the ask rules.
    ''' </summary>
    Private Sub ModifyAsks(ByVal stMD As MktDepth)
        Try
            Dim dNewLimitPrice As Single

            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If m_Asks(i).Status = eOrdState.eOrd_Confirmed Then
                    If m_CMMToRun.AQRules(i) = 0 OrElse _
                        m_CMMToRun.ARRules(i) = 0 Then
                        Continue For
                    End If

                    m_Asks(i).Status = eOrdState.eOrd_PlacePend
                    dNewLimitPrice = Round(Round(stMD.Data(i + 5).Price / (m_CMMToRun.ARRules(i)) / m_TickSize, 0) * m_TickSize, 2)
                    ' Held back if the price is unchanged or would fall to the confirmed best bid
                    ' or below it.
                    If dNewLimitPrice = m_Asks(i).LimitPrice OrElse dNewLimitPrice <= m_ConfBestBid Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " not modified as NewLimitPrice is " & dNewLimitPrice & _
                                                ", Ask" & i + 1 & " price is " & m_Asks(i).LimitPrice & " and confirmed BestBid is " & m_ConfBestBid)
                        m_Asks(i).Status = eOrdState.eOrd_Confirmed
                        Continue For
                    End If

                    m_OldAsks(i) = m_Asks(i)
                    ' The best ask is lowered at once, so bids modified later in this tick cannot
                    ' reach it.
                    If i = 0 AndAlso dNewLimitPrice < m_ConfBestAsk Then m_ConfBestAsk = dNewLimitPrice
                    m_Asks(i).PendQty = stMD.Data(i + 5).Qty * m_CMMToRun.AQRules(i)
                    m_Asks(i).OldQty = m_Asks(i).OrdQty
                    m_Asks(i).OrdQty = m_Asks(i).PendQty + m_Asks(i).TrdQty
                    m_Asks(i).CurrPrice = dNewLimitPrice
                    m_Asks(i).LimitPrice = dNewLimitPrice
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Modified Ask" & i + 1 & " Ord " & m_Asks(i).OrdQty & " lots at " & m_Asks(i).LimitPrice)
                    RaiseEvent ModifyOrder(m_Asks(i))

                ElseIf m_Asks(i).Status = eOrdState.eOrd_FullyFilled Then
                    PlaceOrder(stMD, m_Asks(i), i)
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Links the host's local order ID to a slot by leg: legs 1..n are bids and 51.. are asks. A
    ''' leg that matches no slot is only logged.
    ''' </summary>
    Public Sub UpdLocalOrdID(ByVal iLeg As Integer, ByVal iLOI As Integer)
        Try
            Dim bUpdated As Boolean = False
            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                If iLeg = i + 1 Then
                    m_Bids(i).LocalOrdID = iLOI
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|LocalOrderID of Bid" & i + 1 & " @ " & m_Bids(i).LimitPrice & _
                                            " updated to " & iLOI)
                    bUpdated = True
                End If
            Next
            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If iLeg = i + 51 Then
                    m_Asks(i).LocalOrdID = iLOI
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|LocalOrderID of Ask" & i + 1 & " @ " & m_Asks(i).LimitPrice & _
                                            " updated to " & m_Asks(i).LocalOrdID)
                    bUpdated = True
                End If
            Next
            If Not bUpdated Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|LocalOrderID " & iLOI & " received for Leg " & iLeg)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A slot matches when a nonzero broker ID equals its broker ID, or otherwise when its local ID
    ''' equals the given one. The first matching bid and the first matching ask are both marked
    ''' Rejected.
    ''' </summary>
    Public Sub OnPlaceReject(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, Optional ByVal BrokOrdID As ULong = 0)
        Try
            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                ' The empty branch is a match and falls through to the reject below. When the
                ' broker ID does not match, the local ID is tested instead.
                If BrokOrdID <> 0 AndAlso m_Bids(i).BrokerOrdID = BrokOrdID Then

                ElseIf m_Bids(i).LocalOrdID <> LocalOrdID Then
                    Continue For
                End If

                m_Bids(i).Status = eOrdState.eOrd_Rejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Order Rejected. LOI is " & m_Bids(i).LocalOrdID & ", BOI is " & m_Bids(i).BrokerOrdID)
                Exit For
            Next

            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If BrokOrdID <> 0 AndAlso m_Asks(i).BrokerOrdID = BrokOrdID Then

                ElseIf m_Asks(i).LocalOrdID <> LocalOrdID Then
                    Continue For
                End If

                m_Asks(i).Status = eOrdState.eOrd_Rejected
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Order Rejected. LOI is " & m_Asks(i).LocalOrdID & ", BOI is " & m_Asks(i).BrokerOrdID)
                Exit For
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matches on broker ID only and marks the first matching bid and the first matching ask as
    ''' Rejected. CheckStrat does not re-place those slots.
    ''' </summary>
    Public Sub OnPlaceRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                If m_Bids(i).BrokerOrdID = BrokOrdID Then
                    m_Bids(i).Status = eOrdState.eOrd_Rejected
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Order Rejected by Exch. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & sExchOrdID)
                    Exit For
                End If
            Next
            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If m_Asks(i).BrokerOrdID = BrokOrdID Then
                    m_Asks(i).Status = eOrdState.eOrd_Rejected
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Order Rejected by Exch. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & sExchOrdID)
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called in two stages. A local ID other than -1 is the broker acknowledgement, which attaches
    ''' the broker ID. A local ID of -1 is the exchange confirmation, matched by that broker ID.
    ''' </summary>
    Public Sub OnPlaceSuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If LocalOrdID <> -1 Then
                For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                    If m_Bids(i).LocalOrdID = LocalOrdID Then
                        m_Bids(i).BrokerOrdID = BrokerOrdID
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " BrokerOrdID updated to " & BrokerOrdID)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                    If m_Asks(i).LocalOrdID = LocalOrdID Then
                        m_Asks(i).BrokerOrdID = BrokerOrdID
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " BrokerOrdID updated to " & BrokerOrdID)
                        Exit For
                    End If
                Next
            Else
                ' Confirmation records the exchange ID, which OnTrade and OnCancelSuccess use to
                ' match, and refreshes the confirmed level-0 price for the crossing checks.
                For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                    If m_Bids(i).BrokerOrdID = BrokerOrdID Then
                        m_Bids(i).Status = eOrdState.eOrd_Confirmed
                        m_Bids(i).ExchOrdID = sExchOrdID
                        m_Bids(i).ExchTime = ExchTime
                        If i = 0 Then m_ConfBestBid = RndTo2Dec(m_Bids(i).LimitPrice)
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Order confirmed. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & m_Bids(i).ExchOrdID)
                        ' A cancel requested while the place was in flight is sent now that the
                        ' order is Confirmed, and the updated packet is stored back.
                        If m_Bids(i).CancelOnConf Then m_Bids(i) = CancOrd(m_Bids(i), " on conf recd")
                        Exit For
                    End If
                Next
                For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                    If m_Asks(i).BrokerOrdID = BrokerOrdID Then
                        m_Asks(i).Status = eOrdState.eOrd_Confirmed
                        m_Asks(i).ExchOrdID = sExchOrdID
                        m_Asks(i).ExchTime = ExchTime
                        If i = 0 Then m_ConfBestAsk = RndTo2Dec(m_Asks(i).LimitPrice)
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Order confirmed. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & m_Asks(i).ExchOrdID)
                        If m_Asks(i).CancelOnConf Then m_Asks(i) = CancOrd(m_Asks(i), " on conf recd")
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnCancelReject(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String, Optional ByVal LocalOrdID As Integer = 0)
        Try
            ' A slot still pending on this cancel goes back to Confirmed, as the order stays live.
            ' The callers know no exchange ID, so the slot is found by the cancel's local ID.
            m_log.Add("Cancel Request for Order with EOI " & sExchOrdID & " is rejected")
            ' Only the first slot on each side that matches the local ID and is still pending is
            ' restored.
            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                If m_Bids(i).LocalOrdID = LocalOrdID AndAlso m_Bids(i).Status = eOrdState.eOrd_PlacePend Then
                    m_Bids(i).Status = eOrdState.eOrd_Confirmed
                    Exit For
                End If
            Next
            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If m_Asks(i).LocalOrdID = LocalOrdID AndAlso m_Asks(i).Status = eOrdState.eOrd_PlacePend Then
                    m_Asks(i).Status = eOrdState.eOrd_Confirmed
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matches slots by exchange ID and frees them with status -1. InitStratVars runs only when
    ''' this one call matched at least one bid and at least one ask, and saw every slot on both
    ''' sides at -1.
    ''' </summary>
    Public Sub OnCancelSuccess(ByVal OrdTyp As eOrderType, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            Dim bAllBidsCancelled As Boolean = True
            Dim bAllAsksCancelled As Boolean = True
            Dim bBidProcessed As Boolean
            Dim bAskProcessed As Boolean

            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                If m_Bids(i).ExchOrdID = sExchOrdID Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Cancel Order Success. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & m_Bids(i).ExchOrdID)
                    ' -1 marks the slot free, so CheckStrat places it again on the next tick while
                    ' the strategy runs.
                    m_Bids(i).Status = -1
                    ' Stops at the first slot not at -1. A level that was never placed still has
                    ' status 0, and that counts as not cancelled here.
                    For j As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                        If bAllBidsCancelled AndAlso m_Bids(j).Status = -1 Then
                            bAllBidsCancelled = True
                        Else
                            bAllBidsCancelled = False
                        End If
                        bBidProcessed = True
                        If Not bAllBidsCancelled Then Exit For
                    Next
                End If
            Next
            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If m_Asks(i).ExchOrdID = sExchOrdID Then
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Cancel Order Success. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & m_Asks(i).ExchOrdID)
                    m_Asks(i).Status = -1
                    For j As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                        If bAllAsksCancelled AndAlso m_Asks(j).Status = -1 Then
                            bAllAsksCancelled = True
                        Else
                            bAllAsksCancelled = False
                        End If
                        bAskProcessed = True
                        If Not bAllAsksCancelled Then Exit For
                    Next
                End If
            Next

            ' After the full reset every slot is free again, so placing starts over if the
            ' strategy is still running.
            If bAllBidsCancelled AndAlso bBidProcessed AndAlso bAllAsksCancelled AndAlso bAskProcessed Then
                If Not m_log Is Nothing Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Called InitStratVars on Successful Cancellation of all Orders")
                InitStratVars()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Broker-level modify reject: the slot gets back the snapshot taken before the modify,
    ''' including any fills added to it meanwhile, and becomes Confirmed.
    ''' </summary>
    Public Sub OnModifyReject(ByVal BrokerOrdID As ULong)
        Try
            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                If m_Bids(i).BrokerOrdID = BrokerOrdID Then
                    m_Bids(i) = m_OldBids(i)
                    m_OldBids(i) = Nothing
                    m_Bids(i).Status = eOrdState.eOrd_Confirmed
                    ' The level-0 guard price goes back to the restored order's price, undoing the
                    ' early update made when the modify was sent.
                    If i = 0 Then m_ConfBestBid = RndTo2Dec(m_Bids(i).LimitPrice)
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Modify Order Rejected. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & m_Bids(i).ExchOrdID)
                    Exit For
                End If
            Next
            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If m_Asks(i).BrokerOrdID = BrokerOrdID Then
                    m_Asks(i) = m_OldAsks(i)
                    m_OldAsks(i) = Nothing
                    m_Asks(i).Status = eOrdState.eOrd_Confirmed
                    If i = 0 Then m_ConfBestAsk = RndTo2Dec(m_Asks(i).LimitPrice)
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Modify Order Rejected. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & m_Asks(i).ExchOrdID)
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same two stages as OnPlaceSuccess: a local ID other than -1 records the broker ID, and -1
    ''' means the exchange accepted the modify.
    ''' </summary>
    Public Sub OnModifySuccess(ByVal OrdTyp As eOrderType, ByVal LocalOrdID As Integer, ByVal BrokerOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            If LocalOrdID <> -1 Then
                For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                    If m_Bids(i).LocalOrdID = LocalOrdID Then
                        m_Bids(i).BrokerOrdID = BrokerOrdID
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Modify BrokerOrderID updated to " & m_Bids(i).BrokerOrdID)
                        Exit For
                    End If
                Next
                For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                    If m_Asks(i).LocalOrdID = LocalOrdID Then
                        m_Asks(i).BrokerOrdID = BrokerOrdID
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Modify BrokerOrderID updated to " & m_Asks(i).BrokerOrdID)
                        Exit For
                    End If
                Next
            Else
                For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                    If m_Bids(i).BrokerOrdID = BrokerOrdID Then
                        m_Bids(i).ExchTime = ExchTime
                        ' The modify is settled, so the snapshot is dropped. Any later reject then
                        ' has no stale state to restore.
                        m_OldBids(i) = Nothing
                        m_Bids(i).Status = eOrdState.eOrd_Confirmed
                        If i = 0 Then m_ConfBestBid = RndTo2Dec(m_Bids(i).LimitPrice)
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Modify Success. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & m_Bids(i).ExchOrdID)
                        ' A cancel queued during the modify is sent now that the slot is Confirmed
                        ' again.
                        If m_Bids(i).CancelOnConf Then m_Bids(i) = CancOrd(m_Bids(i), " on conf recd")
                        Exit For
                    End If
                Next
                For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                    If m_Asks(i).BrokerOrdID = BrokerOrdID Then
                        m_Asks(i).ExchTime = ExchTime
                        m_OldAsks(i) = Nothing
                        m_Asks(i).Status = eOrdState.eOrd_Confirmed
                        If i = 0 Then m_ConfBestAsk = RndTo2Dec(m_Asks(i).LimitPrice)
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Modify Success. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & m_Asks(i).ExchOrdID)
                        If m_Asks(i).CancelOnConf Then m_Asks(i) = CancOrd(m_Asks(i), " on conf recd")
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exchange-level modify reject, handled like OnModifyReject: restore the snapshot, set
    ''' Confirmed and reset the level-0 guard.
    ''' </summary>
    Public Sub OnModifyRejectByExch(ByVal OrdTyp As eOrderType, ByVal BrokOrdID As ULong, ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                If m_Bids(i).BrokerOrdID = BrokOrdID Then
                    m_Bids(i) = m_OldBids(i)
                    m_OldBids(i) = Nothing
                    m_Bids(i).Status = eOrdState.eOrd_Confirmed
                    If i = 0 Then m_ConfBestBid = RndTo2Dec(m_Bids(i).LimitPrice)
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Modify Order Rejected by Exch. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & m_Bids(i).ExchOrdID)
                    Exit For
                End If
            Next
            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If m_Asks(i).BrokerOrdID = BrokOrdID Then
                    m_Asks(i) = m_OldAsks(i)
                    m_OldAsks(i) = Nothing
                    m_Asks(i).Status = eOrdState.eOrd_Confirmed
                    If i = 0 Then m_ConfBestAsk = RndTo2Dec(m_Asks(i).LimitPrice)
                    m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Modify Order Rejected by Exch. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & m_Asks(i).ExchOrdID)
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matches by exchange ID, so only fills on confirmed orders are booked. It updates the
    ''' volume-weighted average price, the traded and pending quantities and the fully-filled
    ''' status.
    ''' </summary>
    Public Sub OnTrade(ByVal OrdTyp As eOrderType, ByVal sExchOrdID As String, ByVal iTrdQty As Integer, ByVal sngTrdPrice As Single, ByVal ExchTradeTime As Integer)
        Try
            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                If m_Bids(i).ExchOrdID = sExchOrdID Then
                    ' A pending modify's snapshot also takes the fill, so a later modify reject
                    ' restores it with the fill included.
                    AddFillToSnapshot(m_OldBids(i), iTrdQty, sngTrdPrice, ExchTradeTime)
                    ' Running average: with 10 traded at 100 and a fill of 5 at 103, (1000 + 515)
                    ' / 15 = 101. A zero quantity skips the division, which avoids 0 / 0 on a
                    ' first empty fill.
                    If iTrdQty > 0 Then m_Bids(i).ATP = ((m_Bids(i).ATP * m_Bids(i).TrdQty) + (iTrdQty * sngTrdPrice)) / (m_Bids(i).TrdQty + iTrdQty)
                    m_Bids(i).ExchTime = ExchTradeTime
                    m_Bids(i).TrdQty += iTrdQty
                    m_Bids(i).PendQty -= iTrdQty
                    ' Filled once traded reaches OrdQty. After a modify, OrdQty already includes
                    ' earlier fills, so this still compares against the full order.
                    If m_Bids(i).TrdQty >= m_Bids(i).OrdQty Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Fully traded. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & m_Bids(i).ExchOrdID)
                        m_Bids(i).Status = eOrdState.eOrd_FullyFilled
                    Else
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Bid" & i + 1 & " Partly traded. BOI is " & m_Bids(i).BrokerOrdID & ", EOI is " & m_Bids(i).ExchOrdID)
                    End If
                    Exit For
                End If
            Next
            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                If m_Asks(i).ExchOrdID = sExchOrdID Then
                    AddFillToSnapshot(m_OldAsks(i), iTrdQty, sngTrdPrice, ExchTradeTime)
                    If iTrdQty > 0 Then m_Asks(i).ATP = ((m_Asks(i).ATP * m_Asks(i).TrdQty) + (iTrdQty * sngTrdPrice)) / (m_Asks(i).TrdQty + iTrdQty)
                    m_Asks(i).ExchTime = ExchTradeTime
                    m_Asks(i).TrdQty += iTrdQty
                    m_Asks(i).PendQty -= iTrdQty
                    If m_Asks(i).TrdQty >= m_Asks(i).OrdQty Then
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Fully traded. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & m_Asks(i).ExchOrdID)
                        m_Asks(i).Status = eOrdState.eOrd_FullyFilled
                    Else
                        m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Ask" & i + 1 & " Partly traded. BOI is " & m_Asks(i).BrokerOrdID & ", EOI is " & m_Asks(i).ExchOrdID)
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AddFillToSnapshot(ByRef Ord As xCharts.mdlCommon.TinyOrdPkt, ByVal iTrdQty As Integer, ByVal sngTrdPrice As Single, ByVal ExchTradeTime As Integer)
        ' Only a snapshot taken for an outstanding modify is still PlacePend. A cleared snapshot
        ' has status 0 and is left untouched.
        If Ord.Status <> eOrdState.eOrd_PlacePend Then Exit Sub
        If iTrdQty > 0 Then Ord.ATP = ((Ord.ATP * Ord.TrdQty) + (iTrdQty * sngTrdPrice)) / (Ord.TrdQty + iTrdQty)
        Ord.ExchTime = ExchTradeTime
        Ord.TrdQty += iTrdQty
        Ord.PendQty -= iTrdQty
    End Sub

    ''' <summary>
    ''' Re-places a filled level at the price already stored in the packet. Only status, TrdQty,
    ''' OrdQty and PendQty are reset here, and no new g_iStratID is taken.
    ''' </summary>
    Private Sub PlaceOrder(ByVal stMD As MktDepth, ByVal Ord As xCharts.mdlCommon.TinyOrdPkt, ByVal iDepth As Integer)
        Try
            ' While stopped, a filled level is not re-placed.
            If m_bStopStrat Then Exit Sub
            Ord.Status = eOrdState.eOrd_PlacePend
            Ord.TrdQty = 0
            ' The side is decided by the packet's order type, and its stored leg and price are
            ' kept, so UpdLocalOrdID maps the new local ID to the same slot.
            If Ord.OrdTyp = eOrderType.Buy Then
                Ord.OrdQty = stMD.Data(iDepth).Qty * m_CMMToRun.BQRules(iDepth)
                Ord.PendQty = Ord.OrdQty
                ' The slot is stored before the event is raised, so a callback made during the
                ' event finds the new state.
                m_Bids(iDepth) = Ord
                RaiseEvent PlaceBuyOrd(Ord)
            Else
                Ord.OrdQty = stMD.Data(iDepth + 5).Qty * m_CMMToRun.AQRules(iDepth)
                Ord.PendQty = Ord.OrdQty
                m_Asks(iDepth) = Ord
                RaiseEvent PlaceSellOrd(Ord)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the updated packet, and callers must store it back into the slot.
    ''' </summary>
    Private Function CancOrd(ByVal leg As xCharts.mdlCommon.TinyOrdPkt, Optional ByVal sAddlMsg As String = "") As xCharts.mdlCommon.TinyOrdPkt
        Try
            Dim sLeg As String = "Bid" & leg.Leg
            ' Ask legs start at 51, so leg 51 is labelled Ask1.
            If leg.OrdTyp = eOrderType.Sell Then sLeg = "Ask" & leg.Leg - 50

            ' A confirmed order is cancelled at once and marked pending until OnCancelSuccess or
            ' OnCancelReject.
            If leg.Status = eOrdState.eOrd_Confirmed Then
                leg.Status = eOrdState.eOrd_PlacePend
                RaiseEvent CancelOrder(leg)
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & sLeg & " Cancel Order Placed" & sAddlMsg & ". BOI is " & leg.BrokerOrdID & ", EOI is " & leg.ExchOrdID)

            ElseIf leg.Status = eOrdState.eOrd_PlacePend Then
                ' An order still in flight only gets a flag. The confirm or modify-success
                ' callback sends the cancel later.
                leg.CancelOnConf = True
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & sLeg & " Cancel Order Scheduled" & sAddlMsg & ". BOI is " & leg.BrokerOrdID & ", EOI is " & leg.ExchOrdID)

            Else
                ' Free, filled or rejected slots have nothing live to cancel, so only the reason
                ' is logged.
                m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|" & sLeg & " Cancel Order not processed as Status is " & leg.Status.ToString & ", " & sAddlMsg & ". BOI is " & leg.BrokerOrdID & ", EOI is " & leg.ExchOrdID)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return leg
    End Function

    ''' <summary>
    ''' The flag is set first, so CheckStrat and PlaceOrder stop sending new orders while the
    ''' cancels go out.
    ''' </summary>
    Public Function StopStrat() As Boolean
        Try
            m_bStopStrat = True
            m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Cancelling all orders")
            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                m_Bids(i) = CancOrd(m_Bids(i))
            Next
            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                m_Asks(i) = CancOrd(m_Asks(i))
            Next
            ' If anything throws, the error is logged and the function returns its default, False.
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Restarts only when every slot on both sides is free (-1 or 0) or Rejected. It then resets
    ''' the slots and clears the stop flag. Otherwise it shows a message and returns False.
    ''' </summary>
    Public Function StartStrat() As Boolean
        Try
            Dim bAllBidsCancelled As Boolean = True
            Dim bAllAsksCancelled As Boolean = True
            Dim bBidProcessed As Boolean
            Dim bAskProcessed As Boolean

            ' A side with no configured levels counts as settled.
            If m_CMMToRun.BQRules.Length = 0 Then
                bAllBidsCancelled = True
                bBidProcessed = True
            Else
                For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                    If bAllBidsCancelled Then
                        ' Unlike OnCancelSuccess, a slot never used (0) and a rejected slot both
                        ' count as settled here.
                        If m_Bids(i).Status = -1 OrElse _
                            m_Bids(i).Status = 0 OrElse _
                            m_Bids(i).Status = eOrdState.eOrd_Rejected Then
                            bAllBidsCancelled = True
                        Else
                            bAllBidsCancelled = False
                        End If
                    End If
                    bBidProcessed = True
                    If Not bAllBidsCancelled Then Exit For
                Next
            End If

            If m_CMMToRun.AQRules.Length = 0 Then
                bAllAsksCancelled = True
                bAskProcessed = True
            Else
                For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                    If bAllAsksCancelled Then
                        If m_Asks(i).Status = -1 OrElse _
                            m_Asks(i).Status = 0 OrElse _
                            m_Asks(i).Status = eOrdState.eOrd_Rejected Then
                            bAllAsksCancelled = True
                        Else
                            bAllAsksCancelled = False
                        End If
                    End If
                    bAskProcessed = True
                    If Not bAllAsksCancelled Then Exit For
                Next
            End If

            ' The reset runs before the flag is cleared, so the next depth update sees only free
            ' slots and places everything again.
            If bAllBidsCancelled AndAlso bBidProcessed AndAlso bAllAsksCancelled AndAlso bAskProcessed Then
                If Not m_log Is Nothing Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Called InitStratVars on Start Strategy")
                InitStratVars()
                m_bStopStrat = False
                Return True
            Else
                MsgBox("Strategy still not stable after stopping. Please wait for sometime before starting again")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Clears all order state. The confirmed guard prices and the last depth update are kept.
    ''' </summary>
    Public Sub InitStratVars()
        Try
            ' Without configured rules, five zero rules are created. That gives CheckStrat's loops
            ' something to index, and the level-0 zero check then makes it return early.
            If m_CMMToRun.BQRules Is Nothing Then
                ReDim m_CMMToRun.BQRules(4)
                ReDim m_CMMToRun.BRRules(4)
                ReDim m_CMMToRun.AQRules(4)
                ReDim m_CMMToRun.ARRules(4)
            End If
            ' Always five slots per side, matching the five bid entries and five ask entries read
            ' from each depth update.
            ReDim m_Bids(4)
            ReDim m_Asks(4)
            ReDim m_OldBids(4)
            ReDim m_OldAsks(4)

            For i As Integer = 0 To m_CMMToRun.BQRules.Length - 1
                m_Bids(i) = Nothing
            Next
            For i As Integer = 0 To m_CMMToRun.AQRules.Length - 1
                m_Asks(i) = Nothing
            Next

            If Not m_log Is Nothing Then m_log.Add(Now.ToString("HH:mm:ss.ffff") & "|Initialised variables")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
