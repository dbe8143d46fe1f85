' Feeds live ticks into an open chart window, and passes trading events between the chart's
' strategy object and the rest of the program. UpdateTickNew, ShowPicStudies and ShowDataWnd
' re-enter themselves on the UI thread through Invoke before they touch any control. Each accepted
' tick is added to an incremental buffer. The buffer is merged into the main tick array,
' regrouped, recalculated and redrawn only once history has been downloaded and no drawing,
' dragging or sizing is in progress; until then ticks wait in the buffer. Fills and confirmations
' update the strategy's position state, and its buy and sell requests are raised again as the
' form's own events.
Option Strict On
Option Explicit On

Imports ClassLibrary.mdlCommon
Imports TechStudies.mdlStruct

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

#Region " Declarations "

    ''' <summary>
    ''' Each private delegate mirrors the signature of the method it marshals through
    ''' Control.Invoke, so the arguments pass through unchanged.
    ''' </summary>
    Private Delegate Sub dgSetupCanvas()
    Private Delegate Sub dgUpdateBest5(ByVal aBidOff(,) As Single)
    Private Delegate Function dgUpdateTickNew(ByVal iToken As UInteger, ByVal stChData As TickData, ByVal sngATP As Single) As Boolean
    Private Delegate Sub dgProcessBidOffer(ByVal stMD As GalneVex.Custom.MktDepth)
    Private Delegate Sub dgShowPicStudies()
    Private Delegate Sub dgShowDataWnd(ByVal Posn As Point)
    Private Delegate Sub dgDispMsg(ByVal iDataPktsLeft As Integer)

