' Draws the chart form's panes onto off-screen bitmaps. It clears the five picture boxes, plots
' ticks as a line, OHLC bar or candlestick chart, draws volume either inside the price pane or in
' its own pane, and adds best-five bid/ask depth bars, open/ATP/previous-close lines, pivot levels
' and price-axis labels. Each plotter maps prices to pixels through GetYPos and moves right by
' m_Data2Plot.XAxisGap per tick from m_i2PlotStart to m_i2PlotEnd. The price plotters record
' coordinates in m_PlotPoints and their left edge in m_sngIDStartPosn, and PlotPivotPoints starts
' its lines there, so pivots must be drawn after prices. Every routine sends its own exceptions to
' ErrorLog.
Imports TechStudies.mdlStruct
Imports TechStudies.mdlEnumeration
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

#Region "Private variables of the Form: Data2Plot"

#End Region

#Region "Private variables for canvas plotting"
    'Not exaustive List
#End Region

    Private Sub ClearChartForm()
        Try
            ' Returns early when the status Graphics has not been created yet, because the Clear
            ' calls below would fail on Nothing.
            If m_grStat Is Nothing Then Exit Sub
            ' For each pane, the control's back colour, its bitmap contents and its Image are set
            ' in turn. Reassigning Image makes the picture box show the cleared bitmap.
            picStatus.BackColor = m_ChartColor.ChartBack
            m_grStat.Clear(m_ChartColor.ChartBack)
            picStatus.Image = m_bmpStat

            picChart.BackColor = m_ChartColor.ChartBack
            m_grChart.Clear(m_ChartColor.ChartBack)
            picChart.Image = m_bmpChart

            picVol.BackColor = m_ChartColor.ChartBack
            m_grVol.Clear(m_ChartColor.ChartBack)
            picVol.Image = m_bmpVol

            picTime.BackColor = m_ChartColor.ChartBack
            m_grTime.Clear(m_ChartColor.ChartBack)
            picTime.Image = m_bmpTime

            picStudies.BackColor = m_ChartColor.ChartBack
            m_grStudies.Clear(m_ChartColor.ChartBack)
            picStudies.Image = m_bmpStudies
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlotLineChart()
        Dim sngPrevY As Single
        Dim PP As PlotPoint
        Dim i As Integer
        Dim pn As Pen
        Dim ex As Exception
        Try
            ' Entry 0 of m_aChTypeInfo supplies the line chart's interval. The bar and candle
            ' plotters use entries 1 and 2. m_Ticks2Plot is read only after this call.
            GetInfo2Plot(m_aChTypeInfo(0).TimeInterval)

            If m_Ticks2Plot.Length = 0 Then Exit Sub

            ' A line segment needs a previous point. The first tick only seeds sngPrevY, and the
            ' loop starts one index later so that i - 1 is always valid.
            sngPrevY = GetYPos(m_Ticks2Plot(m_i2PlotStart).Close)
            PP = New PlotPoint()

            PP.max = True
            ' The first point sits at the left padding, shifted past the left axis when it is
            ' shown. For example, Padding.Left 5, axis hidden and gap 10 give a first point at 5
            ' and a first segment from 5 to 15.
            PP.X = m_Padding.Left
            If LeftAxis.Visible Then PP.X += LeftAxis.Width

            ' Pivot lines later start from this X.
            m_sngIDStartPosn = PP.X
            For i = m_i2PlotStart + 1 To m_i2PlotEnd
                ' A separator is drawn only when the option is on, m_iTimeInterval is below 1440
                ' and the calendar date changes between consecutive ticks. Separators for indexes
                ' below m_iIDDataPt are skipped.
                If m_bDrawDateSepLine AndAlso m_iTimeInterval < 1440 AndAlso Date.Compare(m_Ticks2Plot(i).dt.Date, m_Ticks2Plot(i - 1).dt.Date) <> 0 Then
                    If i >= m_iIDDataPt Then
                        ' X has not advanced yet, so the separator falls halfway between the
                        ' previous point and this one.
                        Call DrawDaySep(PP.X + (m_Data2Plot.XAxisGap / 2!))
                    End If
                End If
                ' The segment colour comes from comparing this close with the previous close. The
                ' pen is disposed on each pass, after the line is drawn.
                pn = New Pen(GetLineColor(m_Ticks2Plot(i).Close, m_Ticks2Plot(i - 1).Close))
                PP.X += m_Data2Plot.XAxisGap
                PP.maxY = GetYPos(m_Ticks2Plot(i).Close)
                ' PP is reused across iterations, and each index records the X and maxY it has at
                ' that moment.
                m_PlotPoints(i) = PP
                m_grChart.DrawLine(pn, PP.X - m_Data2Plot.XAxisGap, sngPrevY, PP.X, PP.maxY)
                pn.Dispose()
                sngPrevY = PP.maxY
                ' The volume bar sits at the same X as the price point. It is skipped inside
                ' PlotVolInPriceChart when in-chart volume is off.
                Call PlotVolInPriceChart(m_Ticks2Plot(i).Vol, m_Ticks2Plot(i - 1).Vol, PP.X)
            Next
        Catch ex
            Call ErrorLog(ex)
        End Try
    End Sub

    'Plot bar chart
    Private Sub PlotBarChart()
        Dim sngY1 As Single
        Dim sngY3 As Single
        Dim sngPrevY As Single
        Dim PP As PlotPoint
        Dim i As Integer
        Dim pn As Pen
        Dim ex As Exception
        Try
            GetInfo2Plot(m_aChTypeInfo(1).TimeInterval)

            If m_Ticks2Plot.Length = 0 Then Exit Sub

            PP = New PlotPoint()
            ' Starting half a gap to the left means the first bar's centre lands half a gap right
            ' of the left edge. For example, padding 5 and gap 10 give 5 - 5 + 10 = 10, the same X
            ' that PlotVol uses for bar charts.
            PP.X = m_Padding.Left - (m_Data2Plot.XAxisGap / 2!)
            If LeftAxis.Visible Then PP.X += LeftAxis.Width
            ' Despite its name, sngPrevY holds the previous bar's close price, not a pixel
            ' position. It is 0 before the first bar.
            sngPrevY = 0

            m_sngIDStartPosn = PP.X
            For i = m_i2PlotStart To m_i2PlotEnd
                ' The i > 0 test guards the i - 1 index. The extra StartDataPt test suppresses
                ' separators for ticks that start before m_iIDDataPt.
                If i > 0 AndAlso m_bDrawDateSepLine AndAlso m_iTimeInterval < 1440 AndAlso m_Ticks2Plot(i).StartDataPt >= m_iIDDataPt AndAlso Date.Compare(m_Ticks2Plot(i).dt.Date, m_Ticks2Plot(i - 1).dt.Date) <> 0 Then
                    If i >= m_iIDDataPt Then
                        Call DrawDaySep(PP.X + (m_Data2Plot.XAxisGap / 2!))
                    End If
                End If
                ' The colour compares this close with the previous bar's close. The first bar is
                ' compared against 0.
                pn = New Pen(GetLineColor(m_Ticks2Plot(i).Close, sngPrevY))

                PP.X += m_Data2Plot.XAxisGap
                sngY1 = GetYPos(m_Ticks2Plot(i).Open)
                PP.maxY = GetYPos(m_Ticks2Plot(i).High)
                PP.minY = GetYPos(m_Ticks2Plot(i).Low)
                sngY3 = GetYPos(m_Ticks2Plot(i).Close)
                m_PlotPoints(i) = PP
                ' The vertical line spans high to low. The open tick points left and the close
                ' tick points right, each reaching 45% of the gap, so neighbouring bars do not
                ' touch.
                m_grChart.DrawLine(pn, PP.X, PP.maxY, PP.X, PP.minY)
                m_grChart.DrawLine(pn, PP.X, sngY1, PP.X - (m_Data2Plot.XAxisGap * 0.45F), sngY1)
                m_grChart.DrawLine(pn, PP.X, sngY3, PP.X + (m_Data2Plot.XAxisGap * 0.45F), sngY3)
                pn.Dispose()
                sngPrevY = m_Ticks2Plot(i).Close

                ' No previous volume exists at index 0, so the first bar gets no in-chart volume
                ' line.
                If i > 0 Then
                    Call PlotVolInPriceChart(m_Ticks2Plot(i).Vol, m_Ticks2Plot(i - 1).Vol, PP.X)
                End If
            Next
        Catch ex
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlotCandleStickChart()
        Dim sngY1 As Single
        Dim sngY3 As Single
        Dim PP As PlotPoint
        Dim i As Integer
        Dim pn As Pen
        Dim br1 As SolidBrush
        Dim br2 As SolidBrush
        Dim br3 As SolidBrush

        Dim ex As Exception
        Try

            GetInfo2Plot(m_aChTypeInfo(2).TimeInterval)

            If m_Ticks2Plot.Length = 0 Then Exit Sub

            PP = New PlotPoint()
            PP.X = m_Padding.Left - (m_Data2Plot.XAxisGap / 2!)
            If LeftAxis.Visible Then PP.X += LeftAxis.Width

            m_sngIDStartPosn = PP.X

            For i = m_i2PlotStart To m_i2PlotEnd
                If i > 0 AndAlso m_bDrawDateSepLine AndAlso m_iTimeInterval < 1440 AndAlso m_Ticks2Plot(i).StartDataPt >= m_iIDDataPt AndAlso Date.Compare(m_Ticks2Plot(i).dt.Date, m_Ticks2Plot(i - 1).dt.Date) <> 0 Then
                    If i >= m_iIDDataPt Then
                        Call DrawDaySep(PP.X + (m_Data2Plot.XAxisGap / 2!))
                    End If
                End If
                ' Candle colour depends on close versus open of the same tick, not on the previous
                ' tick.
                pn = New Pen(GetLineColor(m_Ticks2Plot(i).Close, m_Ticks2Plot(i).Open))

                PP.X += m_Data2Plot.XAxisGap
                sngY1 = GetYPos(m_Ticks2Plot(i).Open)
                PP.maxY = GetYPos(m_Ticks2Plot(i).High)
                PP.minY = GetYPos(m_Ticks2Plot(i).Low)
                sngY3 = GetYPos(m_Ticks2Plot(i).Close)

                ' The existing max flag in m_PlotPoints(i) is carried over, so overwriting the
                ' entry keeps it.
                PP.max = m_PlotPoints(i).max

                m_PlotPoints(i) = PP
                ' In Japanese mode the wick and outline are silver. A candle that closed above its
                ' open is filled with the background colour and outlined, which leaves it hollow.
                ' Any other candle is filled solid silver, because br2 takes the colour of the
                ' replaced pen.
                If m_bDispJapCandleSticks Then
                    pn.Dispose()
                    pn = New Pen(Color.Silver)
                    m_grChart.DrawLine(pn, PP.X, PP.maxY, PP.X, PP.minY)
                    If (m_Ticks2Plot(i).Close > m_Ticks2Plot(i).Open) Then
                        br1 = New SolidBrush(m_ChartColor.ChartBack)
                        FillRect(m_grChart, br1, PP.X, m_Data2Plot.XAxisGap, sngY1, sngY3)
                        br1.Dispose()
                        DrawRect(m_grChart, pn, PP.X, m_Data2Plot.XAxisGap, sngY1, sngY3)
                    Else
                        br2 = New SolidBrush(pn.Color)
                        FillRect(m_grChart, br2, PP.X, m_Data2Plot.XAxisGap, sngY1, sngY3)
                        br2.Dispose()
                    End If
                Else
                    ' Outside Japanese mode, the wick and solid body both use the up/down colour
                    ' from GetLineColor.
                    m_grChart.DrawLine(pn, PP.X, PP.maxY, PP.X, PP.minY)
                    br3 = New SolidBrush(pn.Color)
                    FillRect(m_grChart, br3, PP.X, m_Data2Plot.XAxisGap, sngY1, sngY3)
                    br3.Dispose()
                End If
                pn.Dispose()

            Next
        Catch ex
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a candle body 70% of the gap wide, centred on sngMidPoint, between two Y values in
    ''' either order. For example, gap 10 and midpoint 100 give a body from 96.5 to 103.5. When top
    ''' equals bottom (open equals close), a zero-height fill would show nothing, so a horizontal
    ''' line of the same width is drawn instead.
    ''' </summary>
    Private Sub FillRect(ByRef GR As Graphics, ByVal br As SolidBrush, ByVal sngMidPoint As Single, ByVal sngTotWidth As Single, ByVal sngTop As Single, ByVal sngBottom As Single)
        Try
            If sngBottom > sngTop Then
                GR.FillRectangle(br, sngMidPoint - (sngTotWidth * 0.35!), sngTop, sngTotWidth * 0.7!, sngBottom - sngTop)
            ElseIf sngTop > sngBottom Then
                GR.FillRectangle(br, sngMidPoint - (sngTotWidth * 0.35!), sngBottom, sngTotWidth * 0.7!, sngTop - sngBottom)
            Else
                Using pn As New Pen(br.Color)
                    GR.DrawLine(pn, sngMidPoint - (sngTotWidth * 0.35!), sngTop, sngMidPoint + (sngTotWidth * 0.35!), sngTop)
                End Using
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Outlines a body 90% of the gap wide, from 95.5 to 104.5 in the same example. The taller
    ''' coordinate pair is swapped into place because DrawRectangle needs a positive height.
    ''' </summary>
    Private Sub DrawRect(ByRef GR As Graphics, ByVal pn As Pen, ByVal sngMidPoint As Single, ByVal sngTotWidth As Single, ByVal sngTop As Single, ByVal sngBottom As Single)
        Try
            If sngBottom > sngTop Then
                GR.DrawRectangle(pn, sngMidPoint - (sngTotWidth * 0.45!), sngTop, sngTotWidth * 0.9!, sngBottom - sngTop)
            Else
                GR.DrawRectangle(pn, sngMidPoint - (sngTotWidth * 0.45!), sngBottom, sngTotWidth * 0.9!, sngTop - sngBottom)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlotVolInPriceChart(ByVal lVol As Long, ByVal lPrevVol As Long, ByVal xPos As Single)
        Dim pn As Pen
        Dim sngY1, sngY2 As Single
        Dim ex As Exception
        Try
            ' Draws only when in-chart volume is enabled and the toolbar volume button is checked.
            If Not m_bVolInPriceChart OrElse Me.tsbVol.Checked = False Then Exit Sub

            ' The line's bottom end is the lower edge of the chart area (height plus top padding).
            ' Its top is raised by the volume scaled through m_Data2Plot.PropVol.
            sngY2 = m_ChArea.Height + m_Padding.Top
            sngY1 = lVol * m_Data2Plot.PropVol - m_Padding.Top
            ' VolUp is used only when volume rose from the previous tick. Equal or lower volume
            ' uses VolDn.
            pn = New Pen(CType(IIf(lVol > lPrevVol, m_ChartColor.VolUp, m_ChartColor.VolDn), Color))
            m_grChart.DrawLine(pn, xPos, m_ChArea.Height - sngY1, xPos, sngY2)
            pn.Dispose()
        Catch ex
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlotVol()
        Dim xPos As Single
        Dim i As Integer
        Dim R As Rectangle
        Dim yPos As Single
        Dim yLen As Single
        Dim ex As Exception
        Try
            If m_Ticks2Plot.Length <= 0 Then Exit Sub

            ' Volume X positions follow the price plotters. Line charts start at the padding,
            ' while bar and candle charts start half a gap further right so each volume line sits
            ' under its bar's centre.
            xPos = m_Padding.Left
            If LeftAxis.Visible Then xPos += LeftAxis.Width

            If m_ChartType = eChartType.BarChart OrElse m_ChartType = eChartType.CandleStickChart Then
                xPos += m_Data2Plot.XAxisGap / 2!
            End If
            R = picVol.ClientRectangle()
            ' Lines grow upward from the bottom pixel row, one row above the client height. Their
            ' length is Vol multiplied by PropVol.
            yPos = R.Height - 1
            For i = m_i2PlotStart To m_i2PlotEnd
                yLen = m_Ticks2Plot(i).Vol * m_Data2Plot.PropVol
                ' Index 0 has no predecessor, so its line always uses VolDn.
                Using pn As New Pen(If(i > 0 AndAlso m_Ticks2Plot(i).Vol > m_Ticks2Plot(i - 1).Vol, m_ChartColor.VolUp, m_ChartColor.VolDn))
                    m_grVol.DrawLine(pn, xPos, yPos - yLen, xPos, yPos)
                End Using
                xPos += m_Data2Plot.XAxisGap
            Next
        Catch ex
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlotBest5()
        Dim pn1 As Pen
        Dim pn2 As Pen
        Dim sng1 As Single
        Dim sng2 As Single
        Dim sng3 As Single
        Dim sng4 As Single
        Dim i As Integer
        Dim iMaxQty As Integer
        Dim ex As Exception
        Try
            ' Both sides must exist, and each best level must have a positive price. Otherwise
            ' nothing is drawn, for example before any quote has arrived.
            If m_stBest5.Bid Is Nothing OrElse m_stBest5.Ask Is Nothing Then Exit Sub
            If m_stBest5.Bid(0).Price <= 0 OrElse m_stBest5.Ask(0).Price <= 0 Then Exit Sub

            If cmsOpt_ShowBest5BO.Checked Then
                pn1 = New Pen(m_ChartColor.TickUp)
                pn2 = New Pen(m_ChartColor.TickDown)
                ' Each depth line ends at the chart area's width plus right padding and extends
                ' left in proportion to quantity.
                sng2 = m_ChArea.Width + m_Padding.Right
                iMaxQty = GetMaxBOQty()
                If iMaxQty >= 1 Then
                    ' The scale makes the largest quantity span 10% of the chart width. For
                    ' example, width 500 and a largest quantity of 200 give 0.25 px per unit, so a
                    ' quantity of 100 starts at 500 - 25 = 475.
                    sng4 = m_ChArea.Width * 0.1 / iMaxQty
                    ' Exactly five levels, indexes 0 to 4, are read from each side, so both arrays
                    ' need at least five entries.
                    For i = 0 To 4
                        sng3 = GetYPos(m_stBest5.Bid(i).Price)
                        sng1 = m_ChArea.Width - (m_stBest5.Bid(i).Qty * sng4)
                        m_grChart.DrawLine(pn1, sng1, sng3, sng2, sng3)

                        sng3 = GetYPos(m_stBest5.Ask(i).Price)
                        sng1 = m_ChArea.Width - (m_stBest5.Ask(i).Qty * sng4)
                        m_grChart.DrawLine(pn2, sng1, sng3, sng2, sng3)
                    Next
                    pn1.Dispose() : pn2.Dispose()
                    picChart.Image = m_bmpChart
                End If
            End If
        Catch ex
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlotOAPLines()
        Dim pn As Pen
        Dim sngY1 As Single
        Dim sngX1 As Single
        Dim ex As Exception
        Try
            ' Draws three full-width horizontal lines with one pen: open dashed, ATP dotted and
            ' previous close solid. The dash style is changed between the draws.
            If cmsOpt_ShowLines.Checked Then
                pn = New Pen(m_ChartColor.OAPLine)
                pn.DashStyle = Drawing2D.DashStyle.Dash

                sngY1 = GetYPos(m_ChartInfo.Open)

                sngX1 = m_Padding.Left
                If LeftAxis.Visible Then sngX1 += LeftAxis.Width
                m_grChart.DrawLine(pn, sngX1, sngY1, m_ChArea.Width + m_Padding.Right + sngX1, sngY1)

                pn.DashStyle = Drawing2D.DashStyle.Dot

                sngY1 = GetYPos(m_ChartInfo.ATP)

                m_grChart.DrawLine(pn, sngX1, sngY1, m_ChArea.Width + m_Padding.Right + sngX1, sngY1)

                pn.DashStyle = Drawing2D.DashStyle.Solid

                sngY1 = GetYPos(m_ChartInfo.PrevClose)

                m_grChart.DrawLine(pn, sngX1, sngY1, m_ChArea.Width + m_Padding.Right + sngX1, sngY1)
                pn.Dispose()
            End If
            ' The Image is reassigned even when the option is off, so the picture box refreshes
            ' either way.
            picChart.Image = m_bmpChart
        Catch ex
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlotPivotPoints()
        Dim pn As Pen
        Dim pnPivot As Pen
        Dim sngY1 As Single
        Dim ex As Exception
        Try
            ' Each level gets two overlapping lines: a pale dashed line from m_sngIDStartPosn, and
            ' a coloured line offset one or two pixels to the right with a longer pattern. The
            ' patterns are widest for the third resistance and support and tightest at the pivot.
            If cmsOpt_ShowPivot.Checked Then
                pn = New Pen(Color.FromArgb(228, 225, 160))
                pnPivot = New Pen(Color.Green)

                pn.DashStyle = Drawing2D.DashStyle.Custom
                pnPivot.DashStyle = Drawing2D.DashStyle.Custom

                pn.DashPattern = New Single() {2, 5}
                pnPivot.DashPattern = New Single() {5, 9}
                sngY1 = GetYPos(m_PivotPts.Resist3)
                ' Lines end at m_ChArea.Width, so they stop before the right padding.
                m_grChart.DrawLine(pn, m_sngIDStartPosn, sngY1, m_ChArea.Width, sngY1)
                m_grChart.DrawLine(pnPivot, m_sngIDStartPosn + 2, sngY1, m_ChArea.Width, sngY1)

                pn.DashPattern = New Single() {2, 3}
                pnPivot.DashPattern = New Single() {3, 7}
                sngY1 = GetYPos(m_PivotPts.Resist2)
                m_grChart.DrawLine(pn, m_sngIDStartPosn, sngY1, m_ChArea.Width, sngY1)
                m_grChart.DrawLine(pnPivot, m_sngIDStartPosn + 2, sngY1, m_ChArea.Width, sngY1)


                pn.DashPattern = New Single() {1, 2}
                pnPivot.DashPattern = New Single() {2, 4}
                sngY1 = GetYPos(m_PivotPts.Resist1)
                m_grChart.DrawLine(pn, m_sngIDStartPosn, sngY1, m_ChArea.Width, sngY1)
                m_grChart.DrawLine(pnPivot, m_sngIDStartPosn + 1, sngY1, m_ChArea.Width, sngY1)


                pn.DashPattern = New Single() {1, 1}
                pnPivot.DashPattern = New Single() {1, 1}
                ' The coloured pen turns red for the pivot and is never reset, so the three
                ' support levels are also drawn in red.
                pnPivot.Color = Color.Red
                sngY1 = GetYPos(m_PivotPts.PivotPoint)
                m_grChart.DrawLine(pn, m_sngIDStartPosn, sngY1, m_ChArea.Width, sngY1)
                m_grChart.DrawLine(pnPivot, m_sngIDStartPosn + 1, sngY1, m_ChArea.Width, sngY1)

                pn.DashPattern = New Single() {1, 2}
                pnPivot.DashPattern = New Single() {2, 4}
                pn.DashStyle = Drawing2D.DashStyle.Dot
                sngY1 = GetYPos(m_PivotPts.Support1)
                m_grChart.DrawLine(pn, m_sngIDStartPosn, sngY1, m_ChArea.Width, sngY1)
                m_grChart.DrawLine(pnPivot, m_sngIDStartPosn + 1, sngY1, m_ChArea.Width, sngY1)

                pn.DashPattern = New Single() {2, 3}
                pnPivot.DashPattern = New Single() {3, 7}
                sngY1 = GetYPos(m_PivotPts.Support2)
                m_grChart.DrawLine(pn, m_sngIDStartPosn, sngY1, m_ChArea.Width, sngY1)
                m_grChart.DrawLine(pnPivot, m_sngIDStartPosn + 2, sngY1, m_ChArea.Width, sngY1)

                pn.DashPattern = New Single() {2, 5}
                pnPivot.DashPattern = New Single() {5, 9}
                sngY1 = GetYPos(m_PivotPts.Support3)
                m_grChart.DrawLine(pn, m_sngIDStartPosn, sngY1, m_ChArea.Width, sngY1)
                m_grChart.DrawLine(pnPivot, m_sngIDStartPosn + 2, sngY1, m_ChArea.Width, sngY1)
                pn.Dispose() : pnPivot.Dispose()
            End If
            picChart.Image = m_bmpChart
        Catch ex
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlotPriceVolScale()
        Try
            ' The price axis is drawn before the volume axis, which is drawn by PlotVolumeAxis.
            Call PlotPriceAxis()
            Call PlotVolumeAxis()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlotPriceAxis()
        Dim fct As Single
        Dim sngHigh As Single
        Dim sngLow As Single
        Dim sngRange As Single
        Dim sngStep As Single
        Dim iNumStep As Short
        Dim fntMarkers As Font
        Dim brMarkers As Brush
        Dim pn As Pen
        Dim sngVal As Single
        Dim sngPos As Single
        Dim sFmt As String
        Dim fntLTP As Font
        Dim sngTop As Single
        Dim brLTP As Brush
        Dim sngY, sngX As Single
        Dim strFormat As System.Drawing.StringFormat
        Dim R As Rectangle
        Dim ex As Exception
        Try
            pn = New Pen(m_ChartColor.AxisLine)

            ' fct is the X of the right axis line. It is set only when the right axis is visible,
            ' and the right-axis labels below depend on it.
            If RightAxis.Visible Then
                fct = picChart.DisplayRectangle.Width - RightAxis.Width
                m_grChart.DrawLine(pn, fct, 0, fct, picChart.DisplayRectangle.Height)
            End If
            If LeftAxis.Visible Then
                m_grChart.DrawLine(pn, LeftAxis.Width, 0, LeftAxis.Width, picChart.DisplayRectangle.Height)
            End If

            ' Above 100 the high/low are used as-is. Between 10 and 100 they are floored to 0.5,
            ' so 57.3 becomes Int(114.6) × 0.5 = 57.0. At 10 or below they are floored to 0.01.
            If m_ChartInfo.High > 100 Then
                sngHigh = m_ChartInfo.High
                sngLow = m_ChartInfo.Low
            ElseIf m_ChartInfo.High > 10 Then
                sngHigh = Int(m_ChartInfo.High / 0.5) * 0.5
                sngLow = Int(m_ChartInfo.Low / 0.5) * 0.5
            Else
                sngHigh = Int(m_ChartInfo.High / 0.01) * 0.01
                sngLow = Int(m_ChartInfo.Low / 0.01) * 0.01
            End If

            ' A minimum range of 1 keeps the step above zero when high and low are equal.
            sngRange = Math.Max(sngHigh - sngLow, 1)
            ' About one label slot per 10 pixels of chart height, with at least one. For example,
            ' height 300 gives 30 slots. With high 250 and low 200, 50/29 ≈ 1.72 rounds up to a
            ' step of 2 before StdStep adjusts it.
            iNumStep = Math.Max(Int(m_ChArea.Height / 10), 1)

            If (iNumStep = 1) Then
                sngStep = sngRange
            Else
                ' Ceiling and the minimum of 1 keep the step a whole number of at least 1, so the
                ' label loop always terminates.
                sngStep = Math.Ceiling(Math.Max(sngRange / (iNumStep - 1), 1))
            End If

            sngStep = StdStep(sngStep)

            fntMarkers = New Font("Arial Narrow", 8, FontStyle.Regular)
            brMarkers = New SolidBrush(m_ChartColor.AxisText)

            ' Labels show two decimals unless the low is above 10, in which case whole numbers are
            ' shown.
            sFmt = "#0.00"
            If sngLow > 10 Then sFmt = "#0"

            ' When low equals high, no labels are drawn.
            If sngLow <> sngHigh Then
                For sngVal = sngLow To sngHigh Step sngStep
                    ' Each label is clamped so it never goes below the chart area's bottom edge.
                    ' The -8 offset lifts the text so it sits roughly centred on its tick mark.
                    sngPos = Math.Min(GetYPos(sngVal), m_ChArea.Height + m_Padding.Top)
                    If RightAxis.Visible Then
                        m_grChart.DrawString(Format(sngVal, sFmt), fntMarkers, brMarkers, fct + 4, sngPos - 8)
                        m_grChart.DrawLine(pn, fct - 2, sngPos, fct + 2, sngPos)
                    End If
                    If LeftAxis.Visible Then
                        m_grChart.DrawString(Format(sngVal, sFmt), fntMarkers, brMarkers, 2, sngPos - 8)
                        m_grChart.DrawLine(pn, LeftAxis.Width - 2, sngPos, LeftAxis.Width + 2, sngPos)
                    End If
                Next
            End If
            fntMarkers.Dispose() : brMarkers.Dispose()
            ' The last-traded-price marker is drawn only when the visible window ends at the
            ' newest tick.
            If m_i2PlotEnd = m_Ticks2Plot.Length - 1 Then
                brLTP = New SolidBrush(m_ChartColor.LTPFore)

                fntLTP = New Font("Arial Narrow", 8, FontStyle.Regular)
                ' The marker is clamped to at least 6 px above the chart bottom so the 10 px box
                ' stays in view. The box starts 4 px above the price's Y, which keeps the text
                ' centred on the tick.
                sngTop = Math.Min(GetYPos(m_ChartInfo.LTP), m_ChArea.Height + m_Padding.Top - 6)

                strFormat = New StringFormat()
                strFormat.Alignment = StringAlignment.Center
                strFormat.LineAlignment = StringAlignment.Far

                If RightAxis.Visible Then
                    sngX = fct + 4
                    sngY = sngTop - 4

                    R = New Rectangle(sngX, sngY, 30, 10)
                    m_grChart.FillRectangle(brLTP, R)
                    m_grChart.DrawString(Format(m_ChartInfo.LTP, "#0.00"), fntLTP, Brushes.White, R, strFormat)
                    m_grChart.DrawLine(pn, fct - 2, sngTop, fct + 2, sngTop)
                End If
                If LeftAxis.Visible Then
                    sngX = 2
                    sngY = sngTop - 4

                    R = New Rectangle(sngX, sngY, 30, 10)
                    m_grChart.FillRectangle(brLTP, R)
                    m_grChart.DrawString(Format(m_ChartInfo.LTP, "#0.00"), fntLTP, Brushes.White, R, strFormat)
                    m_grChart.DrawLine(pn, LeftAxis.Width - 2, sngTop, LeftAxis.Width + 2, sngTop)
                End If
                brLTP.Dispose() : fntLTP.Dispose() : strFormat.Dispose()
            End If
            pn.Dispose()
        Catch ex
            ErrorLog(ex)
        End Try
    End Sub
End Class
