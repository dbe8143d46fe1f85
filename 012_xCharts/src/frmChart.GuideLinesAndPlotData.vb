' Turns the raw tick array into the bars a chart shows, and draws value guide lines in study
' panes. GroupTicksByInterval merges m_Ticks into bars cached in m_Ticks2Plot and maps the raw
' positions m_i2PlotStDtPt and m_i2PlotEnDtPt to bar indexes m_i2PlotStart and m_i2PlotEnd.
' Grouping starts from m_iIDDataPt and m_iTDDataPt, which ChkIDDataPts sets. GetInfo2Plot regroups
' only when the interval changes, then GetData2Plot derives the high, low, volume and pixel scales
' for the visible bars. PlotGuideLines turns values into pane Y positions with a scale from its
' caller and hands each line and label to DrawGuideLine.
Option Explicit On 

Imports DrawingObjects
Imports System.Drawing.Drawing2D
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.mdlConst
Imports TechStudies.mdlStruct
Imports TechStudies.mdlCommon

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Draws dotted guide lines with value labels inside study pane iPosn, whose band runs from
    ''' (iPosn-1)*sngStudyHeight to iPosn*sngStudyHeight. With no sGuideline the lines are spread
    ''' between sngLowATR and sngHighATR; otherwise one line is drawn for each comma-separated
    ''' value.
    ''' </summary>
    Private Sub PlotGuideLines(ByRef GR As Graphics, ByVal sngHighATR As Single, _
                                ByVal sngLowATR As Single, ByVal sngProp As Single, _
                                ByVal iPosn As Integer, ByVal sngStudyHeight As Single, _
                                ByVal iTop As Single, ByVal sGuideline As String)
        Try
            Dim penGL As New Pen(Color.FromArgb(150, Color.Gray.R, Color.Gray.G, Color.Gray.B))
            penGL.DashStyle = DashStyle.Dot

            Dim chFont As New System.Drawing.Font("Arial Narrow", 8, FontStyle.Regular)
            Dim brText As New SolidBrush(m_ChartColor.ChartText)
            ' Labels and lines end at the left edge of the right axis area.
            Dim XPos As Single = picChart.DisplayRectangle.Width - RightAxis.Width

            Dim sngMaxPos, sngMinPos As Single
            sngMaxPos = iPosn * sngStudyHeight
            sngMinPos = (iPosn - 1) * sngStudyHeight

            If sGuideline = String.Empty Then
                ' The \ operator rounds both values to whole numbers and drops the remainder, so
                ' low 10 and high 100 give a gap of 30 and lines at 10, 40, 70 and 100. A range
                ' under 3 gives 0, which is forced to 1 so the loop still advances.
                Dim LoopGap As Long = (sngHighATR - sngLowATR) \ 3
                If LoopGap = 0 Then LoopGap = 1
                For Indx As Single = sngLowATR To sngHighATR Step LoopGap
                    ' The high maps to the pane top, and lower values move down when sngProp is
                    ' negative: with sngProp -4, high 100 and a pane top of 200, value 70 lands at
                    ' 200 + 120 = 320. The result is clamped to the band, so out-of-range values
                    ' sit on its edge.
                    Dim YPos As Single = Math.Min(Math.Max((Indx - sngHighATR) * sngProp + (iPosn - 1) * sngStudyHeight, sngMinPos), sngMaxPos)
                    ' The label is placed 8 pixels above its line.
                    DrawGuideLine(GR, FormatVol(Indx), chFont, brText, XPos, YPos - 8, penGL, YPos, sngMinPos, sngMaxPos)
                Next
            Else
                Dim sGLs() As String
                ' Each entry is converted with Conv2Sng and drawn at its own position, in the
                ' order given.
                sGLs = sGuideline.Split(",")
                For Indx As Integer = 0 To sGLs.Length - 1
                    Dim sngGL As Single = Conv2Sng(sGLs(Indx))
                    Dim YPos As Single = Math.Min(Math.Max((sngGL - sngHighATR) * sngProp + (iPosn - 1) * sngStudyHeight, sngMinPos), sngMaxPos)
                    DrawGuideLine(GR, FormatVol(sngGL), chFont, brText, XPos, YPos - 8, penGL, YPos, sngMinPos, sngMaxPos)
                Next
            End If
            penGL.Dispose() : chFont.Dispose() : brText.Dispose()
        Catch ex As Exception
            ' Errors are logged rather than raised, so the rest of the chart still paints.
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws one label on the left axis, the right axis or both, following the two axis menu
    ''' options, then draws the line across the plot width unless bDrawGL is False.
    ''' </summary>
    Private Sub DrawGuideLine(ByRef GR As Graphics, ByVal sValue As String, ByVal chartFont As Font, _
                                ByVal BrTxtCol As Brush, ByVal X As Single, ByVal YChar As Single, _
                                ByVal penGuideLine As Pen, ByVal Y As Single, ByVal sngMinPos As Single, _
                                ByVal sngMaxPos As Single, Optional ByVal bDrawGL As Boolean = True)
        Try
            ' Keeps the label at least 13 pixels above the bottom of the band.
            If YChar > sngMaxPos - 13 Then
                YChar = sngMaxPos - 13
            End If
            ' A label more than 3 pixels above the band top is moved to 2 pixels above it.
            If YChar < sngMinPos - 3 Then
                YChar = sngMinPos - 2
            End If
            If cmsOpt_RightXAxis.Checked Then GR.DrawString(sValue, chartFont, BrTxtCol, X + 4, YChar)
            If cmsOpt_LeftXAxis.Checked Then GR.DrawString(sValue, chartFont, BrTxtCol, 2, YChar)
            ' The line runs from 2 pixels left of the left padding to 2 pixels past X, at the
            ' unclamped Y rather than the label's Y.
            If bDrawGL Then GR.DrawLine(penGuideLine, m_Padding.Left - 2, Y, X + 2, Y)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub GetInfo2Plot(ByVal iTimeInt As Integer)
        Try
            ' Regrouping is skipped when m_Ticks2Plot already holds bars for this interval, as
            ' recorded in m_iLastGroupedTimeInt by GroupTicksByInterval.
            If (m_Ticks2Plot.Length = 0) OrElse (m_iLastGroupedTimeInt <> iTimeInt) Then
                m_Ticks2Plot = GroupTicksByInterval(iTimeInt)
            End If
            ' With no bars, m_Data2Plot and m_ChartInfo keep their previous values.
            If m_Ticks2Plot.Length = 0 Then Exit Sub

            m_Data2Plot = GetData2Plot(iTimeInt)
            ' A zero open on the first visible bar leaves the previous open in place.
            If m_Ticks2Plot(m_i2PlotStart).Open <> 0 Then m_ChartInfo.Open = m_Ticks2Plot(m_i2PlotStart).Open

            m_ChartInfo.High = m_Data2Plot.High
            m_ChartInfo.Low = m_Data2Plot.Low
            ' The last traded price is the close of the last visible bar, not of the last tick
            ' overall.
            m_ChartInfo.LTP = m_Ticks2Plot(m_i2PlotEnd).Close
            m_ChartInfo.DrawHigh = m_Data2Plot.High
            m_ChartInfo.DrawLow = m_Data2Plot.Low

            ' Log scale replaces only the scaling values with natural logs, so high 100 and low 50
            ' become about 4.605 and 3.912. m_ChartInfo keeps the raw high and low set above.
            If m_bLogScale Then
                m_Data2Plot.High = Math.Log(m_Data2Plot.High)
                m_Data2Plot.Low = Math.Log(m_Data2Plot.Low)
                m_Data2Plot.Prop = m_ChArea.Height / (m_Data2Plot.Low - m_Data2Plot.High)
            End If
            ' One plot point per grouped bar, reset to zero before drawing fills them.
            ReDim m_PlotPoints(m_Ticks2Plot.GetUpperBound(0))
            For Indx As Integer = 0 To m_PlotPoints.GetUpperBound(0)
                m_PlotPoints(Indx).X = 0
                m_PlotPoints(Indx).maxY = 0
                m_PlotPoints(Indx).minY = 0
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the visible bars m_i2PlotStart to m_i2PlotEnd for the highest PlotHigh, the lowest
    ''' PlotLow and the largest volume, then turns these into pixels-per-unit scales and a bar
    ''' width.
    ''' </summary>
    Private Function GetData2Plot(ByVal iInterval As Integer) As Data2Plot
        Dim DataChart As New Data2Plot
        ' The low starts from a large sentinel so the first bar replaces it; the high starts at
        ' zero.
        DataChart.Low = 10000000000.0!

        Try
            For Indx As Integer = m_i2PlotStart To m_i2PlotEnd
                DataChart.High = Math.Max(DataChart.High, m_Ticks2Plot(Indx).PlotHigh(iInterval))
                DataChart.Low = Math.Min(DataChart.Low, m_Ticks2Plot(Indx).PlotLow(iInterval))
                ' A volume of &HFFFFFFFFL is zeroed in m_Ticks2Plot itself, so the change stays in
                ' the cached bars.
                If m_Ticks2Plot(Indx).Vol = &HFFFFFFFFL Then m_Ticks2Plot(Indx).Vol = 0
                DataChart.Vol = Math.Max(DataChart.Vol, m_Ticks2Plot(Indx).Vol)
            Next
            ' Keeps the volume scale finite when every visible bar has zero volume.
            If DataChart.Vol = 0 Then DataChart.Vol = 1
            If DataChart.Low = DataChart.High Then
                ' A flat range would divide by zero, so the full area height is used instead.
                DataChart.Prop = m_ChArea.Height
            Else
                ' Prop is negative so that higher values get smaller Y: a 400 pixel area with high
                ' 110 and low 100 gives -40, so 105 sits (105-110)*-40 = 200 pixels below the
                ' high.
                DataChart.Prop = m_ChArea.Height / (DataChart.Low - DataChart.High)
            End If
            If m_bVolInPriceChart Then
                ' Volume drawn inside the price chart is scaled to 30% of its height; otherwise it
                ' fills the volume pane below its top padding.
                DataChart.PropVol = picChart.Height * 0.3 / DataChart.Vol
            Else
                DataChart.PropVol = (picVol.Height - m_Padding.Top) / DataChart.Vol
            End If

            ' Width per bar: a 600 pixel area showing bars 10 to 59 (50 bars) gives 12 pixels
            ' each.
            DataChart.XAxisGap = m_ChArea.Width / (m_i2PlotEnd - m_i2PlotStart + 1)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return DataChart
    End Function

    ''' <summary>
    ''' Finds the high and low of a series over the visible range, then widens them to whole
    ''' numbers, so 3.2 and 7.6 become 3 and 8. This overload stops at the array's end when the
    ''' series is shorter than the visible range.
    ''' </summary>
    Private Sub GetHighLow(ByVal aData() As Single, ByRef sngHigh As Single, ByRef sngLow As Single)
        Try
            sngHigh = aData(m_i2PlotStart)
            sngLow = aData(m_i2PlotStart)
            For Indx As Integer = m_i2PlotStart To Math.Min(m_i2PlotEnd, aData.Length - 1)
                ' Both ends are seeded from the first visible element, so one value never needs to
                ' update both, which is why ElseIf is enough.
                If aData(Indx) > sngHigh Then
                    sngHigh = aData(Indx)
                ElseIf aData(Indx) < sngLow Then
                    sngLow = aData(Indx)
                End If
            Next
            sngHigh = Math.Ceiling(sngHigh)
            sngLow = Math.Floor(sngLow)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Covers the whole visible range with no length cap; Ceiling and Floor leave whole numbers
    ''' unchanged.
    ''' </summary>
    Private Sub GetHighLow(ByVal aData() As Long, ByRef lHigh As Long, ByRef lLow As Long)
        Try
            lHigh = aData(m_i2PlotStart)
            lLow = aData(m_i2PlotStart)
            For Indx As Integer = m_i2PlotStart To m_i2PlotEnd
                If aData(Indx) > lHigh Then
                    lHigh = aData(Indx)
                ElseIf aData(Indx) < lLow Then
                    lLow = aData(Indx)
                End If
            Next
            lHigh = Math.Ceiling(lHigh)
            lLow = Math.Floor(lLow)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Treats columns 0 and 1 of each row as two values of the same bar and takes the extremes over
    ''' both.
    ''' </summary>
    Private Sub GetHighLow(ByVal aData(,) As Single, ByRef sngHigh As Single, ByRef sngLow As Single)
        Try
            sngHigh = Math.Max(aData(m_i2PlotStart, 0), aData(m_i2PlotStart, 1))
            sngLow = Math.Min(aData(m_i2PlotStart, 0), aData(m_i2PlotStart, 1))
            For Indx As Integer = m_i2PlotStart To m_i2PlotEnd
                If aData(Indx, 0) > sngHigh Then
                    sngHigh = aData(Indx, 0)
                ElseIf aData(Indx, 0) < sngLow Then
                    sngLow = aData(Indx, 0)
                End If
                If aData(Indx, 1) > sngHigh Then
                    sngHigh = aData(Indx, 1)
                ElseIf aData(Indx, 1) < sngLow Then
                    sngLow = aData(Indx, 1)
                End If
            Next
            sngHigh = Math.Ceiling(sngHigh)
            sngLow = Math.Floor(sngLow)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function GetLineColor(ByVal sngCurr As Single, ByVal sngPrev As Single) As Color
        Try
            ' Ties count as up, so an unchanged value draws in the up color; the same color is
            ' returned on error.
            If sngCurr >= sngPrev Then
                Return m_ChartColor.TickUp
            Else
                Return m_ChartColor.TickDown
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return m_ChartColor.TickUp
        End Try
    End Function

    ''' <summary>
    ''' m_iIDDataPt is the first tick whose Interval is "1". m_iTDDataPt is the first index whose
    ''' date matches the last tick's date.
    ''' </summary>
    Private Sub ChkIDDataPts()
        Try
            ' Needs at least one tick. Tick 0 is checked apart because the loop starts at 1, so
            ' tick 0 is never taken as the current-day start.
            If (m_iIDDataPt <= 0) AndAlso (m_Ticks(0).Interval = "1") Then m_iIDDataPt = 0
            For Indx As Integer = 1 To m_Ticks.Length - 1
                ' m_iIDDataPt is searched only while it is zero or negative, and only among ticks
                ' before the current-day match, because the loop exits there.
                If (m_iIDDataPt <= 0) AndAlso (m_Ticks(Indx).Interval = "1") Then
                    m_iIDDataPt = Indx
                End If
                If m_Ticks(Indx).dt.Date = m_Ticks(m_Ticks.Length - 1).dt.Date Then
                    m_iTDDataPt = Indx
                    Exit For
                End If
            Next
            ' A value of 0, whether found at tick 0 or left from before, is replaced. EoD charts
            ' get a position past the end. When m_iTDDataPt is still 0 (the loop never sets 0),
            ' both values become the last tick; otherwise the current-day start is used. A value
            ' of -1 with no match stays -1.
            If m_iIDDataPt = 0 Then
                If m_ChartPeriod = eChartPeriod.EoD Then
                    ' A daily chart without intraday ticks: every tick is a whole-day bar.
                    m_iIDDataPt = m_Ticks.Length
                ElseIf m_iTDDataPt = 0 Then
                    m_iIDDataPt = m_Ticks.Length - 1
                    m_iTDDataPt = m_iIDDataPt
                Else
                    m_iIDDataPt = m_iTDDataPt
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the raw tick positions of the visible range into grouped bar indexes; interval 0
    ''' maps them one to one.
    ''' </summary>
    Private Sub GetStEndDtPts()
        Try
            If m_iTimeInterval = 0 Then
                m_i2PlotStart = m_i2PlotStDtPt
                m_i2PlotEnd = m_i2PlotEnDtPt
            Else
                For Indx As Integer = 0 To m_Ticks2Plot.Length - 1
                    ' A bar matches when its first tick, or its own index, equals the raw
                    ' position. There is no Exit For, so the last match wins. Earlier values are
                    ' not cleared and remain when nothing matches.
                    If (m_Ticks2Plot(Indx).StartDataPt = m_i2PlotStDtPt) OrElse (Indx = m_i2PlotStDtPt) Then
                        m_i2PlotStart = Indx
                    End If
                    If (m_Ticks2Plot(Indx).EndDataPt = m_i2PlotEnDtPt) OrElse (Indx = m_i2PlotEnDtPt) Then
                        m_i2PlotEnd = Indx
                    End If
                Next
                ' An end of 0 falls back to the last bar and the last tick.
                If m_i2PlotEnd = 0 Then
                    m_i2PlotEnd = m_Ticks2Plot.Length - 1
                    m_i2PlotEnDtPt = m_Ticks.Length - 1
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds bars of iInterval minutes from m_Ticks. Ticks before the grouping start go through
    ''' GroupEoDData; each later tick either opens a new bar or is merged into the last one. The raw
    ''' visible-range positions are mapped to bar indexes along the way.
    ''' </summary>
    Private Function GroupTicksByInterval(ByVal iInterval As Integer) As TickData()
        Dim aData(-1) As TickData
        Dim aHighs(-1) As Single
        Dim aLows(-1) As Single
        Try
            If m_Ticks.Length = 0 Then Return aData
            ' Interval 0 or a real-time chart copies the ticks one for one; only interval 0 also
            ' resets the visible range to the raw positions.
            If iInterval = 0 OrElse m_ChartPeriod = eChartPeriod.RealTime Then
                ReDim aData(m_Ticks.Length - 1)
                m_Ticks.CopyTo(aData, 0)
                If iInterval = 0 Then
                    m_i2PlotStart = m_i2PlotStDtPt
                    m_i2PlotEnd = m_i2PlotEnDtPt
                End If
            Else
                Dim iTimeNow As Integer
                Dim iPrevTime As Integer
                Dim dtRef As Date
                Dim iGroupStDt As Integer = Math.Max(m_iIDDataPt, 0)
                Dim iPrevDiff As Integer = -1

                ' One-minute grouping starts at the current day's first tick instead of the first
                ' intraday tick.
                If (iInterval = 1) AndAlso (m_iTDDataPt <> -1) Then iGroupStDt = m_iTDDataPt
                If iGroupStDt > 0 Then
                    aData = GroupEoDData(m_Ticks, iInterval, iGroupStDt - 1, aHighs, aLows, -1)
                End If
                ' iPrevDiff is the index of the last bar built, or -1 when none exist yet.
                iPrevDiff = aData.Length - 1
                dtRef = m_Ticks(0).dt.Date
                dtRef = dtRef.AddMinutes(-300001)
                ' Raw positions on the last pre-grouped tick map to the last pre-grouped bar.
                If iGroupStDt - 1 = m_i2PlotStDtPt Then m_i2PlotStart = iPrevDiff
                If iGroupStDt - 1 = m_i2PlotEnDtPt Then m_i2PlotEnd = iPrevDiff

                For Indx As Integer = iGroupStDt To m_Ticks.Length - 1
                    ' Each tick gets a whole-minute offset counted from midnight of dtRef.
                    iTimeNow = Math.Floor(m_Ticks(Indx).dt.Subtract(dtRef.Date).TotalMinutes)

                    ' A bar opens at its first tick, not at a clock boundary: with interval 5,
                    ' ticks at minutes 1000, 1002 and 1005 make one bar for 1000 and 1002 and a
                    ' new one at 1005. iPrevTime starts at 0, so the first tick always opens a
                    ' bar.
                    If iTimeNow - iPrevTime >= iInterval Then
                        ' Before a new bar opens, the finished bar's high and low, built from
                        ' closes, are replaced by the tracked tick high and low only where these
                        ' beat the previous bar's tracked values. This needs at least two earlier
                        ' bars.
                        If iPrevDiff > 1 Then
                            If aHighs(iPrevDiff) > aHighs(iPrevDiff - 1) Then aData(iPrevDiff).High = aHighs(iPrevDiff)
                            If aLows(iPrevDiff) < aLows(iPrevDiff - 1) Then aData(iPrevDiff).Low = aLows(iPrevDiff)
                        End If
                        iPrevTime = iTimeNow
                        iPrevDiff += 1
                        ReDim Preserve aData(iPrevDiff)
                        ReDim Preserve aHighs(iPrevDiff)
                        ReDim Preserve aLows(iPrevDiff)

                        ' Ticks with no interval, or interval "0", carry a single price, so the
                        ' bar uses Close for all four prices and traded value is Close times
                        ' volume.
                        If m_Ticks(Indx).Interval Is Nothing OrElse m_Ticks(Indx).Interval = "0" OrElse m_Ticks(Indx).Interval = "" Then
                            With aData(iPrevDiff)
                                .dt = m_Ticks(Indx).dt
                                .StartDataPt = Indx
                                .EndDataPt = Indx
                                .Open = m_Ticks(Indx).Close
                                .Close = m_Ticks(Indx).Close
                                .High = m_Ticks(Indx).Close
                                .Low = m_Ticks(Indx).Close
                                aHighs(iPrevDiff) = m_Ticks(Indx).High
                                aLows(iPrevDiff) = m_Ticks(Indx).Low
                                .Vol = m_Ticks(Indx).Vol
                                .TrdVal = (m_Ticks(Indx).Close) * (m_Ticks(Indx).Vol)
                            End With
                        Else
                            ' Other ticks already carry full bar prices and their own traded
                            ' value.
                            With aData(iPrevDiff)
                                .dt = m_Ticks(Indx).dt
                                .StartDataPt = Indx
                                .EndDataPt = Indx
                                .Open = m_Ticks(Indx).Open
                                .Close = m_Ticks(Indx).Close
                                .High = m_Ticks(Indx).High
                                .Low = m_Ticks(Indx).Low
                                aHighs(iPrevDiff) = m_Ticks(Indx).High
                                aLows(iPrevDiff) = m_Ticks(Indx).Low
                                .Vol = m_Ticks(Indx).Vol
                                .TrdVal = m_Ticks(Indx).TrdVal
                            End With
                        End If
                    Else
                        ' Merging moves the bar's time and end position to this tick, extends high
                        ' and low by the close, and adds volume and Close-times-volume traded
                        ' value.
                        aData(iPrevDiff).dt = m_Ticks(Indx).dt
                        aData(iPrevDiff).EndDataPt = Indx
                        aData(iPrevDiff).High = Math.Max(aData(iPrevDiff).High, m_Ticks(Indx).Close)
                        aData(iPrevDiff).Low = Math.Min(aData(iPrevDiff).Low, m_Ticks(Indx).Close)
                        ' Zero highs and lows are skipped so they do not drag the tracked
                        ' extremes.
                        If m_Ticks(Indx).High <> 0 Then aHighs(iPrevDiff) = Math.Max(aHighs(iPrevDiff), m_Ticks(Indx).High)
                        If m_Ticks(Indx).Low <> 0 Then aLows(iPrevDiff) = Math.Min(aLows(iPrevDiff), m_Ticks(Indx).Low)
                        aData(iPrevDiff).Close = m_Ticks(Indx).Close
                        aData(iPrevDiff).Vol += m_Ticks(Indx).Vol
                        aData(iPrevDiff).TrdVal += (m_Ticks(Indx).Close) * (m_Ticks(Indx).Vol)
                    End If

                    ' When the raw start or end falls inside this bar, its index becomes the
                    ' visible start or end.
                    If Indx = m_i2PlotStDtPt Then m_i2PlotStart = iPrevDiff
                    If Indx = m_i2PlotEnDtPt Then m_i2PlotEnd = iPrevDiff
                Next
            End If

            ' An end of 0 means no mapping was found, so the view runs to the last bar.
            If m_i2PlotEnd = 0 Then
                m_i2PlotEnd = aData.Length - 1
                m_i2PlotEnDtPt = m_Ticks.Length - 1
            End If

            ' Lets GetInfo2Plot reuse this result while the interval stays the same.
            m_iLastGroupedTimeInt = iInterval

            ' Update the draw object start/end to match with the grouped data
            For Each dObj As clsDrawObject In m_DrawObjs
                ' Drawing objects keep raw tick positions; their element indexes are recomputed
                ' against the new bars, and the search for the end starts from the new start.
                If iInterval = 0 Then
                    dObj.StartElem = dObj.StDataPt
                    dObj.EndElem = dObj.EnDataPt
                Else
                    dObj.StartElem = GetNewDataPt(aData, dObj.StDataPt, 0)
                    dObj.EndElem = GetNewDataPt(aData, dObj.EnDataPt, dObj.StartElem)
                End If
            Next
            m_bResizeObj = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return aData
    End Function

End Class
