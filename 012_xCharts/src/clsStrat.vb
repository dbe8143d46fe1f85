' Turns a series of ticks for one instrument into trade signals from EMA crossovers, profit
' targets and stop losses, and raises buy or sell events for the host to turn into orders. The
' host must keep Posn and TkPosnRate up to date and clear InProcess once an order is done, because
' placing an order only sets InProcess to True. While InProcess is set, both check functions place
' nothing. Each instance writes its own log file, named by the day it was created and its token.
Option Strict On
Option Explicit On

Imports TechStudies.mdlStruct
Imports ClassLibrary.mdlCommon
Imports TechStudies.mdlBusLogic

Public Class clsStrat

    ''' <summary>
    ''' Handlers receive the token, a positive quantity and a limit price. A limit price of -1 is
    ''' passed wherever the order is meant to go at market.
    ''' </summary>
    Public Event PlaceBuyOrd(ByVal iToken As UInt32, ByVal iQty As Int32, ByVal sngLimitPrice As Single)
    Public Event PlaceSellOrd(ByVal iToken As UInt32, ByVal iQty As Int32, ByVal sngLimitPrice As Single)

    Private m_log As ClassLibrary.clsWriteLog
    Private m_iToken As UInt32
    ''' <summary>
    ''' Signed position: positive means long, negative means short and zero means flat, as the
    ''' branches in both check functions read it.
    ''' </summary>
    Private m_iPosn As Int32
    Private m_iDefQty As Int32 = 1
    ''' <summary>
    ''' Set True whenever an order event is raised. No shown code sets it back to False, so the host
    ''' must clear it through InProcess before any further order can be placed.
    ''' </summary>
    Private m_bInProcess As Boolean = False
    ''' <summary>
    ''' Profit target as a price distance from TkPosnRate. Zero or less turns the take-profit checks
    ''' off.
    ''' </summary>
    Private m_TkProf As Single
    ''' <summary>
    ''' Stop distance from TkPosnRate. Zero or less turns the stop-loss checks off.
    ''' </summary>
    Private m_StopLoss As Single
    Private m_bAtMkt As Boolean
    Private m_bDblOnRev As Boolean
    ''' <summary>
    ''' Rate of the open position, used by the profit and stop checks. It is reset to 0 each time an
    ''' order is raised, so the host must set it again after a fill.
    ''' </summary>
    Private m_TkPosnRate As Single

    Public Property Posn() As Int32
        Get
            Return m_iPosn
        End Get
        Set(ByVal value As Int32)
            m_iPosn = value
        End Set
    End Property

    Public Property DefQty() As Int32
        Get
            Return m_iDefQty
        End Get
        Set(ByVal value As Int32)
            m_iDefQty = value
        End Set
    End Property

    Public Property InProcess() As Boolean
        Get
            Return m_bInProcess
        End Get
        Set(ByVal value As Boolean)
            m_bInProcess = value
        End Set
    End Property

    Public Property TkProf() As Single
        Get
            Return m_TkProf
        End Get
        Set(ByVal Value As Single)
            m_TkProf = Value
        End Set
    End Property

    Public Property StopLoss() As Single
        Get
            Return m_StopLoss
        End Get
        Set(ByVal Value As Single)
            m_StopLoss = Value
        End Set
    End Property

    Public Property AtMkt() As Boolean
        Get
            Return m_bAtMkt
        End Get
        Set(ByVal Value As Boolean)
            m_bAtMkt = Value
        End Set
    End Property

    Public Property DblOnRev() As Boolean
        Get
            Return m_bDblOnRev
        End Get
        Set(ByVal Value As Boolean)
            m_bDblOnRev = Value
        End Set
    End Property

    Public Property TkPosnRate() As Single
        Get
            Return m_TkPosnRate
        End Get
        Set(ByVal Value As Single)
            m_TkPosnRate = Value
        End Set
    End Property

    Public Sub New(ByVal iToken As UInt32)

        Try
            m_iToken = iToken
            ' The log path joins the startup folder with the creation date and the token. An
            ' instance that lives past midnight keeps writing to the file of the day it was
            ' created.
            m_log = New ClassLibrary.clsWriteLog(Application.StartupPath & "\ATSLog" & Now.ToString("yyMMdd") & "_" & iToken.ToString & ".txt")
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Public Function CheckStrat(ByVal Ticks() As TickData) As eSignal
        Try
            'Copy array to temp array removing the most recent data
            ReDim Preserve Ticks(0 To Ticks.Length - 2)
            ' Stays at the default eSignal value when no branch fires, and that value is what the
            ' function returns for "no action".
            Dim sgnlRes As eSignal

            ' Two EMA series of the closes, one computed with 9 and one with 19, are each indexed
            ' in step with Ticks.
            Dim sEMAshort() As Single = CalcEMA(Ticks, 9, -1.0!, False, eHLC.Close)
            Dim sEMAlong() As Single = CalcEMA(Ticks, 19, -1.0!, False, eHLC.Close)

            Dim iDate As Int32 = Ticks.GetUpperBound(0)

            Dim sMesg As String
            ' Comma-separated log prefix: time, token, process state, position, last two closes,
            ' last two values of each EMA. The action text is added later.
            sMesg = Now.ToString("dd-MMM-yy HH:mm:ss.ffff") & "," & m_iToken & "," & IIf(m_bInProcess, "InProcess", "NotInProc").ToString & "," & m_iPosn & "," & Ticks(iDate).Close & "," & Ticks(iDate - 1).Close & "," & sEMAshort(iDate) & "," & sEMAshort(iDate - 1) & "," & sEMAlong(iDate) & "," & sEMAlong(iDate - 1) & ","

            Dim sMsgSfx As String = "NO ACTION"

            ' Order of precedence: buy take-profit, sell take-profit, buy stop, sell stop, new
            ' buy, new sell. Only the first match acts. An exit always wins over a reversal on the
            ' same tick.
            If Not m_bInProcess Then

                Dim bPrice_Up As Boolean = Ticks(iDate).Close > Ticks(iDate - 1).Close
                Dim bPrice_Down As Boolean = Ticks(iDate).Close < Ticks(iDate - 1).Close
                Dim bEMAs_Up As Boolean = sEMAshort(iDate) > sEMAshort(iDate - 1)
                Dim bEMAs_Down As Boolean = sEMAshort(iDate) < sEMAshort(iDate - 1)
                Dim bEMAl_Up As Boolean = sEMAlong(iDate) > sEMAlong(iDate - 1)
                Dim bEMAl_Down As Boolean = sEMAlong(iDate) < sEMAlong(iDate - 1)

                ' A crossover means the close moved from below the EMA on the previous tick to
                ' above it on the last one. An exact touch on either tick does not count.
                Dim bCrosover_s_Buy As Boolean = Ticks(iDate).Close > sEMAshort(iDate) _
                                                      AndAlso Ticks(iDate - 1).Close < sEMAshort(iDate - 1)
                Dim bCrosover_l_Buy As Boolean = Ticks(iDate).Close > sEMAlong(iDate) _
                                                      AndAlso Ticks(iDate - 1).Close < sEMAlong(iDate - 1)

                Dim bCrosover_s_Sell As Boolean = Ticks(iDate).Close < sEMAshort(iDate) _
                                                      AndAlso Ticks(iDate - 1).Close > sEMAshort(iDate - 1)
                Dim bCrosover_l_Sell As Boolean = Ticks(iDate).Close < sEMAlong(iDate) _
                                                      AndAlso Ticks(iDate - 1).Close > sEMAlong(iDate - 1)

                'Check B/S Profit Booking
                If m_iPosn > 0 AndAlso m_TkProf > 0 AndAlso Ticks(iDate).Close - m_TkPosnRate >= m_TkProf Then
                    'Take profit of Buy Posn
                    m_bInProcess = True
                    sMsgSfx = "Take Profit of Buy Posn"
                    ' Worked example: Posn 5, TkPosnRate 100, TkProf 2, close 102.5 gives 102.5 -
                    ' 100 = 2.5 >= 2, so all 5 are sold at market.
                    PlaceSellOrder(m_iToken, m_iPosn, -1.0!)
                    sgnlRes = eSignal.SGNL_SQOFF_BUY
                ElseIf m_iPosn < 0 AndAlso m_TkProf > 0 AndAlso m_TkPosnRate - Ticks(iDate).Close >= m_TkProf Then
                    'Take profit of Sell Posn
                    m_bInProcess = True
                    sMsgSfx = "Take Profit of Sell Posn"
                    ' Posn is negative here, so negating it gives the positive quantity needed to
                    ' buy back the whole short.
                    PlaceBuyOrder(m_iToken, m_iPosn * -1, -1.0!)
                    sgnlRes = eSignal.SGNL_SQOFF_SELL
                ElseIf m_iPosn > 0 AndAlso m_StopLoss > 0 AndAlso m_TkPosnRate - Ticks(iDate).Close >= m_StopLoss Then
                    'Buy posn stop loss
                    m_bInProcess = True
                    sMsgSfx = "Stop Loss of Buy Posn"
                    PlaceSellOrder(m_iToken, m_iPosn, -1.0!)
                    sgnlRes = eSignal.SGNL_STOP_LOSS_BUY
                ElseIf m_iPosn < 0 AndAlso m_StopLoss > 0 AndAlso Ticks(iDate).Close - m_TkPosnRate >= m_StopLoss Then
                    'Sell posn stop loss
                    m_bInProcess = True
                    sMsgSfx = "Stop Loss of Sell Posn"
                    PlaceBuyOrder(m_iToken, m_iPosn * -1, -1.0!)
                    sgnlRes = eSignal.SGNL_STOP_LOSS_SELL
                ElseIf m_iPosn <= 0 AndAlso _
                        bPrice_Up AndAlso (bCrosover_s_Buy OrElse bCrosover_l_Buy) Then
                    'Initiate buy posn
                    m_bInProcess = True
                    sMsgSfx = "Buy Order Placed"
                    Dim iQty As Int32 = m_iDefQty
                    ' When reversing from short with DblOnRev set, the quantity doubles. For
                    ' example, Posn -1 and DefQty 1 give a buy of 2, which covers the short and
                    ' leaves a net long of 1. This assumes the short equals DefQty.
                    If m_iPosn < 0 AndAlso m_bDblOnRev Then iQty *= 2
                    If m_bAtMkt Then
                        PlaceBuyOrder(m_iToken, iQty, -1.0!)
                    Else
                        ' Without AtMkt, the order is a limit at the last completed close.
                        PlaceBuyOrder(m_iToken, iQty, Ticks(iDate).Close)
                    End If
                    sgnlRes = eSignal.SGNL_BUY

                ElseIf m_iPosn >= 0 AndAlso _
                        bPrice_Down AndAlso (bCrosover_s_Sell OrElse bCrosover_l_Sell) Then
                    'Initiate sell posn
                    m_bInProcess = True
                    sMsgSfx = "Sell Order Placed"
                    Dim iQty As Int32 = m_iDefQty
                    If m_iPosn > 0 AndAlso m_bDblOnRev Then iQty *= 2
                    If m_bAtMkt Then
                        PlaceSellOrder(m_iToken, iQty, -1.0!)
                    Else
                        PlaceSellOrder(m_iToken, iQty, Ticks(iDate).Close)
                    End If
                    sgnlRes = eSignal.SGNL_SELL
                End If
            End If

            ' Every call that runs without an exception writes one log line, including calls that
            ' take no action or are skipped because an order is in process.
            m_log.Add(sMesg & sMsgSfx)

            CheckStrat = sgnlRes

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Simpler rule set that uses only the EMA computed with 9 and keeps the newest tick. It opens
    ''' a position only from flat and closes it whole at market, and never reverses in one step.
    ''' Orders go to the iToken argument, not to the token given at construction. It logs only when
    ''' it acts and returns the default eSignal otherwise.
    ''' </summary>
    Public Function CheckSimpleStrat(ByVal iToken As UInt32, ByVal Ticks() As TickData) As eSignal
        Try

            If Not m_bInProcess Then

                Dim sEMAshort() As Single = CalcEMA(Ticks, 9, -1.0!, False, eHLC.Close)
                Dim iDate As Int32 = Ticks.GetUpperBound(0)

                'Check Buy crosover
                If m_iPosn = 0 AndAlso _
                    Ticks(iDate).Close > Ticks(iDate - 1).Close AndAlso _
                    sEMAshort(iDate) > sEMAshort(iDate - 1) AndAlso _
                    Ticks(iDate).Close > sEMAshort(iDate) Then

                    'Initiate buy posn
                    m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.ffff") & "," & Ticks(iDate).Close & "," & Ticks(iDate - 1).Close & "," & sEMAshort(iDate) & "," & sEMAshort(iDate - 1) & ",Buy Order Placed")
                    m_bInProcess = True
                    PlaceBuyOrder(iToken, m_iDefQty, -1.0!)
                    CheckSimpleStrat = eSignal.SGNL_BUY
                    Exit Function
                ElseIf m_iPosn > 0 AndAlso _
                    Ticks(iDate).Close < Ticks(iDate - 1).Close AndAlso _
                    Ticks(iDate).Close < sEMAshort(iDate) Then

                    'Square off buy posn
                    m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.ffff") & "," & Ticks(iDate).Close & "," & Ticks(iDate - 1).Close & "," & sEMAshort(iDate) & "," & sEMAshort(iDate - 1) & ",Buy Order Squared Off")
                    m_bInProcess = True
                    PlaceSellOrder(iToken, m_iPosn, -1.0!)
                    CheckSimpleStrat = eSignal.SGNL_SQOFF_BUY
                    Exit Function
                ElseIf m_iPosn = 0 AndAlso _
                    Ticks(iDate).Close < Ticks(iDate - 1).Close AndAlso _
                    sEMAshort(iDate) < sEMAshort(iDate - 1) AndAlso _
                    Ticks(iDate).Close < sEMAshort(iDate) Then

                    'Initiate sell posn
                    m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.ffff") & "," & Ticks(iDate).Close & "," & Ticks(iDate - 1).Close & "," & sEMAshort(iDate) & "," & sEMAshort(iDate - 1) & ",Sell Order Placed")
                    m_bInProcess = True
                    PlaceSellOrder(iToken, m_iDefQty, -1.0!)
                    CheckSimpleStrat = eSignal.SGNL_SELL
                    Exit Function
                ElseIf m_iPosn < 0 AndAlso _
                        Ticks(iDate).Close > Ticks(iDate - 1).Close AndAlso _
                        Ticks(iDate).Close > sEMAshort(iDate) Then

                    'Square off sell posn
                    m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.ffff") & "," & Ticks(iDate).Close & "," & Ticks(iDate - 1).Close & "," & sEMAshort(iDate) & "," & sEMAshort(iDate - 1) & ",Sell Order Squared Off")
                    m_bInProcess = True
                    ' Negating the short position gives the positive quantity to buy back.
                    PlaceBuyOrder(iToken, m_iPosn * -1, -1.0!)
                    CheckSimpleStrat = eSignal.SGNL_SQOFF_SELL
                    Exit Function
                End If

            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Clears the position rate before raising the event, so the profit and stop checks use 0 until
    ''' the host records a new rate. An exception thrown by a handler is caught here, so the caller
    ''' still returns its signal and InProcess stays True.
    ''' </summary>
    Private Sub PlaceBuyOrder(ByVal iToken As UInt32, ByVal iQty As Int32, ByVal sngLimitPrice As Single)

        Try
            m_TkPosnRate = 0.0!
            RaiseEvent PlaceBuyOrd(iToken, iQty, sngLimitPrice)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors PlaceBuyOrder for the sell event: it also resets the position rate, and a failing
    ''' handler is caught here in the same way.
    ''' </summary>
    Private Sub PlaceSellOrder(ByVal iToken As UInt32, ByVal iQty As Int32, ByVal sngLimitPrice As Single)

        Try
            m_TkPosnRate = 0.0!
            RaiseEvent PlaceSellOrd(iToken, iQty, sngLimitPrice)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

End Class
