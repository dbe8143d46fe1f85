' Draws indicator series as price-chart overlays on m_grChart and as stacked study panes on
' m_grStudies. Each routine starts at bar m_i2PlotStart and steps X by m_Data2Plot.XAxisGap up to
' bar m_i2PlotEnd. Overlays map values to Y through GetYPos. Study panes split picStudies' height
' evenly by iStudies and scale each pane to the range GetHighLow returns. Each segment takes the
' up colour or the down colour by its direction. Pane routines finish with PlotStudyAxis and
' PlotGuideLines, then show m_bmpStudies in picStudies, and every routine logs exceptions through
' ErrorLog instead of rethrowing.
Option Strict On
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math
Imports TechStudies.mdlStruct
Imports TechStudies.mdlMACD
Imports TechStudies.mdlStochastic
Imports TechStudies.mdlADX
Imports TechStudies.mdlOBV
Imports ClassLibrary.mdlCommon
Imports xCharts.mdlCommonXCht
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports GalneVex
Imports FormSettings.frmSettings
Imports GridSettings.clsGridSettings
Imports System.Configuration.ConfigurationManager

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

#Region "DrawInd Plot Routine"

    ''' <summary>
    ''' Draws one overlay series as a polyline and hands Parabolic SAR to PlotPSAR. The start X is
    ''' the left padding plus the left axis, minus a full gap for bar charts or half a gap
    ''' otherwise. Each segment ends at sngXPos + gap, so bar i lands at left edge + (i - start) *
    ''' gap, plus half a gap on non-bar charts. For example, with padding 5, axis 40, gap 8 and a
    ''' line chart, the first point sits at X 49.
    ''' </summary>
    Private Sub PlotOverlay(ByVal stDrawInd As DrawInd, ByVal iStudy As Integer)
        Dim pen As Pen, TmpHigh As Single, TmpLow As Single, sngYPos As Single, sngXPos As Single, i As Integer, sngNextY As Single

        Try
            If iStudy = CInt(eStudy.eStudParbolicSAR) Then
                PlotPSAR(stDrawInd)
                Exit Sub
            End If

            TmpHigh = m_ChArea.Height 'Area Drawing
            sngYPos = GetYPos(stDrawInd.Data(m_i2PlotStart))
            DispMABollDet() 'Refresh Info

            TmpLow = m_ChArea.Width
            sngXPos = m_Padding.Left
            If LeftAxis.Visible = True Then sngXPos = sngXPos + LeftAxis.Width
            If m_ChartType = eChartType.eCTBar Then
                sngXPos = sngXPos - m_Data2Plot.XAxisGap
            Else
                sngXPos = sngXPos - (m_Data2Plot.XAxisGap / 2)
            End If

            pen = New Pen(stDrawInd.LineProp.UpClr, stDrawInd.LineProp.Wt)
            pen.DashStyle = stDrawInd.LineProp.Style
            For i = m_i2PlotStart To m_i2PlotEnd
                sngNextY = GetYPos(stDrawInd.Data(i))
                ' A segment is drawn only when the previous value is positive, so a series'
                ' unfilled leading zeros leave a gap. X and Y still advance, so later segments
                ' stay aligned with their bars. The i > 0 test keeps index i - 1 in range. An
                ' equal value counts as falling and takes DnClr.
                If i > 0 AndAlso stDrawInd.Data(i - 1) > 0 Then
                    If stDrawInd.Data(i) > stDrawInd.Data(i - 1) Then
                        pen.Color = stDrawInd.LineProp.UpClr
                    Else
                        pen.Color = stDrawInd.LineProp.DnClr
                    End If
                    m_grChart.DrawLine(pen, sngXPos, sngYPos, sngXPos + m_Data2Plot.XAxisGap, sngNextY)
                End If
                sngXPos = sngXPos + m_Data2Plot.XAxisGap
                sngYPos = sngNextY
            Next i
            pen.Dispose()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws Parabolic SAR as separate 2x2 squares, not connected lines, one per bar.
    ''' </summary>
    Private Sub PlotPSAR(ByVal stDrawInd As DrawInd)
        Dim TmpHigh As Single, TmpLow As Single, sngYPos As Single, sngXPos As Single, i As Integer, pen As Pen

        Try
            TmpHigh = m_ChArea.Height
            sngYPos = ((stDrawInd.Data(m_i2PlotStart) - m_ChartInfo.DrawHigh) * m_Data2Plot.Prop) + m_Padding.Top
            DispMABollDet()

            TmpLow = m_ChArea.Width
            sngXPos = m_Padding.Left
            If LeftAxis.Visible = True Then sngXPos = sngXPos + LeftAxis.Width
            If m_ChartType = eChartType.eCTBar Then
                sngXPos = sngXPos - m_Data2Plot.XAxisGap
            Else
                sngXPos = sngXPos - (m_Data2Plot.XAxisGap / 2)
            End If

            pen = New Pen(stDrawInd.LineProp.UpClr, stDrawInd.LineProp.Wt)
            pen.DashStyle = stDrawInd.LineProp.Style
            For i = m_i2PlotStart To m_i2PlotEnd
                ' X advances before drawing, so the first square sits one gap past the
                ' shifted-back start. That is the same bar position the overlay polyline uses.
                sngXPos = sngXPos + m_Data2Plot.XAxisGap
                sngYPos = GetYPos(stDrawInd.Data(i))
                ' The colour is reset to UpClr for every bar and switches to DnClr only when the
                ' value fell against a positive previous value. An unchanged value therefore stays
                ' up, unlike PlotOverlay.
                pen.Color = stDrawInd.LineProp.UpClr
                If i > 0 AndAlso stDrawInd.Data(i - 1) > 0 Then
                    If stDrawInd.Data(i) < stDrawInd.Data(i - 1) Then pen.Color = stDrawInd.LineProp.DnClr
                End If
                ' The square's top-left corner is the mapped point, so the mark hangs just right
                ' of and below the exact price.
                m_grChart.DrawRectangle(pen, sngXPos, sngYPos, 2, 2)
            Next i
            pen.Dispose()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a multi-line overlay from a two-dimensional Data array indexed (bar, line); zig-zag
    ''' data goes to PlotZigZag instead. Each column is drawn as an independent polyline with the
    ''' same X stepping and positive-previous rule as the single-series overload.
    ''' </summary>
    Private Sub PlotOverlay(ByVal stDrawInds As DrawInds, ByVal iStudy As Integer)
        Dim pen As Pen, TmpHigh As Single, TmpLow As Single, sngYPos As Single, sngXPos As Single, i As Integer, sngNextY As Single, j As Integer, lProp() As LineProp

        Try
            DispMABollDet() 'Refresh Info

            If iStudy = eStudy.eStudZigZag Then
                PlotZigZag(stDrawInds)
            Else
                lProp = stDrawInds.LineProp
                ' GetUpperBound(1) is the last line index, so every column of Data is drawn,
                ' whether or not LineProp has an entry for it.
                For j = 0 To stDrawInds.Data.GetUpperBound(1)
                    TmpHigh = m_ChArea.Height 'Area Drawing
                    sngYPos = GetYPos(stDrawInds.Data(m_i2PlotStart, j))

                    TmpLow = m_ChArea.Width
                    sngXPos = m_Padding.Left
                    If LeftAxis.Visible = True Then sngXPos = sngXPos + LeftAxis.Width
                    If m_ChartType = eChartType.eCTBar Then
                        sngXPos = sngXPos - m_Data2Plot.XAxisGap
                    Else
                        sngXPos = sngXPos - (m_Data2Plot.XAxisGap / 2)
                    End If

                    ' Columns beyond the LineProp entries get a default solid Cornsilk pen of
                    ' width 1. The guard at the colour step keeps that pen's colour fixed, so such
                    ' lines never switch between up and down colours.
                    If lProp.Length <= j Then
                        pen = New Pen(Color.Cornsilk)
                        pen.DashStyle = Drawing2D.DashStyle.Solid
                    Else
                        pen = New Pen(lProp(j).UpClr, lProp(j).Wt)
                        pen.DashStyle = lProp(j).Style
                    End If
                    For i = m_i2PlotStart To m_i2PlotEnd
                        sngNextY = GetYPos(stDrawInds.Data(i, j))
                        If i > 0 AndAlso stDrawInds.Data(i - 1, j) > 0 Then

                            If lProp.Length > j Then
                                If stDrawInds.Data(i, j) > stDrawInds.Data(i - 1, j) Then
                                    pen.Color = lProp(j).UpClr
                                Else
                                    pen.Color = lProp(j).DnClr
                                End If
                            End If

                            m_grChart.DrawLine(pen, sngXPos, sngYPos, sngXPos + m_Data2Plot.XAxisGap, sngNextY)
                        End If
                        sngXPos = sngXPos + m_Data2Plot.XAxisGap
                        sngYPos = sngNextY
                    Next i
                    ' The pen is created per column and disposed per column, so no pen outlives
                    ' its line.
                    pen.Dispose()
                Next

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a zig-zag from pivot columns. Row 0 of each column is a bar index and row 1 is the
    ''' value, with column 0 as the anchor before the first segment. At least two rows are needed,
    ''' which the bound check enforces.
    ''' </summary>
    Private Sub PlotZigZag(ByVal stDrawInds As DrawInds)
        Dim i As Integer, TmpHigh As Single, TmpW As Single, TmpX As Single, TmpY As Single, iXIni As Single, iYIni As Single, pen As Pen, buffData As Single(,)

        Try
            buffData = stDrawInds.Data
            If Not buffData Is Nothing AndAlso buffData.GetUpperBound(0) > 0 Then
                TmpHigh = m_ChArea.Height
                TmpY = GetYPos(buffData(1, 0)) 'First Value

                TmpW = m_ChArea.Width
                TmpX = m_Padding.Left
                If LeftAxis.Visible = True Then TmpX += LeftAxis.Width
                ' Unlike the other overlays, X starts at the plot's left edge (plus half a gap on
                ' non-bar charts) rather than one gap earlier, because pivots are placed by bar
                ' distance, not by stepping.
                If m_ChartType <> eChartType.eCTBar Then TmpX += (m_Data2Plot.XAxisGap / 2)

                pen = New Pen(stDrawInds.LineProp(0).UpClr, stDrawInds.LineProp(0).Wt)
                pen.DashStyle = stDrawInds.LineProp(0).Style
                For i = 1 To buffData.GetUpperBound(1)
                    ' Only pivots strictly between the first and last plotted bars are joined from
                    ' the current point.
                    If buffData(0, i) > m_i2PlotStart AndAlso buffData(0, i) < m_i2PlotEnd Then
                        ' The X distance counts bars from the later of the previous pivot and
                        ' m_i2PlotStart, because TmpX begins at the window's left edge. For
                        ' example, with gap 6, previous pivot 40, start 50 and pivot 57, the new
                        ' point lies 6 * 7 = 42 px right of TmpX.
                        iXIni = TmpX + m_Data2Plot.XAxisGap * (buffData(0, i) - Max(buffData(0, i - 1), m_i2PlotStart))
                        iYIni = GetYPos(buffData(1, i))
                        If buffData(1, i) > buffData(1, i - 1) Then
                            pen.Color = stDrawInds.LineProp(0).UpClr
                        Else
                            pen.Color = stDrawInds.LineProp(0).DnClr
                        End If
                        m_grChart.DrawLine(pen, TmpX, TmpY, iXIni, iYIni)
                        TmpX = iXIni
                        TmpY = iYIni

                    ElseIf buffData(0, i) > m_i2PlotEnd Then
                        iXIni = TmpX + m_Data2Plot.XAxisGap * (buffData(0, i) - Max(buffData(0, i - 1), m_i2PlotStart))
                        iYIni = GetYPos(buffData(1, i))
                        Dim r As Rectangle = picChart.DisplayRectangle
                        Dim dEndX As Single = r.Width - RightAxis.Width
                        ' Slope and intercept give Y at dEndX. For example, from (100,200) to
                        ' (300,100) with dEndX 250, dR is -0.5 and Y is -125 + 250 = 125.
                        Dim dR As Single = (iYIni - TmpY) / (iXIni - TmpX)
                        iYIni = dR * dEndX + (iYIni - dR * iXIni)
                        iXIni = dEndX
                        If buffData(1, i) > buffData(1, i - 1) Then
                            pen.Color = stDrawInds.LineProp(0).UpClr
                        Else
                            pen.Color = stDrawInds.LineProp(0).DnClr
                        End If
                        m_grChart.DrawLine(pen, TmpX, TmpY, iXIni, iYIni)

                        'Chart Already Covered, exit this
                        Exit For
                    Else
                        ' Pivots at or before the first plotted bar, or exactly at m_i2PlotEnd,
                        ' draw nothing. They only reset the starting Y to the preceding pivot's
                        ' value while TmpX stays unchanged.
                        TmpY = GetYPos(buffData(1, i - 1))
                    End If
                Next
                pen.Dispose()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the label for m_iTimeInterval by position in two parallel arrays; the arrays must
    ''' stay the same length and order. For example, an interval of 240 is found at index 9 and
    ''' gives "4Hr". An interval not in the table, or an error, returns an empty string.
    ''' </summary>
    Private Function GetTimeIntStr() As String
        Dim i As Integer
        Try
            Dim strTimInt As String() = {"0", "1", "2", "3", "5", "10", "15", "30", "1Hr", "4Hr", "D", "W", "M"}
            Dim TimInts As Integer() = {0, 1, 2, 3, 5, 10, 15, 30, 60, 240, 1440, 10080, 300000}

            i = Array.IndexOf(TimInts, m_iTimeInterval)
            If i <> -1 Then Return strTimInt(i)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Draws one indicator, plus an optional moving average, in its own study pane. Pane placement,
    ''' scaling, the separator, the axis label and the guidelines all follow from SubChart and the
    ''' number of panes.
    ''' </summary>
    Private Sub PlotStudy(ByVal stDrawInd As DrawInd, ByVal stDrawMA As DrawMA, ByVal iStudies As Integer, ByVal sTxt As String, ByVal sGuideline As String)
        Dim i As Integer, iInitValue As Integer, sngYPos As Single, sngKYPos As Single, sngMAYPos As Single, sngMANextY As Single, sngDYPos As Single, sngHighY As Single, sngLowY As Single, sngWR As Single, penK As Pen, penMA As Pen
        Dim sngXPos As Single, sngStudyH As Single, iBetween As Integer, sngDXPos As Single, iTop As Integer
        Dim SngYZero As Single

        Try
            'Search for first valid value
            iInitValue = 0
            sngXPos = m_Padding.Left
            If LeftAxis.Visible = True Then sngXPos = sngXPos + LeftAxis.Width
            If m_ChartType <> eChartType.eCTBar Then sngXPos = sngXPos + (m_Data2Plot.XAxisGap / 2)
            ' Leading zeros in the visible window are treated as not yet computed. X advances past
            ' them so the first drawn point stays over its own bar.
            For i = m_i2PlotStart To m_i2PlotEnd
                If stDrawInd.Data(i) = 0 Then
                    sngXPos = sngXPos + m_Data2Plot.XAxisGap
                Else
                    iInitValue = i
                    Exit For
                End If
            Next i

            ' SubChart is a 1-based pane number. The pane top is (iTop - 1) * (pane height + 10).
            ' For example, with picStudies 300 high and 3 studies, each pane is 90 px, and pane 2
            ' starts at 100 and plots from 110.
            iTop = stDrawInd.SubChart
            iBetween = 10 'To Let 10 Pixels Empty between each chart
            sngStudyH = CSng(picStudies.Height / iStudies) - iBetween
            GetHighLow(stDrawInd.Data, sngLowY, sngHighY)
            ' When GetHighLow returns zero for both bounds, nothing is drawn. The pane is still
            ' shown.
            If sngLowY <> 0 OrElse sngHighY <> 0 Then
                ' sngWR is pixels per unit of value. A value Y is (value - sngLowY) * sngWR + pane
                ' top, so the sngLowY bound lands on the pane's top edge and sngHighY on its
                ' bottom edge.
                sngWR = sngStudyH / (sngHighY - sngLowY)
                penK = New Pen(stDrawInd.LineProp.UpClr)
                penK.DashStyle = stDrawInd.LineProp.Style
                penK.Width = stDrawInd.LineProp.Wt
                penMA = New Pen(stDrawMA.LineProp.UpClr)
                penMA.DashStyle = stDrawMA.LineProp.Style
                penMA.Width = stDrawMA.LineProp.Wt

                sngYPos = (iTop - 1) * (sngStudyH + iBetween)
                ' Panes below the first get a separator line. It is solid across the plot area,
                ' then the same pen turns dotted to extend it across the right-axis area.
                If iTop > 1 Then
                    Dim penD2 As New Pen(m_ChartColor.AxisLine)
                    m_grStudies.DrawLine(penD2, m_Padding.Left, sngYPos, m_ChArea.Width + m_Padding.Left, sngYPos)
                    penD2.DashStyle = Drawing2D.DashStyle.Dot
                    m_grStudies.DrawLine(penD2, m_ChArea.Width + m_Padding.Left, sngYPos, picStudies.Width, sngYPos)
                    penD2.Dispose()
                End If
                sngYPos = sngYPos + iBetween

                ' NaN values are overwritten with 0 in the caller's data array. That keeps the
                ' direction comparisons and the Y mapping finite.
                If Double.IsNaN(stDrawInd.Data(iInitValue)) Then stDrawInd.Data(iInitValue) = 0
                sngKYPos = ((stDrawInd.Data(iInitValue) - sngLowY) * sngWR) + sngYPos
                ' SngYZero is the pixel row of value 0. Zero-based series draw from this row.
                SngYZero = ((0 - sngLowY) * sngWR) + sngYPos
                If stDrawMA.HasData Then sngMAYPos = ((stDrawMA.Data(iInitValue) - sngLowY) * sngWR) + sngYPos
                For i = iInitValue + 1 To m_i2PlotEnd
                    If Double.IsNaN(stDrawInd.Data(i)) Then stDrawInd.Data(i) = 0
                    sngDYPos = ((stDrawInd.Data(i) - sngLowY) * sngWR) + sngYPos

                    sngDXPos = sngXPos + m_Data2Plot.XAxisGap
                    If stDrawInd.Data(i) > stDrawInd.Data(i - 1) Then
                        penK.Color = stDrawInd.LineProp.UpClr
                    Else
                        penK.Color = stDrawInd.LineProp.DnClr
                    End If

                    ' Zero-based series become a histogram, with one vertical bar from the zero
                    ' row to the value at each X. Other series join the previous point to the
                    ' current one.
                    If stDrawInd.LineProp.ZeroBased Then
                        m_grStudies.DrawLine(penK, sngDXPos, SngYZero, sngDXPos, sngDYPos)   'Plot K
                    Else
                        m_grStudies.DrawLine(penK, sngXPos, sngKYPos, sngDXPos, sngDYPos)   'Plot K
                    End If

                    ' The moving average shares the indicator's scale and pane, so both lines
                    ' compare directly. Its previous Y is carried in sngMAYPos.
                    If stDrawMA.HasData Then
                        sngMANextY = ((stDrawMA.Data(i) - sngLowY) * sngWR) + sngYPos
                        If stDrawMA.Data(i) > stDrawMA.Data(i - 1) Then
                            penMA.Color = stDrawMA.LineProp.UpClr
                        Else
                            penMA.Color = stDrawMA.LineProp.DnClr
                        End If
                        m_grStudies.DrawLine(penMA, sngXPos, sngMAYPos, sngDXPos, sngMANextY)  'Plot MA.
                        sngMAYPos = sngMANextY
                    End If

                    sngXPos = sngDXPos
                    sngKYPos = sngDYPos
                Next i

                ' The axis and label cover the pane including the 10 px gap above it, so separator
                ' and label sit together.
                PlotStudyAxis(m_grStudies, sngYPos - iBetween, sngStudyH + iBetween, sTxt, stDrawInd.LineProp.UpClr)
                PlotGuideLines(m_grStudies, sngLowY, sngHighY, sngWR, iTop, sngStudyH, sngYPos, sGuideline)
                penK.Dispose() : penMA.Dispose()
            End If

            ' Shows the finished bitmap and expands the splitter panel so the pane area is
            ' visible.
            picStudies.Image = m_bmpStudies
            sptStudies.Panel2Collapsed = False
            ShowPicStudies()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws on-balance volume in a study pane, using the same pane layout and scaling as the
    ''' single-line PlotStudy but reading the OBV array. The high and low bounds are held as Long.
    ''' </summary>
    Private Sub PlotOBV(ByVal stDrawInd As DrawInd, ByVal iStudies As Integer, ByVal sTxt As String, ByVal sGuideline As String)
        Dim i As Integer, iInitValue As Integer, sngYPos As Single, sngNextY As Single, sngHighY As Long, sngLowY As Long, sngWR As Single
        Dim sngXPos As Single, sngStudyH As Single, iBetween As Integer, sngNextX As Single, iTop As Integer
        Dim penD As Pen, SngYZero As Single

        Try
            'Search for first valid value
            iInitValue = 0
            sngXPos = m_Padding.Left
            If LeftAxis.Visible = True Then sngXPos = sngXPos + LeftAxis.Width
            If m_ChartType <> eChartType.eCTBar Then sngXPos = sngXPos + (m_Data2Plot.XAxisGap / 2)
            For i = m_i2PlotStart To m_i2PlotEnd
                If stDrawInd.OBV(i) = 0 Then
                    sngXPos = sngXPos + m_Data2Plot.XAxisGap
                Else
                    iInitValue = i
                    Exit For
                End If
            Next i

            iTop = stDrawInd.SubChart
            iBetween = 10 'To Let 10 Pixels Empty between each chart
            sngStudyH = CSng(picStudies.Height / iStudies) - iBetween
            GetHighLow(stDrawInd.OBV, sngLowY, sngHighY)
            If sngLowY <> 0 OrElse sngHighY <> 0 Then

                sngWR = sngStudyH / (sngHighY - sngLowY)
                penD = New Pen(stDrawInd.LineProp.UpClr)
                penD.DashStyle = stDrawInd.LineProp.Style
                penD.Width = stDrawInd.LineProp.Wt

                sngYPos = (iTop - 1) * (sngStudyH + iBetween)
                If iTop > 1 Then
                    Dim penD3 As New Pen(m_ChartColor.AxisLine)
                    m_grStudies.DrawLine(penD3, m_Padding.Left, sngYPos, m_ChArea.Width + m_Padding.Left, sngYPos)
                    penD3.DashStyle = Drawing2D.DashStyle.Dot
                    m_grStudies.DrawLine(penD3, m_ChArea.Width + m_Padding.Left, sngYPos, picStudies.Width, sngYPos)
                    penD3.Dispose()
                End If
                sngYPos = sngYPos + iBetween

                If Double.IsNaN(stDrawInd.OBV(iInitValue)) Then stDrawInd.OBV(iInitValue) = 0
                ' Despite its name, SngYZero here holds the previous point's Y and is advanced
                ' each bar. OBV is always drawn as a connected line, never as a histogram.
                SngYZero = ((stDrawInd.OBV(iInitValue) - sngLowY) * sngWR) + sngYPos

                For i = iInitValue + 1 To m_i2PlotEnd
                    If Double.IsNaN(stDrawInd.OBV(i)) Then stDrawInd.OBV(i) = 0
                    sngNextY = ((stDrawInd.OBV(i) - sngLowY) * sngWR) + sngYPos

                    sngNextX = sngXPos + m_Data2Plot.XAxisGap
                    If stDrawInd.OBV(i) > stDrawInd.OBV(i - 1) Then
                        penD.Color = stDrawInd.LineProp.UpClr
                    Else
                        penD.Color = stDrawInd.LineProp.DnClr
                    End If

                    ' Each segment runs from the previous point to this bar. The colour depends on
                    ' whether OBV rose, and an unchanged OBV counts as falling.
                    m_grStudies.DrawLine(penD, sngXPos, SngYZero, sngNextX, sngNextY)   'Plot D

                    sngXPos = sngNextX
                    SngYZero = sngNextY
                Next i
                penD.Dispose()

                PlotStudyAxis(m_grStudies, sngYPos - iBetween, sngStudyH + iBetween, sTxt, stDrawInd.LineProp.UpClr)
                PlotGuideLines(m_grStudies, sngLowY, sngHighY, sngWR, iTop, sngStudyH, sngYPos, sGuideline)
            End If

            picStudies.Image = m_bmpStudies
            sptStudies.Panel2Collapsed = False
            ShowPicStudies()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws several lines in one study pane, indexed Data(bar, line). All lines share one scale
    ''' from GetHighLow over the whole array.
    ''' </summary>
    Private Sub PlotStudy(ByVal stDrawInds As DrawInds, ByVal iStudies As Integer, ByVal sTxt As String, ByVal sGuideline As String)
        Dim i As Integer, iInitValue As Integer, j As Integer, sngYPos As Single, sngHighY As Single, sngLowY As Single, sngWR As Single
        Dim sngXPos As Single, sngStudyH As Single, iBetween As Integer, sngNextX As Single, iTop As Integer
        Dim sngYPosK() As Single, sngYPosD() As Single, pen() As Pen
        Try

            ReDim sngYPosK(stDrawInds.Lines - 1), sngYPosD(stDrawInds.Lines - 1)
            'Search for first valid value
            iInitValue = 0
            sngXPos = m_Padding.Left
            If LeftAxis.Visible = True Then sngXPos = sngXPos + LeftAxis.Width
            If m_ChartType <> eChartType.eCTBar Then sngXPos = sngXPos + (m_Data2Plot.XAxisGap / 2)
            ' Only column 0 decides the first valid bar, so the other lines start at the same bar
            ' even if they have values earlier.
            For i = m_i2PlotStart To m_i2PlotEnd
                If stDrawInds.Data(i, 0) = 0 Then
                    sngXPos = sngXPos + m_Data2Plot.XAxisGap
                Else
                    iInitValue = i
                    Exit For
                End If
            Next i

            iTop = stDrawInds.SubChart
            iBetween = 10 'To Let 10 Pixels Empty between each stDrawInds
            sngStudyH = CSng(picStudies.Height / iStudies) - iBetween
            GetHighLow(stDrawInds.Data, sngLowY, sngHighY)
            sngWR = sngStudyH / (sngHighY - sngLowY)
            ' One pen per line is built from LineProp(j). LineProp needs at least Lines entries,
            ' otherwise the indexing throws and the exception is only logged.
            ReDim pen(stDrawInds.Lines - 1)
            For j = 0 To pen.Length - 1
                pen(j) = New Pen(stDrawInds.LineProp(j).UpClr)
                pen(j).DashStyle = stDrawInds.LineProp(j).Style
                pen(j).Width = stDrawInds.LineProp(j).Wt
            Next
            sngYPos = (iTop - 1) * (sngStudyH + iBetween)
            If iTop > 1 Then
                Dim penD As New Pen(m_ChartColor.AxisLine)
                m_grStudies.DrawLine(penD, m_Padding.Left, sngYPos, m_ChArea.Width + m_Padding.Left, sngYPos)
                penD.DashStyle = Drawing2D.DashStyle.Dot
                m_grStudies.DrawLine(penD, m_ChArea.Width + m_Padding.Left, sngYPos, picStudies.Width, sngYPos)
                penD.Dispose()
            End If
            sngYPos = sngYPos + iBetween

            ' sngYPosK holds each line's previous Y. sngYPosD holds the current Y, which is copied
            ' back after each segment.
            For j = 0 To stDrawInds.Lines - 1
                sngYPosK(j) = ((stDrawInds.Data(iInitValue, j) - sngLowY) * sngWR) + sngYPos
            Next

            For i = iInitValue + 1 To m_i2PlotEnd
                sngNextX = sngXPos + m_Data2Plot.XAxisGap
                For j = 0 To stDrawInds.Lines - 1
                    sngYPosD(j) = ((stDrawInds.Data(i, j) - sngLowY) * sngWR) + sngYPos
                    If stDrawInds.Data(i, j) > stDrawInds.Data(i - 1, j) Then
                        pen(j).Color = stDrawInds.LineProp(j).UpClr
                    Else
                        pen(j).Color = stDrawInds.LineProp(j).DnClr
                    End If
                    m_grStudies.DrawLine(pen(j), sngXPos, sngYPosK(j), sngNextX, sngYPosD(j))   'Plot K
                    sngYPosK(j) = sngYPosD(j)
                Next

                sngXPos = sngNextX
            Next i
            For j = 0 To pen.Length - 1 : pen(j).Dispose() : Next
            ' The label takes the first line's up colour, or Honeydew when no line properties
            ' exist.
            If stDrawInds.LineProp.Length = 0 Then
                PlotStudyAxis(m_grStudies, sngYPos - iBetween, sngStudyH + iBetween, sTxt, Color.Honeydew)
            Else
                PlotStudyAxis(m_grStudies, sngYPos - iBetween, sngStudyH + iBetween, sTxt, stDrawInds.LineProp(0).UpClr)
            End If

            PlotGuideLines(m_grStudies, sngLowY, sngHighY, sngWR, iTop, sngStudyH, sngYPos, sGuideline)

            picStudies.Image = m_bmpStudies
            sptStudies.Panel2Collapsed = False
            ' The pane is made visible directly rather than through ShowPicStudies, which the
            ' single-line routines use.
            picStudies.Visible = True

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws ADX-style multi-line data with the same layout and scaling as the multi-line
    ''' PlotStudy. It differs in how colours are chosen and in always labelling in Honeydew.
    ''' </summary>
    Private Sub PlotADX(ByVal stDrawInds As DrawInds, ByVal iStudies As Integer, ByVal sTxt As String, ByVal sGuideline As String)
        Dim i As Integer, iInitValue As Integer, j As Integer, sngYPos As Single, sngHighY As Single, sngLowY As Single, sngWR As Single
        Dim sngXPos As Single, sngStudyH As Single, iBetween As Integer, sngNextX As Single, iTop As Integer
        Dim sngYPosK() As Single, sngYPosD() As Single, pen() As Pen
        Try

            ReDim sngYPosK(stDrawInds.Lines - 1), sngYPosD(stDrawInds.Lines - 1)
            'Search for first valid value
            iInitValue = 0
            sngXPos = m_Padding.Left
            If LeftAxis.Visible = True Then sngXPos = sngXPos + LeftAxis.Width
            If m_ChartType <> eChartType.eCTBar Then sngXPos = sngXPos + (m_Data2Plot.XAxisGap / 2)
            For i = m_i2PlotStart To m_i2PlotEnd
                If stDrawInds.Data(i, 0) = 0 Then
                    sngXPos = sngXPos + m_Data2Plot.XAxisGap
                Else
                    iInitValue = i
                    Exit For
                End If
            Next i

            iTop = stDrawInds.SubChart
            iBetween = 10 'To Let 10 Pixels Empty between each stDrawInds
            sngStudyH = CSng(picStudies.Height / iStudies) - iBetween
            GetHighLow(stDrawInds.Data, sngLowY, sngHighY)
            sngWR = sngStudyH / (sngHighY - sngLowY)
            ReDim pen(stDrawInds.Lines - 1)
            For j = 0 To pen.Length - 1
                pen(j) = New Pen(stDrawInds.LineProp(j).UpClr)
                pen(j).DashStyle = stDrawInds.LineProp(j).Style
                pen(j).Width = stDrawInds.LineProp(j).Wt
            Next
            sngYPos = (iTop - 1) * (sngStudyH + iBetween)
            If iTop > 1 Then
                Dim penD As New Pen(m_ChartColor.AxisLine)
                m_grStudies.DrawLine(penD, m_Padding.Left, sngYPos, m_ChArea.Width + m_Padding.Left, sngYPos)
                penD.DashStyle = Drawing2D.DashStyle.Dot
                m_grStudies.DrawLine(penD, m_ChArea.Width + m_Padding.Left, sngYPos, picStudies.Width, sngYPos)
                penD.Dispose()
            End If
            sngYPos = sngYPos + iBetween

            For j = 0 To stDrawInds.Lines - 1
                sngYPosK(j) = ((stDrawInds.Data(iInitValue, j) - sngLowY) * sngWR) + sngYPos
            Next

            For i = iInitValue + 1 To m_i2PlotEnd
                sngNextX = sngXPos + m_Data2Plot.XAxisGap
                For j = 0 To stDrawInds.Lines - 1
                    sngYPosD(j) = ((stDrawInds.Data(i, j) - sngLowY) * sngWR) + sngYPos
                    ' Colour is chosen from pixel rows, not values. A smaller Y takes DnClr, and
                    ' an unchanged Y takes UpClr, the reverse of PlotStudy's tie rule.
                    If sngYPosD(j) < sngYPosK(j) Then
                        pen(j).Color = stDrawInds.LineProp(j).DnClr
                    Else
                        pen(j).Color = stDrawInds.LineProp(j).UpClr
                    End If
                    m_grStudies.DrawLine(pen(j), sngXPos, sngYPosK(j), sngNextX, sngYPosD(j))   'Plot K
                    sngYPosK(j) = sngYPosD(j)
                Next

                sngXPos = sngNextX
            Next i
            For j = 0 To pen.Length - 1 : pen(j).Dispose() : Next
            PlotStudyAxis(m_grStudies, sngYPos - iBetween, sngStudyH + iBetween, sTxt, Color.Honeydew)

            PlotGuideLines(m_grStudies, sngLowY, sngHighY, sngWR, iTop, sngStudyH, sngYPos, sGuideline)

            picStudies.Image = m_bmpStudies
            sptStudies.Panel2Collapsed = False
            picStudies.Visible = True

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Frames a study pane with vertical axis lines and writes its label. The label is drawn in 7
    ''' pt Arial in the study's colour at the top-left of the plot area.
    ''' </summary>
    Private Sub PlotStudyAxis(ByRef GR As Graphics, ByVal sngTop As Single, ByVal sngStudyHeight As Single, ByVal sTxt As String, ByVal clrStudy As Color)
        Dim pen As Pen, r As Rectangle, sngXPos As Single, dFont As Font, sl As SolidBrush

        Try
            pen = New Pen(m_ChartColor.AxisLine)
            If RightAxis.Visible = True Then
                ' The right boundary is taken from picChart's display width minus the right axis
                ' width, the same X that PlotZigZag clips to. That keeps pane frames in line with
                ' the price chart's right axis.
                r = picChart.DisplayRectangle
                sngXPos = r.Width - RightAxis.Width
                GR.DrawLine(pen, sngXPos, sngTop, sngXPos, sngTop + sngStudyHeight)
            End If

            If LeftAxis.Visible = True Then
                GR.DrawLine(pen, LeftAxis.Width, sngTop, LeftAxis.Width, sngTop + sngStudyHeight)
            End If
            dFont = New Font("Arial", 7, FontStyle.Regular)
            sl = New SolidBrush(clrStudy)

            sngXPos = m_Padding.Left
            If LeftAxis.Visible = True Then sngXPos = sngXPos + LeftAxis.Width
            ' The label's X repeats the plot-area left edge used by the plotting routines, so the
            ' text starts above the first drawn bar position.
            GR.DrawString(sTxt, dFont, sl, sngXPos, sngTop)
            pen.Dispose() : dFont.Dispose() : sl.Dispose()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
