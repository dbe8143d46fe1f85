' Draws the chart form's axes, grid lines, status strip and crosshair labels, and handles zooming.
' The volume, time and grid routines read the visible tick range m_i2PlotStart..m_i2PlotEnd of
' m_Ticks2Plot and the scaling in m_Data2Plot and m_ChartInfo, and paint into the Graphics objects
' for the price, volume, time, studies and status panels. The time axis, status strip and panel
' bitmaps treat data as intraday when an index reaches m_iIDDataPt and as daily before it. ZoomIn
' and ZoomOut only move the plot range and then call DrawChart to repaint everything. Every method
' except GetDateFromPosn catches its own exceptions and passes them to ErrorLog.
Imports TechStudies.mdlStruct
Imports System.Drawing.Drawing2D
Imports ClassLibrary.mdlCommon

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drawing surface of the price chart; PlotGridLines and DrawDaySep draw on it, so it has to be
    ''' set before they run.
    ''' </summary>
    Private m_grChart As Graphics

    ' ID Data Point (Marking when which specific Date occured in Tick Array)

    ''' <summary>Given a point, this function returns a point on the 1*2*5 scale</summary>
    ''' <returns>Next highest point on the 1*2*5 scale</returns>
    Private Function StdStep(ByVal sngStepVal As Single) As Single
        Try
            Dim sngTempStep As Single

            sngTempStep = 0.1
            ' The decade is 10 raised to the digit count of the rounded value. For example, 37
            ' gives 100, and 0.37 is at most 0.5, so the result is 50. CInt rounds first, so 9.6
            ' becomes 10, the decade is 100, and the result is 10. Values below 1 are measured
            ' against 0.1.
            If sngStepVal >= 1 Then sngTempStep = 10 ^ CInt(sngStepVal).ToString.Length
            If sngStepVal / sngTempStep <= 0.1 Then
                Return 0.1 * sngTempStep
            ElseIf sngStepVal / sngTempStep <= 0.2 Then
                Return 0.2 * sngTempStep
            ElseIf sngStepVal / sngTempStep <= 0.5 Then
                Return 0.5 * sngTempStep
            ElseIf sngStepVal / sngTempStep < 1 Then
                Return 1 * sngTempStep
            End If
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function

    ''' <summary>
    ''' Paints the volume scale with tick marks and labels on whichever side axes are visible, in
    ''' the separate volume panel.
    ''' </summary>
    Private Sub PlotVolumeAxis()
        Try
            ' When volume is drawn inside the price chart, or its panel is hidden, nothing is
            ' painted.
            If Not m_bVolInPriceChart And picVol.Visible Then

                ' Create pen.
                Dim blackBrush As Brush = New SolidBrush(m_ChartColor.AxisText)
                Dim volPen As Pen = New Pen(m_ChartColor.AxisLine)

                Dim sngXPos As Single

                ' Draw vertical right line
                If RightAxis.Visible Then
                    ' The right line is placed from the price chart's width, so both panels share
                    ' the same right edge.
                    sngXPos = picChart.DisplayRectangle.Width - RightAxis.Width
                    m_grVol.DrawLine(volPen, sngXPos, 0, sngXPos, picVol.DisplayRectangle.Height)
                End If

                ' Draw vertical left line
                If LeftAxis.Visible Then
                    m_grVol.DrawLine(volPen, LeftAxis.Width, 0, LeftAxis.Width, picVol.DisplayRectangle.Height)
                End If

                Dim lngVol As Long, lngVolStep As Long
                Dim iNoOfPts4Vol As Short
                lngVol = m_Data2Plot.Vol
                ' One label slot is allowed per 10 pixels of panel height.
                iNoOfPts4Vol = Int(picVol.DisplayRectangle.Height / 10)

                If iNoOfPts4Vol <= 1 Then
                    lngVolStep = lngVol
                Else
                    ' Example: with a height of 100 there are 10 slots, and a volume of 3,700,000
                    ' gives 3,700,000 / 9 = 411,111. The floor of 1 keeps the step from reaching
                    ' zero for small volumes.
                    lngVolStep = Math.Max(lngVol / (iNoOfPts4Vol - 1), 1)
                End If
                ' The Single result of StdStep goes back into a Long, so 411,111 becomes 500,000.
                lngVolStep = StdStep(lngVolStep)

                Dim volFont As New Font("Arial Narrow", 8, FontStyle.Regular)
                ' Adjust X Position for the axis using the Padding on left & Left Axis
                Dim XPos As Single
                ' The panel title starts 10 pixels to the right of the left padding plus the left
                ' axis, if that axis is shown.
                XPos = m_Padding.Left
                If LeftAxis.Visible Then XPos += LeftAxis.Width
                Me.m_grVol.DrawString("Volume", volFont, blackBrush, XPos + 10, 5)

                Dim lngVolTick As Long
                Dim sngYPosLine As Single, sngAdjVal As Single

                ' A zero volume or step would make the loop below run without end or divide by
                ' zero, so both are excluded.
                If lngVol <> 0 And lngVolStep <> 0 Then

                    For lngVolTick = 0 To lngVol Step lngVolStep
                        ' The Y position is capped at the panel height, so the zero tick cannot
                        ' fall below the bottom edge.
                        sngYPosLine = Math.Min(GetYPosVol(lngVolTick, lngVol, m_Data2Plot.PropVol), picVol.DisplayRectangle.Height)
                        ' The multiple at Floor(vol/step) is skipped. With 3,700,000 and a step of
                        ' 500,000 that is 3,500,000, which is the 7th step, so the real maximum
                        ' can be labelled in its place afterwards.
                        If Math.Floor(lngVol / lngVolStep) = lngVolTick / lngVolStep Then
                            ' This last volume value is same as the last value drawn in loop - do not draw
                        Else
                            ' The zero label lies on the bottom edge, so it is lifted a further 5
                            ' pixels on top of the usual 8 to keep the text inside the panel.
                            If lngVolTick = 0 Then sngAdjVal = sngYPosLine - 5 Else sngAdjVal = sngYPosLine
                            If RightAxis.Visible Then
                                m_grVol.DrawString(FormatVol(lngVolTick), volFont, blackBrush, sngXPos + 4, sngAdjVal - 8)
                                m_grVol.DrawLine(volPen, sngXPos - 2, sngYPosLine, sngXPos + 2, sngYPosLine)
                            End If

                            If LeftAxis.Visible Then
                                m_grVol.DrawString(FormatVol(lngVolTick), volFont, blackBrush, 2, sngAdjVal - 8)
                                m_grVol.DrawLine(volPen, LeftAxis.Width - 2, sngYPosLine, LeftAxis.Width + 2, sngYPosLine)
                            End If
                        End If
                    Next
                End If

                ' This is important if the MaxVolFactored less than Total Vol. of the Range Plotted.
                ' Hence leaving a gap since previously volume would have been drawn till Total Volume
                If lngVolStep > 0 AndAlso Not lngVol \ lngVolStep = lngVol / lngVolStep AndAlso lngVolTick > lngVol Then
                    ' After the loop, lngVolTick is one step past the volume (4,000,000 in the
                    ' example). When the volume is not an exact multiple of the step, its own
                    ' value is labelled at the top instead of the skipped multiple.
                    sngYPosLine = Math.Min(GetYPosVol(lngVol, lngVol, m_Data2Plot.PropVol), picVol.DisplayRectangle.Height)
                    If lngVolTick = 0 Then sngAdjVal = sngYPosLine - 5 Else sngAdjVal = sngYPosLine
                    If RightAxis.Visible Then
                        m_grVol.DrawString(FormatVol(lngVol), volFont, blackBrush, sngXPos + 4, sngAdjVal - 8)
                        m_grVol.DrawLine(volPen, sngXPos - 2, sngYPosLine, sngXPos + 2, sngYPosLine)
                    End If

                    If LeftAxis.Visible Then
                        m_grVol.DrawString(FormatVol(lngVol), volFont, blackBrush, 2, sngAdjVal - 8)
                        m_grVol.DrawLine(volPen, LeftAxis.Width - 2, sngYPosLine, LeftAxis.Width + 2, sngYPosLine)
                    End If
                End If
                ' The brush, pen and font are created on each call, so they are released here.
                blackBrush.Dispose() : volPen.Dispose() : volFont.Dispose()
            End If
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the time labels under the chart. Intraday ranges get hour and day marks, and longer
    ''' ranges get year marks, with labels thinned out so they do not overlap.
    ''' </summary>
    Private Sub PlotTimeAxis()
        Try
            If m_Ticks2Plot.Length > 0 Then
                Dim pTimePen As Pen = New Pen(m_ChartColor.AxisLine)
                Dim pTextBrush As Brush = New SolidBrush(m_ChartColor.AxisText)
                Dim timeFont As Font, iTempStep As Integer
                Dim iStartDataPt As Integer

                Dim sngPrevPos As Single
                Dim sngTempXPos As Single
                Dim bIntraday As Boolean

                m_grTime.DrawLine(pTimePen, 0, 0, picTime.Width, 0)
                timeFont = New Font("Arial Narrow", 8, FontStyle.Regular)

                sngPrevPos = 0

                ' The range counts as intraday when its first visible tick is at or after
                ' m_iIDDataPt.
                bIntraday = m_i2PlotStart >= m_iIDDataPt
                If bIntraday Then
                    ' To ensure no overlap of Time Steps we ensure if the previous time step is
                    ' atleast 17 pixels wide, else we do not draw
                    iTempStep = 17

                    ' Adjust X Position for the axis using the Left Axis
                    If LeftAxis.Visible Then sngTempXPos += LeftAxis.Width
                    ' The opening label shows the first tick's time, placed just right of the left
                    ' axis.
                    m_grTime.DrawString(Format(m_Ticks2Plot(m_i2PlotStart).dt, "h:mm"), timeFont, pTextBrush, sngTempXPos, -1)

                    For iStartDataPt = m_i2PlotStart + 1 To m_i2PlotEnd
                        ' A change of calendar day is labelled with the day number in orange. It
                        ' becomes the new reference position for spacing.
                        If Not m_Ticks2Plot(iStartDataPt).dt.Day = m_Ticks2Plot(iStartDataPt - 1).dt.Day Then
                            sngPrevPos = GetXPos(iStartDataPt)
                            ' New Day
                            Using br As New SolidBrush(Color.FromArgb(255, 153, 0))
                                m_grTime.DrawString(Format(m_Ticks2Plot(iStartDataPt).dt, "dd"), timeFont, br, sngPrevPos, -1)
                            End Using
                            ' Right after a day label, the next hour label only needs a gap of
                            ' more than 10 pixels. After any hour change the gap goes back to 17.
                            iTempStep = 10
                        ElseIf Not m_Ticks2Plot(iStartDataPt).dt.Hour = m_Ticks2Plot(iStartDataPt - 1).dt.Hour Then
                            sngTempXPos = GetXPos(iStartDataPt)
                            ' sngPrevPos moves only when a label is drawn, so spacing is measured
                            ' from the last label actually shown.
                            If sngTempXPos - sngPrevPos > iTempStep Then
                                sngPrevPos = sngTempXPos
                                ' The "hht" format gives a 12-hour hour followed by the first
                                ' letter of the AM/PM designator.
                                m_grTime.DrawString(Format(m_Ticks2Plot(iStartDataPt).dt, "hht"), timeFont, pTextBrush, sngTempXPos, -1)
                            End If
                            ' To ensure no overlap of Time Steps we ensure if the previous time step is
                            ' atleast 17 pixels wide, else we do not draw
                            iTempStep = 17
                        End If

                        ' The loop stops on reaching the last tick's hour and date, so the final
                        ' hour is covered by the closing label rather than by an hour mark.
                        If Hour(m_Ticks2Plot(iStartDataPt).dt) = Hour(m_Ticks2Plot(m_i2PlotEnd).dt) AndAlso _
                           m_Ticks2Plot(iStartDataPt).dt.Date = m_Ticks2Plot(m_i2PlotEnd).dt.Date Then
                            Exit For
                        End If
                    Next

                    ' The closing label goes at the right end of the chart area, shifted by the
                    ' left axis width when that axis is shown.
                    sngTempXPos = m_ChArea.Width
                    If LeftAxis.Visible Then
                        sngTempXPos += LeftAxis.Width
                    End If

                    ' The closing label needs a gap of more than iTempStep - 10 pixels from the
                    ' last label: 7 after an hour label, or 0 after a day label.
                    If sngTempXPos - sngPrevPos > iTempStep - 10 Then
                        m_grTime.DrawString(Format(m_Ticks2Plot(m_i2PlotEnd).dt, "h:mm"), timeFont, pTextBrush, sngTempXPos, -1)
                    End If
                Else
                    ' For daily data only year changes are marked, and each needs a gap of more
                    ' than 20 pixels.
                    iTempStep = 20

                    ' The full start date is drawn at the far left edge, without the left axis
                    ' offset.
                    m_grTime.DrawString(Format(m_Ticks2Plot(m_i2PlotStart).dt, "ddMMMyyyy"), timeFont, pTextBrush, 0, -1)
                    For iStartDataPt = m_i2PlotStart + 1 To m_i2PlotEnd
                        ' Years are compared as four-digit text, so a label appears at the first
                        ' tick of each new year.
                        If Format(m_Ticks2Plot(iStartDataPt).dt, "yyyy") <> Format(m_Ticks2Plot(iStartDataPt - 1).dt, "yyyy") Then
                            sngTempXPos = GetXPos(iStartDataPt)
                            If sngTempXPos - sngPrevPos > iTempStep Then m_grTime.DrawString(Format(m_Ticks2Plot(iStartDataPt).dt, "yyyy"), timeFont, pTextBrush, sngTempXPos, -1)
                        End If
                        ' Once the end tick's year is reached there are no further year changes to
                        ' mark, so the loop stops.
                        If Not Year(m_Ticks2Plot(iStartDataPt).dt) = Year(m_Ticks2Plot(m_i2PlotEnd).dt) Then
                        Else
                            Exit For
                        End If
                    Next

                    ' The closing label is placed at the chart area width, with no left axis
                    ' offset in this branch.
                    sngTempXPos = m_ChArea.Width
                    If sngTempXPos - sngPrevPos > iTempStep Then
                        m_grTime.DrawString(Format(m_Ticks2Plot(m_i2PlotEnd).dt, "h:mm"), timeFont, pTextBrush, sngTempXPos, -1)
                    End If
                End If

                ' Assigning the bitmap makes the picture box show what was just drawn.
                picTime.Image = m_bmpTime
                pTimePen.Dispose() : pTextBrush.Dispose() : timeFont.Dispose()
            End If

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the dashed grid over the price chart and the volume panel when the grid button is
    ''' checked.
    ''' </summary>
    Private Sub PlotGridLines()
        Try
            If tsbChartGrid.Checked Then
                ' The grid colour gets alpha 130, so the lines stay faint over the plotted data.
                Dim gridpen As New Pen(WithOpacity(130, m_ChartColor.GridLine))

                ' The pattern is a 5-pixel dash followed by two 1-pixel dots, each with a 5-pixel
                ' gap, because the pen is 1 pixel wide.
                gridpen.DashStyle = Drawing2D.DashStyle.Custom
                ' Set up the dash style.
                gridpen.DashPattern = New Single() { _
                    5.0F, 5.0F, _
                    1.0F, 5.0F, _
                    1.0F, 5.0F}

                Dim iXStep As Integer
                Dim iRightMargin As Integer
                Dim iLeftMargin As Integer

                ' The grid is kept between the paddings, and also inside an axis when its menu
                ' option is checked.
                iRightMargin = picChart.Width - m_Padding.Right
                If Me.cmsOpt_RightXAxis.Checked Then iRightMargin -= RightAxis.Width
                iLeftMargin = m_Padding.Left
                If Me.cmsOpt_LeftXAxis.Checked Then iLeftMargin += LeftAxis.Width

                ' Vertical lines come every sixth of the width, but never closer than 80 pixels.
                ' For example, a width of 900 with a left margin of 60 gives lines at 210, 360,
                ' 510, 660 and 810, up to the right margin.
                iXStep = Math.Max(picChart.Width \ 6, 80)
                Dim sngXPos As Single
                For sngXPos = iXStep + iLeftMargin To iRightMargin Step iXStep
                    m_grChart.DrawLine(gridpen, sngXPos, m_Padding.Top, sngXPos, picChart.Height - m_Padding.Bottom)
                    ' The same X positions are drawn in the volume panel so its verticals line up
                    ' with the price chart.
                    m_grVol.DrawLine(gridpen, sngXPos, 0, sngXPos, picVol.Height)
                Next

                Dim iYStep As Integer
                ' Horizontal lines come every quarter of the height, with an 80-pixel minimum,
                ' starting one step below the top padding.
                iYStep = Math.Max(picChart.Height \ 4, 80)
                Dim sngYpos As Single
                For sngYpos = iYStep + m_Padding.Top To picChart.Height - m_Padding.Bottom Step iYStep
                    m_grChart.DrawLine(gridpen, iLeftMargin, sngYpos, iRightMargin, sngYpos)
                Next

                ' The volume panel uses its own height for the step but the price chart's
                ' paddings. With a height of 120 the step is 80, so at most one line is drawn.
                iYStep = Math.Max(picVol.Height \ 4, 80)
                For sngYpos = iYStep + m_Padding.Top To picVol.Height - m_Padding.Bottom Step iYStep
                    m_grVol.DrawLine(gridpen, iLeftMargin, sngYpos, iRightMargin, sngYpos)
                Next
                gridpen.Dispose()
            End If
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Draws only the vertical grid lines, at the same X positions as PlotGridLines, onto the
    ''' studies Graphics passed in.
    ''' </summary>
    Private Sub PlotGridLinesInStudies(ByRef GR As Graphics)
        Try
            If tsbChartGrid.Checked Then
                Dim gridpen As New Pen(WithOpacity(130, m_ChartColor.GridLine))

                gridpen.DashStyle = Drawing2D.DashStyle.Custom
                ' Set up the dash style.
                gridpen.DashPattern = New Single() { _
                    5.0F, 5.0F, _
                    1.0F, 5.0F, _
                    1.0F, 5.0F}

                Dim iXStep As Integer
                Dim iRightMargin As Integer
                Dim iLeftMargin As Integer

                iRightMargin = picChart.Width - m_Padding.Right
                If Me.cmsOpt_RightXAxis.Checked Then iRightMargin -= RightAxis.Width
                iLeftMargin = m_Padding.Left
                If Me.cmsOpt_LeftXAxis.Checked Then iLeftMargin += LeftAxis.Width

                iXStep = Math.Max(picChart.Width \ 6, 80)
                Dim sngXPos As Single
                For sngXPos = iXStep + iLeftMargin To iRightMargin Step iXStep
                    ' Lines span the full studies panel height, because that panel has no paddings
                    ' of its own.
                    GR.DrawLine(gridpen, sngXPos, 0, sngXPos, picStudies.DisplayRectangle.Height)
                Next
                gridpen.Dispose()
            End If
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the indicators that need their own panel, then sends each indicator's data to the
    ''' matching plot routine.
    ''' </summary>
    Private Sub PlotStudies()
        Try
            ' This sub routine draws all the commonly used studies
            Dim iCountOverlayInds As Integer, iCountInds As Integer
            If m_htInds.Count > 0 Then
                ' A Hashtable enumerator fails if its table changes during the walk, so a shallow
                ' copy is enumerated instead of m_htInds itself.
                Dim htTemp As Hashtable = m_htInds.Clone, idE As IDictionaryEnumerator = htTemp.GetEnumerator, deInds As DictionaryEntry, oInd As Indicator
                ' Getting the Count Of the Indicators as Draw on Price Chart and in Inds Chart
                While idE.MoveNext
                    deInds = idE.Current
                    oInd = deInds.Value
                    ' Study codes above 100 are drawn in the indicator panel. The count is passed
                    ' to every panel routine below.
                    If oInd.Study > 100 Then
                        iCountInds += 1
                    Else
                        iCountOverlayInds += 1
                    End If
                End While
                idE = htTemp.GetEnumerator
                ' Hashtable order does not follow insertion order, so the order in which
                ' indicators are painted is not fixed.
                While idE.MoveNext
                    deInds = idE.Current
                    oInd = deInds.Value
                    ' Single-series data in DrawInd is used first. The multi-series DrawInds is
                    ' only tried when DrawInd has no data.
                    If oInd.DrawInd.HasData Then
                        If oInd.Study < 100 Then
                            PlotOverlay(oInd.DrawInd, oInd.Study)
                        Else
                            ' Code 305 has its own single-series routine, and code 301 has its own
                            ' multi-series routine below.
                            If oInd.Study = 305 Then
                                PlotOBV(oInd.DrawInd, iCountInds, oInd.ParamDefn, oInd.Guideline)
                            Else
                                PlotStudy(oInd.DrawInd, oInd.DrawMA, iCountInds, oInd.ParamDefn, oInd.Guideline)
                            End If
                        End If
                    ElseIf oInd.DrawInds.HasData Then
                        If oInd.Study < 100 Then
                            PlotOverlay(oInd.DrawInds, oInd.Study)
                        Else
                            If oInd.Study = 301 Then
                                PlotADX(oInd.DrawInds, iCountInds, oInd.ParamDefn, oInd.Guideline)
                            Else
                                PlotStudy(oInd.DrawInds, iCountInds, oInd.ParamDefn, oInd.Guideline)
                            End If
                        End If
                    End If
                End While
            Else
                ' With no indicators at all, only the moving-average and Bollinger details are
                ' shown.
                DispMABollDet()
            End If
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the status strip with six cells for the tick under the mouse: time or date, open,
    ''' high, low, close and volume.
    ''' </summary>
    Private Sub DispInfoAtMouse(ByVal Tick As TickData, ByVal sngPriceAtPosn As Single)
        Try
            Dim chartFont As Font, brTxtCol As Brush

            chartFont = New Font("Arial Narrow", 8, FontStyle.Regular)
            brTxtCol = New SolidBrush(Color.White)

            Dim iDist As Integer, pGridPen As Pen, iLocn As Integer, iCnt As Integer, iGridPos As Integer

            pGridPen = New Pen(WithOpacity(150, m_ChartColor.AxisLine))

            ' Example: a width of 600 gives cells 100 pixels wide, starting at 2, 102, 202 and so
            ' on.
            iDist = picStatus.ClientRectangle.Width \ 6
            iLocn = 2

            m_grStat.Clear(picStatus.BackColor)

            For iCnt = 1 To 5
                ' Plot the Grid Line
                iGridPos = iLocn + iDist * iCnt - 3
                pGridPen.Dispose()
                ' The alpha-150 pen made above is replaced on each pass by a new alpha-120 pen, so
                ' each separator is drawn with alpha 120.
                pGridPen = New Pen(WithOpacity(120, m_ChartColor.AxisLine))
                m_grStat.DrawLine(pGridPen, iGridPos, 0, iGridPos, picStatus.Height)
            Next
            pGridPen.Dispose()

            ' At a time interval of 0, open, high and low come from m_ChartInfo, and only the
            ' time, close and volume come from the tick.
            If m_iTimeInterval = 0 Then
                ' A tick whose close is below 1 leaves only the separators on the cleared strip.
                If Tick.Close >= 1 Then
                    DrawStat(Format(Tick.dt, "HH:mm:ss"), chartFont, brTxtCol, WithOpacity(80, Color.Yellow), iLocn, iDist)
                    iLocn = iLocn + iDist
                    DrawStat("O:" & Format(m_ChartInfo.Open, "0.00"), chartFont, brTxtCol, WithOpacity(80, Color.DarkGreen), iLocn, iDist)
                    iLocn = iLocn + iDist
                    DrawStat("H:" & Format(m_ChartInfo.High, "0.00"), chartFont, brTxtCol, WithOpacity(80, Color.Blue), iLocn, iDist)
                    iLocn = iLocn + iDist
                    DrawStat("L:" & Format(m_ChartInfo.Low, "0.00"), chartFont, brTxtCol, WithOpacity(80, Color.Red), iLocn, iDist)
                    iLocn = iLocn + iDist
                    DrawStat("C:" & Format(Tick.Close, "0.00"), chartFont, brTxtCol, WithOpacity(80, Color.DarkGreen), iLocn, iDist)
                    iLocn = iLocn + iDist
                    DrawStat("V:" & Format(Tick.Vol, "0"), chartFont, brTxtCol, WithOpacity(80, Color.Yellow), iLocn, iDist)
                End If
            Else
                If Tick.Close >= 1 Then
                    ' Ticks from the intraday section show a time. Earlier ticks show a date.
                    If Tick.StartDataPt >= m_iIDDataPt Then
                        DrawStat(Format(Tick.dt, "HH:mm"), chartFont, brTxtCol, WithOpacity(80, Color.Yellow), iLocn, iDist)
                    Else
                        DrawStat(Format(Tick.dt, "dd.MMM.yy"), chartFont, brTxtCol, WithOpacity(80, Color.Yellow), iLocn, iDist)
                    End If

                    iLocn = iLocn + iDist
                    DrawStat("O:" & Format(Tick.Open, "0.00"), chartFont, brTxtCol, WithOpacity(80, Color.DarkGreen), iLocn, iDist)
                    iLocn = iLocn + iDist
                    DrawStat("H:" & Format(Tick.High, "0.00"), chartFont, brTxtCol, WithOpacity(80, Color.Blue), iLocn, iDist)
                    iLocn = iLocn + iDist
                    DrawStat("L:" & Format(Tick.Low, "0.00"), chartFont, brTxtCol, WithOpacity(80, Color.Red), iLocn, iDist)
                    iLocn = iLocn + iDist
                    DrawStat("C:" & Format(Tick.Close, "0.00"), chartFont, brTxtCol, WithOpacity(80, Color.DarkGreen), iLocn, iDist)
                    iLocn = iLocn + iDist
                    DrawStat("V:" & Format(Tick.Vol, "0"), chartFont, brTxtCol, WithOpacity(80, Color.Yellow), iLocn, iDist)
                End If
            End If

            picStatus.Image = m_bmpStat
            chartFont.Dispose() : brTxtCol.Dispose()
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub


    ''' <summary>
    ''' Paints one status cell with centred text and a translucent colour block.
    ''' </summary>
    Private Sub DrawStat(ByVal sStr As String, ByVal chartFont As Font, ByVal brTxtCol As Brush, ByVal BkColor As Color, ByVal iLocn As Integer, ByVal iDist As Integer)
        Try
            Dim SF As New StringFormat
            SF.Alignment = StringAlignment.Center
            SF.LineAlignment = StringAlignment.Center

            ' The cell is narrowed by 3 pixels so it stays clear of the separator drawn at its
            ' right.
            Dim myRect As New Rectangle(iLocn - 1, 1, iDist - 3, picStatus.ClientRectangle.Height - 2)
            m_grStat.DrawString(sStr, chartFont, brTxtCol, myRect, SF)
            Using br As New SolidBrush(BkColor)
                ' The fill comes after the text, so the translucent colour (alpha 80 from the
                ' callers) tints the text instead of lying behind it.
                m_grStat.FillRectangle(br, myRect)
            End Using
            SF.Dispose()
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a dashed light-grey line at the given X across the price, volume and studies panels,
    ''' to mark a new day.
    ''' </summary>
    Private Sub DrawDaySep(ByVal xPos As Single)
        Try
            Dim pen As Pen

            pen = New Pen(Color.LightGray, 1)
            pen.DashStyle = Drawing2D.DashStyle.Dash
            ' On the price chart the line covers the chart area plus both paddings.
            m_grChart.DrawLine(pen, xPos, 0, xPos, m_ChArea.Height + m_Padding.Top + m_Padding.Bottom)
            m_grVol.DrawLine(pen, xPos, 0, xPos, picVol.Height)
            m_grStudies.DrawLine(pen, xPos, 0, xPos, picStudies.Height)
            pen.Dispose()

        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Narrows the view by moving only the start forward. The end index stays where it is.
    ''' </summary>
    Private Sub ZoomIn()
        Try
            Dim i2NewSteps As Integer
            ' Example: start 100 and end 300 gives 20, so the new start is 120. The conversion to
            ' Integer rounds, so a range below 5 gives 0 and the view does not change.
            i2NewSteps = (m_i2PlotEnd - m_i2PlotStart) * 0.1
            m_i2PlotStart = m_i2PlotStart + i2NewSteps
            ' The start data point follows the new start tick. m_bResizeObj asks DrawChart to
            ' recompute sizes.
            m_i2PlotStDtPt = m_Ticks2Plot(m_i2PlotStart).StartDataPt
            m_bResizeObj = True
            DrawChart(False, False)
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Widens the view on both sides by about a ninth of the current range, staying within the tick
    ''' array.
    ''' </summary>
    Private Sub ZoomOut()
        Try
            Dim i2StepsToReduce As Short
            ' Example: a range of 180 gives Ceiling(19.99998) = 20, so 20 ticks are added on each
            ' side. A range of 0 adds nothing.
            i2StepsToReduce = Math.Ceiling((m_i2PlotEnd - m_i2PlotStart) * 0.111111)

            ' The start cannot go below 0 and the end cannot pass the last tick, so at the edges
            ' the widening is one-sided or none.
            m_i2PlotStart = Math.Max(m_i2PlotStart - i2StepsToReduce, 0)
            m_i2PlotStDtPt = m_Ticks2Plot(m_i2PlotStart).StartDataPt
            m_i2PlotEnd = Math.Min(m_i2PlotEnd + i2StepsToReduce, UBound(m_Ticks2Plot))
            m_i2PlotEnDtPt = m_Ticks2Plot(m_i2PlotEnd).EndDataPt
            m_bResizeObj = True
            DrawChart(False, False)
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the crosshair's date or time label at the top of the chart, and its price label at the
    ''' left when YPos is given.
    ''' </summary>
    Private Sub DispCrossHairDet(ByVal XPos As Single, ByVal YPos As Single)
        Try
            With lblCrossHairTopDetails
                .BringToFront()
                .Top = m_Padding.Top + 1

                Dim iXPos As Integer
                iXPos = CInt(XPos) + 2
                ' The label sits 2 pixels right of the cursor, unless it would pass the right edge
                ' of the chart area. Then it is moved to the cursor's left.
                If iXPos + .Width > m_Padding.Left + m_ChArea.Width Then
                    .Left = CInt(XPos) - 2 - .Width
                Else
                    .Left = iXPos
                End If

                If m_ChartPeriod = eChartPeriod.intraday OrElse m_ChartPeriod = eChartPeriod.realtime Then
                    ' "hh" is the 12-hour hour, so intraday labels carry no AM/PM.
                    .Text = Format(GetDateFromPosn(XPos), "hh:mm")
                Else
                    .Text = Format(GetDateFromPosn(XPos), "dd/MM/yyyy")
                End If
                .Visible = True
            End With

            ' A YPos of -1 means no price label is wanted.
            If Not YPos = -1 Then
                With lblCrossHairLeftDetails
                    .BringToFront()
                    Dim iTempYPos As Integer
                    iTempYPos = YPos - 15
                    ' The price label normally sits 15 pixels above the cursor. Near the top
                    ' padding it goes 2 pixels below the cursor instead.
                    If iTempYPos < m_Padding.Top Then
                        .Top = YPos + 2
                    Else
                        .Top = iTempYPos
                    End If

                    .Left = m_Padding.Left
                    .Text = Format(GetPriceFromPosn(YPos), "#0.00")
                    .Visible = True
                End With
            End If
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Sub

    '' <summary>
    '' ____________________________________________________________
    '' Name          : GetPriceFromPosn
    '' Parameters: 
    ''              ByVal YPos   As Single
    '' ____________________________________________________________
    '' Logic         : With the Proportion set the value of the Yposition 
    '' ____________________________________________________________
    ''</summary>
    Private Function GetPriceFromPosn(ByVal YPos As Single) As Single
        Try
            ' Inverse of the vertical mapping. YPos at the top padding gives DrawHigh, and each
            ' pixel further down adds 1/Prop, which is negative. On a log scale Prop is taken from
            ' log prices, so the same mapping is done on log prices.
            GetPriceFromPosn = ((YPos - m_Padding.Top) / m_Data2Plot.Prop) + m_ChartInfo.DrawHigh
            ' The linear value is worked out first and then replaced when the log scale is on.
            If m_bLogScale Then GetPriceFromPosn = Math.Exp((YPos - m_Padding.Top) / m_Data2Plot.Prop + Math.Log(m_ChartInfo.DrawHigh))
        Catch exc As Exception
            ErrorLog(exc)
        End Try
    End Function


    ''' <summary>
    ''' Maps an X position to the nearest tick and returns its date. With no Try here, an error goes
    ''' to the caller's handler.
    ''' </summary>
    Private Function GetDateFromPosn(ByVal XPos As Single) As Date
        'Calculate the nearest point for which time should be displayed
        Dim TInst As TickData
        TInst = m_Ticks2Plot(GetDataPointAtPos(XPos))
        Return TInst.dt
    End Function


End Class