#End Region

    ''' <summary>
    ''' These are signatures for the form's public events; the order handlers carry token, quantity
    ''' and limit price exactly as the strategy supplies them.
    ''' </summary>
    Public Delegate Sub ChangeScripEventHandler(ByVal sender As Object)
    Public Delegate Sub PlaceBuyOrdEventHandler(ByVal iToken As UInt32, ByVal iQty As Integer, ByVal sngLimitPrice As Single)
    Public Delegate Sub PlaceSellOrdEventHandler(ByVal iToken As UInt32, ByVal iQty As Integer, ByVal sngLimitPrice As Single)


    ''' <summary>
    ''' Function to update the tick data
    ''' </summary>
    Public Function UpdateTickNew(ByVal iToken As UInt32, ByVal stChData As TickData, ByVal sngATP As Single) As Boolean
        Try
            If Me.InvokeRequired Then
                ' Invoke runs this same method on the UI thread with the same arguments and blocks
                ' the calling thread until the tick has been handled.
                Me.Invoke(New dgUpdateTickNew(AddressOf UpdateTickNew), iToken, stChData, sngATP)
            Else
                '' Update only the 1 sec & 1 min chart, and not when the Hi/Lo values are both 0 while pre-open ticks are ignored
                If (m_iToken = iToken) AndAlso _
                ((m_ChartPeriod = eChartPeriod.Pd1Second) OrElse _
                (m_ChartPeriod = eChartPeriod.Pd1Minute)) AndAlso _
                Not ((stChData.High = 0) AndAlso (stChData.Low = 0) AndAlso (m_bIgnorePreOpen = True)) Then
                    ' dtStrt and strPerf time each stage; strPerf collects pipe-separated
                    ' milliseconds, and dash placeholders stand in for stages that were skipped.
                    Dim dtStrt As Date = Now
                    Dim strPerf As String = String.Empty

                    Text = Trim("[" & m_iToken & "]" & m_sSymbol & "-" & stChData.Vol.ToString & "@" & stChData.Close & " at " & Format(stChData.dt, "HH:mm:ss"))
                    If m_ChartInfo.PrevClose <> 0 Then
                        ' The guard avoids dividing by zero. For example, Close 105 against
                        ' PrevClose 100 gives (1.05 - 1) * 100 = " 5.0%".
                        Text &= " " & (((stChData.Close / m_ChartInfo.PrevClose) - 1) * 100).ToString("#0.0") & "%"
                    End If

                    m_ChartInfo.ATP = sngATP
                    ' A zero High or Low is treated as not supplied, so it does not overwrite the
                    ' day's high or low.
                    If stChData.High > 0 Then
                        m_ChartInfo.High = stChData.High
                    End If
                    If stChData.Low > 0 Then
                        m_ChartInfo.Low = stChData.Low
                    End If

                    '*****    Update the charting data   *****
                    '**********************************************
                    ReDim Preserve IncrTickData(IncrTickData.Length)
                    ' The ReDim Preserve above grew the buffer by exactly one slot, so the new
                    ' tick is written at its last index.
                    Dim iLastCnt As Integer = IncrTickData.Length - 1
                    IncrTickData(iLastCnt).dt = stChData.dt
                    IncrTickData(iLastCnt).Close = stChData.Close
                    IncrTickData(iLastCnt).Vol = stChData.Vol
                    ' Zero price fields fall back to Close, so a tick that carries only a last
                    ' price becomes a flat bar with Open = High = Low = Close.
                    If stChData.High = 0 Then
                        IncrTickData(iLastCnt).High = IncrTickData(iLastCnt).Close
                    Else
                        IncrTickData(iLastCnt).High = stChData.High
                    End If
                    If stChData.Low = 0 Then
                        IncrTickData(iLastCnt).Low = IncrTickData(iLastCnt).Close
                    Else
                        IncrTickData(iLastCnt).Low = stChData.Low
                    End If
                    If stChData.Open = 0 Then
                        IncrTickData(iLastCnt).Open = IncrTickData(iLastCnt).Close
                    Else
                        IncrTickData(iLastCnt).Open = stChData.Open
                    End If
                    IncrTickData(iLastCnt).Interval = stChData.Interval

                    ' While history is still loading or the user is drawing, dragging or sizing,
                    ' ticks only accumulate in IncrTickData and are merged on a later qualifying
                    ' tick.
                    If (m_bDataDownloaded = True) AndAlso _
                    (m_bDrawing = False) AndAlso (m_bDragging = False) AndAlso (m_bSizing = False) Then
                        If IncrTickData.Length > 0 Then
                            ' Copy the Incremental data to the main data set
                            Dim Ticks() As TickData = CType(IncrTickData.Clone, TickData())
                            ' The buffer is emptied right after cloning so the same ticks are
                            ' never appended to m_Ticks twice.
                            ReDim IncrTickData(-1)

                            Dim iWritePos As Integer = m_Ticks.Length
                            ' For example, 100 existing ticks plus 3 buffered ones gives a new
                            ' upper bound of 102, and the copy starts at index 100.
                            ReDim Preserve m_Ticks(m_Ticks.Length + Ticks.Length - 1)
                            Array.Copy(Ticks, 0, m_Ticks, iWritePos, Ticks.Length)
                            m_iEndDataPoint = m_Ticks.Length - 1

                            Dim iStart As Integer = m_i2PlotStart
                            Dim iEnd As Integer = m_i2PlotEnd
                            ' Auto-scroll applies when the view ended on the last grouped bar, or
                            ' at 0 as on a fresh chart; otherwise the user's scrolled position is
                            ' kept.
                            Dim bAutoScroll As Boolean = ((iEnd = m_Ticks2Plot.Length - 1) OrElse (iEnd = 0))
                            Dim iPreGrping As Integer = m_Ticks2Plot.Length
                            strPerf &= (Now.Subtract(dtStrt).TotalMilliseconds) & "|" : dtStrt = Now
                            ' m_Ticks2Plot is rebuilt from the full tick array at the chart type's
                            ' time interval, so a new tick can extend the last bar or start a new
                            ' one.
                            m_Ticks2Plot = GroupTicksByInterval(m_aChTypeInfo(m_ChartType).TimeInterval)
                            strPerf &= (Now.Subtract(dtStrt).TotalMilliseconds) & "|" : dtStrt = Now

                            m_i2PlotStart = iStart
                            If bAutoScroll Then
                                m_i2PlotEnd = m_Ticks2Plot.Length - 1
                                ' With interval 0, plotted points match ticks one to one;
                                ' otherwise the bar's EndDataPt gives the underlying tick index.
                                If m_aChTypeInfo(m_ChartType).TimeInterval = 0 Then m_i2PlotEnDtPt = m_i2PlotEnd Else m_i2PlotEnDtPt = m_Ticks2Plot(m_i2PlotEnd).EndDataPt
                            Else
                                m_i2PlotEnd = iEnd
                            End If
                        Else
                            strPerf &= "-|-|"
                        End If
                        strPerf &= (Now.Subtract(dtStrt).TotalMilliseconds) & "|" : dtStrt = Now

                        '*****   Recalc the studies  *****
                        '***************************************
                        RecalcStudies()
                        strPerf &= (Now.Subtract(dtStrt).TotalMilliseconds) & "|" : dtStrt = Now

                        ' Studies were recalculated on the merged data just before this, so the
                        ' redraw shows prices and indicators in step; the string DrawChart returns
                        ' is appended to the timing record.
                        strPerf &= DrawChart(False, True)
                    Else
                        strPerf &= "-|-|-|-|-|"
                    End If

                    ' Each log entry holds the time, the updated caption and the stage timings.
                    m_ChartLog.Add(Now.ToString("HH:mm:ss.fff") & "|" & Me.Text & "|" & strPerf)
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and swallowed, so a bad tick does not stop later updates.
            ErrorLog(ex)
        End Try
    End Function

    Public Sub ShowPicStudies()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgShowPicStudies(AddressOf ShowPicStudies))
            Else
                ' picStudies is shown only from the UI thread, after marshalling above.
                picStudies.Visible = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ShowDataWnd(ByVal Posn As Point)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgShowDataWnd(AddressOf ShowDataWnd), Posn)
            Else
                ' The shared data window is updated only while it exists and has not been
                ' disposed.
                If (g_ofrmDataWnd IsNot Nothing) AndAlso (g_ofrmDataWnd.IsDisposed = False) Then
                    g_ofrmDataWnd.Text = "[" & m_iToken & "]" & m_sSymbol

                    Dim DataAtMouse As New DataAtMouse
                    Dim iDataPtAtX As Integer = GetDataPointAtPos(Posn.X)
                    ' With no plotted bars the tick field is left at its default, and only price
                    ' and ATP are filled.
                    If m_Ticks2Plot.Length > 0 Then
                        DataAtMouse.Tick = m_Ticks2Plot(iDataPtAtX)
                    End If
                    DataAtMouse.PriceAtPosn = GetPriceFromPosn(Posn.Y)
                    DataAtMouse.ATP = m_ChartInfo.ATP

                    g_ofrmDataWnd.DataAtMouse = DataAtMouse
                    g_ofrmDataWnd.ChartProp = m_ChartColor
                    g_ofrmDataWnd.Indicators = m_htInds

                    ' All properties are assigned before DispData so it reads the current values.
                    g_ofrmDataWnd.DispData(iDataPtAtX)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub m_objStrat_PlaceBuyOrd(ByVal iToken As UInt32, ByVal iQty As Integer, ByVal sngLimitPrice As Single) Handles m_objStrat.PlaceBuyOrd
        ' The strategy's order request is passed on unchanged to whoever handles the form's event.
        RaiseEvent PlaceBuyOrd(iToken, iQty, sngLimitPrice)
    End Sub

    Private Sub m_objStrat_PlaceSellOrd(ByVal iToken As UInt32, ByVal iQty As Integer, ByVal sngLimitPrice As Single) Handles m_objStrat.PlaceSellOrd
        RaiseEvent PlaceSellOrd(iToken, iQty, sngLimitPrice)
    End Sub

    Public Sub UpdateTrade(ByVal iQty As Integer, ByVal sngRate As Single)
        Try
            ' Adds the traded quantity to the strategy's position and stores this trade's rate.
            m_objStrat.Posn += iQty
            m_objStrat.TkPosnRate = sngRate
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub UpdateConf(ByVal iQty As Integer)
        Try
            ' A confirmation clears the strategy's InProcess flag.
            m_objStrat.InProcess = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub lblCaption_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Releasing capture and sending a non-client left-button-down on HTCAPTION makes Windows
        ' start a window drag, so dragging the label moves the form like a title bar.
        ReleaseCapture()
        SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub

End Class
