' Converts between chart data and screen positions, groups end-of-day ticks into weekly or monthly
' bars, and drives the hover tooltips and point snapping on picChart. GroupEoDData builds the
' grouped bars and sets m_i2PlotStart and m_i2PlotEnd. The position helpers use those two fields
' with m_Data2Plot.XAxisGap, m_Data2Plot.High, m_Data2Plot.Prop and m_Padding to turn a mouse X or
' Y into a bar index or price, and back again. The snapping and tooltip routines build on those
' results, so those fields must be set before any mouse handling calls them.
Imports ClassLibrary.mdlCommon
Imports TechStudies.mdlStruct
Imports TechStudies.mdlConst
Imports TechStudies.mdlSubs
Imports TechStudies.mdlFunc
Imports GalneVex.Custom
Imports System.Drawing.Drawing2D

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

#Region "Chart Properties"

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Groups daily ticks into one bar per week (interval 10080) or per calendar month (any other
    ''' interval above 1440). Intervals up to 1440 return ticks 0 to iElem ungrouped. Each
    ''' grouped bar records in StartDataPt and EndDataPt the range of source indices it covers, and
    ''' GetNewDataPt searches that range. aHH and aLL carry each bar's intraday high and low beside
    ''' the High and Low.
    ''' </summary>
    Private Function GroupEoDData(ByVal Ticks() As TickData, _
                                               ByVal iInterval As Integer, _
                                               ByVal iElem As Integer, _
                                               ByRef aHH() As Single, _
                                               ByRef aLL() As Single, _
                                               ByVal nRetElem As Integer) _
                                               As TickData()
        ' Starts empty, so if an exception is logged before any bar is added, the caller gets an
        ' empty array instead of Nothing.
        Dim RetTicks() As TickData = New TickData() {}
        Dim iTmpWNo As Integer
        Dim LastWNo As Integer
        Try
            Select Case iInterval
                Case Is <= 1440
                    ' Intraday and daily intervals are not grouped: the result and both extreme
                    ' arrays are sized to iElem + 1 slots, and Array.Copy fills at most as many as
                    ' Ticks holds.
                    ReDim RetTicks(iElem)

                    Array.Copy(Ticks, 0, RetTicks, 0, Math.Min(iElem + 1, Ticks.Length))

                    ReDim aHH(iElem)
                    ReDim aLL(iElem)

                    ' nRetElem is passed ByVal, so this and the later increments change only the
                    ' local copy; the caller learns the bar count from the returned array's
                    ' length.
                    nRetElem = iElem

                Case 10080
                    'For Weekly, start at 0 and find the same No. of weeks since 1/1/1980 and see if it is different from the last time
                    iTmpWNo = WeekNo(Ticks(0).dt)

                    ' Starting one below the first week number makes the first tick always open a
                    ' bar. That bar lands at the passed nRetElem + 1, which is index 0 when -1 is
                    ' passed.
                    LastWNo = iTmpWNo - 1
                    For iTick As Integer = 0 To iElem
                        iTmpWNo = WeekNo(Ticks(iTick).dt)
                        If iTmpWNo - LastWNo >= 1 Then

                            'New week, so store the old one and start a new one
                            If nRetElem > 1 Then
                                'Set the High and Low for the Previous Week
                                If aHH(nRetElem) > aHH(nRetElem - 1) Then RetTicks(nRetElem).High = aHH(nRetElem)
                                ' With the line above, this widens the finishing bar's
                                ' High or Low to its intraday extreme only when that extreme beats
                                ' the previous bar's. It runs only once nRetElem is above 1.
                                If aLL(nRetElem) < aLL(nRetElem - 1) Then RetTicks(nRetElem).Low = aLL(nRetElem)
                            End If

                            LastWNo = iTmpWNo
                            'Increment the array pointer by 1
                            nRetElem = nRetElem + 1
                            ' Each new bar grows all three arrays by one slot, keeping RetTicks,
                            ' aHH and aLL the same length with the current bar at nRetElem.
                            ReDim Preserve RetTicks(nRetElem)
                            ReDim Preserve aHH(nRetElem)
                            ReDim Preserve aLL(nRetElem)

                            'Initialise the values
                            With RetTicks(nRetElem)
                                ' A new bar takes its open, close, high, low and volume from the
                                ' first tick of the period and records that tick's index as both
                                ' ends of its source range.
                                .dt = m_Ticks(iTick).dt
                                .StartDataPt = iTick
                                .EndDataPt = iTick
                                .Open = m_Ticks(iTick).Open
                                .Close = m_Ticks(iTick).Close

                                .High = m_Ticks(iTick).High
                                .Low = m_Ticks(iTick).Low

                                aHH(nRetElem) = m_Ticks(iTick).High
                                aLL(nRetElem) = m_Ticks(iTick).Low

                                .Vol = m_Ticks(iTick).Vol
                            End With
                        Else
                            With RetTicks(nRetElem)
                                .dt = m_Ticks(iTick).dt
                                ' Ticks in the same period push EndDataPt forward and overwrite dt
                                ' and Close, so the bar ends up with the date and close of its
                                ' last tick.
                                .EndDataPt = iTick

                                ' Example: ticks with highs 10, 12, 0 and lows 9, 8, 0 give High
                                ' 12 and Low 0 here, but aHH 12 and aLL 8 below, because zero
                                ' values are skipped there.
                                .High = Math.Max(.High, m_Ticks(iTick).High)
                                .Low = Math.Min(.Low, m_Ticks(iTick).Low)

                                If Not (m_Ticks(iTick).High) = 0 Then
                                    aHH(nRetElem) = Math.Max(aHH(nRetElem), m_Ticks(iTick).High)
                                End If
                                If Not (m_Ticks(iTick).Low) = 0 Then
                                    aLL(nRetElem) = Math.Min(aLL(nRetElem), m_Ticks(iTick).Low)
                                End If

                                .Close = m_Ticks(iTick).Close
                                .Vol = .Vol + m_Ticks(iTick).Vol
                            End With
                        End If

                        ' Keep tabs on chart start position
                        If iTick = m_i2PlotStDtPt Then m_i2PlotStart = nRetElem
                        ' Source indices m_i2PlotStDtPt and m_i2PlotEnDtPt are turned into the
                        ' grouped indices of the bars that contain them. Only the weekly and
                        ' monthly branches set these fields.
                        If iTick = m_i2PlotEnDtPt Then m_i2PlotEnd = nRetElem
                    Next

                Case Else
                    'For Monthly, start at 0 and add month to the last one until it exceeds the new one
                    Dim iTmpMonth As Integer = DatePart(DateInterval.Month, m_Ticks(0).dt)
                    ' As with weeks, starting one below the first month makes the first tick open
                    ' a bar.
                    Dim LastMonth As Integer = iTmpMonth - 1

                    For iTick As Integer = 0 To iElem
                        iTmpMonth = DatePart(DateInterval.Month, m_Ticks(iTick).dt)

                        ' A new bar starts whenever the month number differs from the previous
                        ' tick's. Only DatePart's month number is compared, not the year.
                        If iTmpMonth <> LastMonth Then

                            'New month, so store the old one and start a new one
                            If nRetElem > 1 Then
                                'Set the High and Low for the Previous Month
                                If aHH(nRetElem) > aHH(nRetElem - 1) Then RetTicks(nRetElem).High = aHH(nRetElem)
                                If aLL(nRetElem) < aLL(nRetElem - 1) Then RetTicks(nRetElem).Low = aLL(nRetElem)
                            End If

                            LastMonth = iTmpMonth
                            'Increment the array pointer by 1
                            nRetElem = nRetElem + 1
                            ReDim Preserve RetTicks(nRetElem)
                            ReDim Preserve aHH(nRetElem)
                            ReDim Preserve aLL(nRetElem)

                            'Initialise the values
                            With RetTicks(nRetElem)
                                .dt = m_Ticks(iTick).dt
                                .StartDataPt = iTick
                                .EndDataPt = iTick
                                .Open = m_Ticks(iTick).Open
                                .Close = m_Ticks(iTick).Close

                                .High = m_Ticks(iTick).High
                                .Low = m_Ticks(iTick).Low

                                aHH(nRetElem) = m_Ticks(iTick).High
                                aLL(nRetElem) = m_Ticks(iTick).Low

                                .Vol = m_Ticks(iTick).Vol
                            End With
                        Else
                            With RetTicks(nRetElem)
                                .dt = m_Ticks(iTick).dt
                                .EndDataPt = iTick

                                .High = Math.Max(.High, m_Ticks(iTick).High)
                                .Low = Math.Min(.Low, m_Ticks(iTick).Low)

                                If Not (m_Ticks(iTick).High) = 0 Then
                                    aHH(nRetElem) = Math.Max(aHH(nRetElem), m_Ticks(iTick).High)
                                End If
                                If Not (m_Ticks(iTick).Low) = 0 Then
                                    aLL(nRetElem) = Math.Min(aLL(nRetElem), m_Ticks(iTick).Low)
                                End If

                                .Close = m_Ticks(iTick).Close
                                .Vol = .Vol + m_Ticks(iTick).Vol
                            End With
                        End If

                        ' Keep tabs on chart start position
                        If iTick = m_i2PlotStDtPt Then m_i2PlotStart = nRetElem
                        If iTick = m_i2PlotEnDtPt Then m_i2PlotEnd = nRetElem
                    Next
            End Select

        Catch ex As Exception
            ' On error, the bars built so far are returned.
            ErrorLog(ex)
        End Try
        Return RetTicks
    End Function
    Private Function WeekNo(ByVal dt As Date) As Integer
        ' Work out the No of weeks since 31/12/1979
        Try
            ' Counts whole seven-day periods from Monday 31 Dec 1979, so every week number changes
            ' on a Monday. Example: 6 Jan 1980 gives 0 and 7 Jan 1980 gives 1. On error the
            ' function returns 0.
            Return CInt(DateDiff(DateInterval.Weekday, DateSerial(1979, 12, 31), dt, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
        Catch ex As Exception
            ErrorLog(ex)
        Finally

        End Try

    End Function
    Private Function GetNewDataPt(ByVal NewTicks As TickData(), _
                                            ByVal iDataPt As Integer, Optional ByVal iStartAt As Integer = 0) As Integer
        Try
            ' A linear search from iStartAt returns the first bar whose StartDataPt..EndDataPt
            ' range holds iDataPt. Example: bars covering 0-4 and 5-9 map 7 to 1. If nothing
            ' matches, 0 is returned. Passing the previous result as iStartAt makes ascending
            ' lookups scan forward only.
            For i As Integer = iStartAt To NewTicks.Length - 1
                If iDataPt >= NewTicks(i).StartDataPt AndAlso iDataPt <= NewTicks(i).EndDataPt Then Return i
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Private Function GetMaxBOQty() As Integer
        Dim iMaxBO As Integer
        Try
            iMaxBO = 0
            ' Returns 0 unless the best-five structure and both its sides are present.
            If Not IsNothing(m_stBest5) And Not IsNothing(m_stBest5.Bid) And Not IsNothing(m_stBest5.Ask) Then
                ' Reads levels 0 to 4 on both sides, so each side needs five entries; an exception
                ' is logged and 0 is returned.
                For i As Integer = 0 To 4
                    If m_stBest5.Bid(i).Qty > iMaxBO Then iMaxBO = m_stBest5.Bid(i).Qty
                    If m_stBest5.Ask(i).Qty > iMaxBO Then iMaxBO = m_stBest5.Ask(i).Qty
                Next
            End If
            Return iMaxBO
        Catch ex As Exception
            ErrorLog(ex)
        Finally

        End Try
    End Function
    Private Function GetYPos(ByVal sngPrice As Single) As Single
        Try
            ' On a log scale m_Data2Plot.High must also be a log value, because the price is
            ' compared with it after Math.Log.
            If m_bLogScale Then
                ' Transform the Prop if log scale
                sngPrice = Math.Log(sngPrice)
            End If
            ' Example: High 110, Prop -2, top padding 10: price 100 gives (100 - 110) * -2 + 10 =
            ' 30.
            Return (sngPrice - m_Data2Plot.High) * m_Data2Plot.Prop + m_Padding.Top
        Catch ex As Exception
            ErrorLog(ex)
        Finally

        End Try

    End Function
    Private Function GetYPosVol(ByVal lVol1 As Long, ByVal lVol As Long, ByVal sngPropVol As Single) As Single
        Dim VolWindow As Single
        Try
            VolWindow = picVol.DisplayRectangle.Height
            ' The volume offset from lVol1 is scaled by sngPropVol and shifted by the top padding.
            ' Example: lVol1 5000, lVol 3000, sngPropVol -0.01, top 10 gives 30.
            Return CType(lVol - lVol1, Single) * sngPropVol + m_Padding.Top
        Catch ex As Exception
            ErrorLog(ex)
        Finally

        End Try
    End Function
    Private Function GetXPos(ByVal iElem As Integer) As Single

        Try

            ' Pixel width per tick is the chart-area width shared among the ticks to plot.
            ' Example: 600 / 60 = 10.
            Dim sngPropX As Single = CType(m_ChArea.Width / m_Ticks2Plot.Length, Single)
            If ChartType = eChartType.CandleStick Then
                'X Image co-ord for the start of the candlestick
                'To get the centre of the candlestick, need to add half the PropX
                Return (iElem - m_iStartDataPoint - 1) * sngPropX
            Else
                ' to get the starting point of half-open candlestick
                Return iElem * sngPropX
            End If
        Catch ex As Exception
            ErrorLog(ex)
            ' -1 signals failure to the caller, since no real position is negative.
            Return -1
        Finally

        End Try
    End Function
    Private Function GetChartArea() As Drawing.Size
        Try
            ' Width and height both come from the two helpers below, which already exclude axes
            ' and padding.
            Dim SizeTmp As New Size(GetChartDrawWidth(), GetChartDrawHeight())
            Return SizeTmp
        Catch ex As Exception
            ErrorLog(ex)
        Finally

        End Try

    End Function
    Private Function GetChartDrawWidth() As Integer
        Dim iDrawWidth As Integer
        Try
            iDrawWidth = picChart.DisplayRectangle.Width
            ' Only visible axes take space. Example: 800 wide, both 60-pixel axes visible, padding
            ' 10 each side gives 800 - 60 - 60 - 20 = 660. On error 0 is returned.
            If LeftAxis.Visible Then iDrawWidth = iDrawWidth - LeftAxis.Width
            If RightAxis.Visible Then iDrawWidth = iDrawWidth - RightAxis.Width
            iDrawWidth = iDrawWidth - (m_Padding.Left + m_Padding.Right)
            Return iDrawWidth
        Catch ex As Exception
            ErrorLog(ex)
        Finally

        End Try

    End Function
    Private Function GetChartDrawHeight() As Integer
        Try
            ' Same as the width but vertical: display height minus top and bottom padding.
            Return picChart.DisplayRectangle.Height - m_Padding.Top - m_Padding.Bottom
        Catch ex As Exception
            ErrorLog(ex)
        Finally

        End Try
    End Function

    Private Function GetDataPointAtPos(ByVal sngMousePos As Single) As Integer
        Try
            ' A zero gap would divide by zero below, so 0 is returned instead.
            If m_Data2Plot.XAxisGap = 0 Then Return 0
            Dim sngXLoc As Single

            ' First get the X and Y Axis data values
            ' Make sure the Price Gap is properly set up
            sngXLoc = m_Padding.Left
            ' The plot starts after the left padding and, when shown, the left axis.
            If LeftAxis.Visible Then sngXLoc = sngXLoc + LeftAxis.Width

            ' Get the exact position for the candle body
            If m_ChartType = eChartType.CandleStick Then
                '--------------------------- CandleStick Chart ----------------------------------
                ' Get the prop width available                                              
                ' Remove the empty space at the start of the chart
                ' Get the most likely element with the close match
                Return Math.Max(m_i2PlotStart, _
                                    Math.Min(m_i2PlotStart + CInt(Math.Round((sngMousePos - sngXLoc) / m_Data2Plot.XAxisGap, 0)), m_i2PlotEnd))
            Else
                '--------------------------- HLC Bar Chart ----------------------------------
                ' Get the most likely element with the close match

                Return Math.Max(m_i2PlotStart, _
                                    Math.Min(m_i2PlotStart + CInt(Math.Round((sngMousePos - sngXLoc - m_Data2Plot.XAxisGap / 2) / m_Data2Plot.XAxisGap, 0)), m_i2PlotEnd))
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return 0
        Finally

        End Try
    End Function
    Private Function GetDataPointsAtPos(ByVal sngMousePos As Single) As Integer()
        Try
            If m_Data2Plot.XAxisGap = 0 Then Return New Integer() {}
            ' Floor and ceiling give the bars on either side of the mouse, measured from the left
            ' padding only. Example: padding 10, gap 8, start 100, mouse 30 gives 2.5, so 102 and
            ' 103. On an exact boundary both are equal. Only a lower clamp of 0 applies.
            Dim iLowerIndex As Integer = Math.Max(m_i2PlotStart + CInt(Math.Floor((sngMousePos - m_Padding.Left) / m_Data2Plot.XAxisGap)), 0)
            Dim iUpperIndex As Integer = Math.Max(m_i2PlotStart + CInt(Math.Ceiling((sngMousePos - m_Padding.Left) / m_Data2Plot.XAxisGap)), 0)


            ' Callers test Length > 0, because the zero-gap and error paths return an empty array.
            Return New Integer() {iLowerIndex, iUpperIndex}
        Catch ex As Exception
            ErrorLog(ex)
            Return New Integer() {}
        Finally

        End Try

    End Function

    Private Function GetBaseDataPtAtPos(ByVal sngMousePos As Single) As Integer
        Try
            If m_Data2Plot.XAxisGap = 0 Then Return 0

            ' Unlike the grouped lookups, this spreads the chart width over the ungrouped points.
            ' Example: width 600 with points 0 to 299 gives 2 pixels each.
            Dim PropX As Single = m_ChArea.Width / CType(m_iEndDataPoint - m_iStartDataPoint + 1, Double)
            ' Example: mouse 110, padding 10, 2 px per point: (110 - 10) / 2 = 50, clamped to
            ' m_iStartDataPoint..m_iEndDataPoint.
            Return Math.Max(m_iStartDataPoint, _
                            Math.Min(m_iStartDataPoint + CInt(Math.Round((sngMousePos - m_Padding.Left) / PropX, 0)), m_iEndDataPoint))
        Catch ex As Exception
            ErrorLog(ex)
            Return 0
        Finally

        End Try

    End Function

    Private Function GetXfromDataPt(ByVal iElem As Integer) As Single
        Try
            If m_ChartType = eChartType.CandleStick Then
                ' The inverse of GetDataPointAtPos's offset from m_i2PlotStart, measured from the
                ' left padding. Example: iElem 103, start 100, gap 8, padding 10 gives 34, or 38
                ' for HLC with the half gap added.
                Return (iElem - m_i2PlotStart) * m_Data2Plot.XAxisGap + m_Padding.Left
            Else
                Return (iElem - m_i2PlotStart) * m_Data2Plot.XAxisGap + m_Padding.Left + m_Data2Plot.XAxisGap / 2
            End If
        Catch ex As Exception
            ErrorLog(ex)
        Finally

        End Try
    End Function
    Private Function GetPriceAtPos(ByVal sngMousePos As Single) As Single
        Try
            ' A zero scale cannot be inverted, so 0 is returned.
            If m_Data2Plot.Prop = 0 Then Return 0
            ' Inverse of GetYfromPrice, with no log transform. Example: y 30, top 10, Prop -2,
            ' High 110 gives (30 - 10) / -2 + 110 = 100.
            Return ((sngMousePos - m_Padding.Top) / m_Data2Plot.Prop) + m_Data2Plot.High
        Catch ex As Exception
            ErrorLog(ex)
            Return 0
        Finally

        End Try
    End Function
    Private Function GetYfromPrice(ByVal sngPrice As Single) As Single
        Try
            ' Same formula as GetYPos but always linear, whatever m_bLogScale is.
            Return (sngPrice - m_Data2Plot.High) * m_Data2Plot.Prop + m_Padding.Top
        Catch ex As Exception
            ErrorLog(ex)
        Finally

        End Try
    End Function

#End Region

#Region " SnapTo Existing Points "

    Private Function Snap2DataPtAtPosn(ByVal loc As PointF) As PointF
        Try
            Dim ptTmp As PointF

            If m_Data2Plot.XAxisGap = 0 Then Return New PointF

            ' X is always resolved to the nearest bar, so only the vertical distance decides
            ' whether to snap. Example: threshold 5, mouse Y 102, point Y 98 snaps; point Y 90
            ' does not.
            ptTmp = Snap2DataPtAtPosn(GetDataPointAtPos(loc.X))
            If Math.Abs(loc.Y - ptTmp.Y) <= m_iSnapThreshold Then Return ptTmp

            ' If No value can be snap to return original
            Return loc

        Catch ex As Exception
            ErrorLog(ex)
            Return New PointF

        End Try
    End Function

    Private Function Snap2DataPtAtPosn(ByVal iElem As Integer) As PointF
        Try
            Dim Elem As Integer
            If m_Data2Plot.XAxisGap = 0 Then Return New PointF

            If m_ChartType = eChartType.CandleStick Then
                ' Candlesticks snap to the stored X and the top of the plotted point.
                Return New PointF(m_PlotPoints(iElem).X, m_PlotPoints(iElem).maxY)

            Else
                Elem = iElem
                With Snap2DataPtAtPosn
                    ' Same centred-slot X as the HLC branch of GetXfromDataPt.
                    .X = (iElem - m_i2PlotStart) * m_Data2Plot.XAxisGap + m_Data2Plot.XAxisGap / 2 + m_Padding.Left

                    ' The max flag on the stored point picks which end of the bar to snap to. An
                    ' index outside m_PlotPoints throws, and the exception is logged with an empty
                    ' PointF returned.
                    If m_PlotPoints(Elem).max Then
                        ' if the even elem is alarger then the odd elem
                        ' then the even elem is the max
                        .Y = m_PlotPoints(Elem).maxY
                    Else
                        .Y = m_PlotPoints(Elem).minY
                    End If
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New PointF
        Finally

        End Try
    End Function

#End Region

#Region " ToolTips for Movable Obj / Indicators "

    Private Sub DispOAPToolTip(ByVal X As Integer, ByVal Y As Integer)
        Dim bFound As Boolean
        Dim dPriceAtMouse As Double

        ' Check whether OAP lines are displayed in the first place
        If cmsOpt_ShowLines.Checked OrElse cmsOpt_ShowPivot.Checked Then
            ' Rounding the price to two decimals makes small mouse moves near a line map to the
            ' same price.
            dPriceAtMouse = Math.Round(GetPriceFromPosn(Y), 2)

            If cmsOpt_ShowLines.Checked Then
                ' The order of checks sets priority: the first line within tolerance gets the
                ' tooltip and each later check is skipped once bFound is True.
                bFound = ShowToolTip(dPriceAtMouse, m_ChartInfo.ATP, "ATP ", X, Y)
                If Not bFound Then bFound = ShowToolTip(dPriceAtMouse, m_ChartInfo.Open, "Open ", X, Y)
                If Not bFound Then bFound = ShowToolTip(dPriceAtMouse, m_ChartInfo.PrevClose, "PrevClose ", X, Y)
            End If

            With m_PivotPts
                If cmsOpt_ShowPivot.Checked Then
                    If Not bFound Then bFound = ShowToolTip(dPriceAtMouse, .Resist3, "3rd Resistance", X, Y)
                    If Not bFound Then bFound = ShowToolTip(dPriceAtMouse, .Resist2, "2nd Resistance ", X, Y)
                    If Not bFound Then bFound = ShowToolTip(dPriceAtMouse, .Resist1, "1st Resistance ", X, Y)
                    If Not bFound Then bFound = ShowToolTip(dPriceAtMouse, .PivotPoint, "Pivot Point ", X, Y)
                    If Not bFound Then bFound = ShowToolTip(dPriceAtMouse, .Support1, "1st Support ", X, Y)
                    If Not bFound Then bFound = ShowToolTip(dPriceAtMouse, .Support2, "2nd Support ", X, Y)
                    If Not bFound Then bFound = ShowToolTip(dPriceAtMouse, .Support3, "3rd Support ", X, Y)
                End If
            End With
            ' Hiding when nothing matched stops an old tooltip from staying on screen after the
            ' mouse leaves a line.
            If Not bFound Then ToolTip1.Hide(picChart)
        Else
            ToolTip1.Hide(picChart)
        End If

    End Sub

    Public Function ShowToolTip(ByVal dPriceAtMouse As Double, _
                                  ByVal dPricePt As Single, _
                                  ByVal sToolTip As String, _
                                  ByVal x As Integer, ByVal y As Integer) As Boolean
        Try
            If dPriceAtMouse > dPricePt * 0.9995 And dPriceAtMouse < dPricePt * 1.0005 Then
                ' "#.00" always shows two decimals. The tooltip is placed 13 px right and 1 px
                ' below the cursor so it does not sit under it.
                ToolTip1.Show(sToolTip & Format(dPricePt, "#.00"), picChart, x + 13, y + 1)
                Return True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Private Sub DispMAToolTip(ByVal X As Integer, ByVal Y As Integer)
        Dim sngPrice As Single
        Dim aPosn As Integer()
        Dim bFound As Boolean

        Try
            ' With no indicators the tooltip is hidden instead of searched for.
            If Not m_htInds Is Nothing AndAlso m_htInds.Count > 0 Then
                sngPrice = GetPriceFromPosn(Y)
                bFound = False
                ' The two bars either side of the mouse X give the line segment the mouse Y is
                ' tested against.
                aPosn = GetDataPointsAtPos(X)

                Dim Ite As IDictionaryEnumerator = m_htInds.GetEnumerator

                Do While Ite.MoveNext
                    Dim de As DictionaryEntry = Ite.Current
                    Dim ind As Indicator = de.Value

                    ' Only indicators with Study below 100 are tested.
                    If ind.Study < 100 Then
                        If ind.DrawInd.HasData Then
                            ' Dealing with only one thread of data
                            Dim a() As Single = ind.DrawInd.Data
                            ' Compare only the last 2 points
                            If aPosn.Length > 0 AndAlso aPosn(0) < a.Length AndAlso _
                                    aPosn(1) < a.Length AndAlso _
                                    IsBetween(sngPrice, a(aPosn(0)), a(aPosn(1))) Then

                                ToolTip2.Show(ind.ParamDefn, picChart, X + 13, Y + 1)
                                bFound = True
                                Exit Do
                            End If

                        ElseIf ind.DrawInds.HasData Then
                            ' Dealing with more than one thread of data
                            Dim a(,) As Single = ind.DrawInds.Data
                            Dim jInd As Integer

                            ' The second dimension holds the separate lines of one indicator and
                            ' the first holds the data points, so each line is tested over the
                            ' same pair of points.
                            For jInd = 0 To a.GetUpperBound(1)
                                ' Compare only the last 2 points
                                If aPosn.Length > 0 AndAlso aPosn(0) <= a.GetUpperBound(0) AndAlso _
                                        aPosn(1) <= a.GetUpperBound(0) AndAlso _
                                        IsBetween(sngPrice, a(aPosn(0), jInd), a(aPosn(1), jInd)) Then

                                    ToolTip2.Show(ind.ParamDefn, picChart, X + 13, Y + 1)
                                    bFound = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Loop
                If Not bFound Then ToolTip2.Hide(picChart)
            Else
                ToolTip2.Hide(picChart)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function IsBetween(ByVal sngSearchValue As Single, _
                                ByVal sngStartValue As Single, _
                                ByVal sngEndValue As Single) As Boolean
        Try
            ' The range is inclusive whichever end is larger. Example: IsBetween(5, 7, 3) is True.
            ' Equal ends need an exact match. On error False is returned.
            If sngStartValue < sngEndValue Then
                Return sngStartValue <= sngSearchValue AndAlso sngSearchValue <= sngEndValue
            ElseIf sngStartValue > sngEndValue Then
                Return sngStartValue >= sngSearchValue AndAlso sngSearchValue >= sngEndValue
            Else
                Return sngSearchValue = sngStartValue
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region

#Region "Colour Functions"
    Public Function WithOpacity(ByVal iOpacity As Integer, ByVal oldColor As Color) As Color
        Try
            ' Only the alpha changes. Color.FromArgb rejects an opacity outside 0 to 255, and then
            ' the exception is logged and Color.Empty is returned.
            Return Color.FromArgb(iOpacity, oldColor.R, oldColor.G, oldColor.B)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function
    Public Function WithoutOpacity(ByVal oldColor As Color) As Color
        Try
            ' Alpha 255 makes the colour fully opaque while keeping its red, green and blue.
            Return Color.FromArgb(255, oldColor.R, oldColor.G, oldColor.B)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region
 
End Class
