' Handles mouse, splitter, toolbar and context-menu events for the chart window and turns them
' into changes of form state followed by a redraw through DrawChart. Toolbar items come in linked
' groups: a ToolStripButton shows the most recently chosen item of a drop-down, the two reach each
' other through their Tag properties, and a menu item is matched to the button by equal
' ToolTipText. m_SelToolBtn holds the active tool across these handlers. Drawing a new object and
' showing the crosshair work by attaching and detaching MouseMove and MouseUp handlers on the
' picture boxes at run time. Objects added to m_DrawObjs, m_VolDrawObjs and m_StudiesDrawObjs are
' drawn when those boxes are invalidated.
Imports ClassLibrary.mdlCommon
Imports CollectionMgmt
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports TechStudies.mdlStruct

Imports DrawingObjects.deDrawingObject
Imports DrawingObjects.modDrawingObjects

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

#Region "Chart Events"
    ''' <summary>
    ''' A double-click on the splitter goes through the volume button's click handler, so it toggles
    ''' the volume pane and redraws through the CheckedChanged handler.
    ''' </summary>
    Private Sub sptChart_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles sptChart.DoubleClick
        Try
            tsbVol_Click(sender, e)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub sptChart_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles sptChart.SplitterMoved
        Try
            ' The redraw happens only when a SplitterMoving event set the flag first, so a
            ' SplitterMoved with no drag before it does nothing. The flag is cleared before
            ' DrawChart so each drag redraws once.
            If Me.Created() And m_bDataDownloaded Then
                If m_bSptChtMvd Then
                    m_bSptChtMvd = False
                    DrawChart(False, True)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub sptChart_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles sptChart.SplitterMoving
        ' Sets the flag that sptChart_SplitterMoved checks before it redraws.
        m_bSptChtMvd = True
    End Sub

    Private Sub sptStudies_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles sptStudies.SplitterMoved
        Try
            ' Follows the same flag handshake as sptChart, using m_bSptVolMvd, which
            ' sptVolStudies_SplitterMoving sets.
            If Me.Created() And m_bDataDownloaded Then
                If m_bSptVolMvd Then
                    m_bSptVolMvd = False
                    DrawChart(False, True)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub sptVolStudies_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles sptStudies.SplitterMoving
        m_bSptVolMvd = True
    End Sub

    ''' <summary>
    ''' Attached to picChart only while a new drawing object is being dragged. Each move updates the
    ''' object's moving point and makes it m_topObject, so the repaint shows it above the other
    ''' objects.
    ''' </summary>
    Private Sub NewObject_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            m_newObject.NewPoint(CType(e.Location, Drawing.PointF), m_bShiftPressed)
            Dim pbox As PictureBox = CType(sender, PictureBox)
            m_topObject = m_newObject
            pbox.Invalidate()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ends a drawing drag. It fixes the object's element range and price ends, optionally extends
    ''' it, and detaches both temporary handlers so later mouse moves no longer change it.
    ''' </summary>
    Private Sub NewObject_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            With m_newObject
                Dim vPointF As PointF = CType(e.Location(), PointF)
                If Not m_SelToolBtn.Equals(tsbCrosshair) Then
                    ' A horizontal line ignores the mouse X and spans the whole plotted range from
                    ' m_i2PlotStart to m_i2PlotEnd.
                    If m_SelToolBtn.Equals(tsmHorizLine) Then
                        .StartElem = m_i2PlotStart
                        .EndElem = m_i2PlotEnd
                    Else
                        vPointF = Snap2DataPtAtPosn(vPointF)
                        ' Snap2AtEnd is true only when snapping changed the Y position, that is,
                        ' when the end point landed on a data value.
                        .Snap2AtEnd = Not (vPointF.Y = e.Y)
                        Dim CurPointF = GetDataPointAtPos(vPointF.X)
                        ' Keeps StartElem <= EndElem. When the drag went left, EndElem takes the
                        ' old start before StartElem is overwritten. For example, a start of 40
                        ' and a release at 25 give 25..40.
                        If CurPointF >= .StartElem Then
                            .EndElem = CurPointF
                        Else
                            .EndElem = .StartElem
                            .StartElem = CurPointF
                        End If
                    End If
                End If
                ' With no time interval, plotted elements are raw data points. Otherwise each
                ' plotted tick covers a range of data points, so the start takes the first point
                ' of its tick and the end takes the last point of its tick.
                If m_iTimeInterval = 0 Then
                    .StDataPt = .StartElem
                    .EnDataPt = .EndElem
                Else
                    .StDataPt = m_Ticks2Plot(.StartElem).StartDataPt
                    .EnDataPt = m_Ticks2Plot(.EndElem).EndDataPt
                End If
                .NewPoint(vPointF, m_bShiftPressed)
                ' The prices are read from Y1 and Y2 after ReorganizeXY, so they match the final
                ' order of the points.
                .ReorganizeXY(False)
                .Price1 = GetPriceAtPos(m_newObject.Y1)
                .Price2 = GetPriceAtPos(m_newObject.Y2)
            End With

            Dim p As PictureBox = CType(sender, PictureBox)
            m_bShiftPressed = False

            ' Ctrl held during the drag extends the object to the edges of the picture box, and
            ' the flag is then reset for the next object.
            If m_bCtrlPressed Then
                m_newObject.NewPointExtended(p.ClientRectangle)
                m_newObject.Extended = True
                m_bCtrlPressed = False
            End If
            RemoveHandler picChart.MouseMove, AddressOf NewObject_MouseMove
            RemoveHandler picChart.MouseUp, AddressOf NewObject_MouseUp
            m_bDrawing = False
            ' A drag that produced an empty object is dropped from m_DrawObjs rather than kept as
            ' an invisible item.
            If m_newObject.IsEmpty() Then m_DrawObjs.Remove(m_newObject)
            m_newObject = Nothing
            p.Invalidate()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared MouseMove handler for picChart, picVol and picStudies while the crosshair is on. It
    ''' converts the mouse position into a date and value label and moves all three crosshairs
    ''' together.
    ''' </summary>
    Private Sub CrossHair_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            If m_bShowCrossHair Then
                Dim PointF As System.Drawing.PointF = CType(e.Location, Drawing.PointF)
                Dim iPt As Integer = GetDataPointAtPos(e.X)
                ' Intraday ticks show the time, and earlier ticks show the date as the status strip does.
                Dim dtsel = m_Ticks2Plot(iPt).dt.ToString(If(m_Ticks2Plot(iPt).StartDataPt >= m_iIDDataPt, "HH:mm:ss", "ddMMMyy"))
                ' fs is pixels per price unit and is negative, because DrawHigh sits at the top.
                ' For example, a height of 400 with high 110 and low 100 gives fs = -40, and a Y
                ' of 100 below the top padding reads 100 / -40 + 110 = 107.50.
                Dim fs = m_ChArea.Height / (m_ChartInfo.DrawLow - m_ChartInfo.DrawHigh)
                Dim ysel As String
                If Not m_bLogScale Then
                    ysel = ((e.Y - m_Padding.Top) / fs + m_ChartInfo.DrawHigh).ToString("#.00")
                Else
                    ' In log scale the same mapping is done on natural logs and then undone with
                    ' Exp, so equal pixel steps are equal price ratios.
                    fs = CSng(m_ChArea.Height / (Math.Log(m_ChartInfo.DrawLow) - Math.Log(m_ChartInfo.DrawHigh)))
                    ysel = (Math.Exp((e.Y - m_Padding.Top) / fs + Math.Log(m_ChartInfo.DrawHigh))).ToString("#.00")
                End If

                m_ChartCH.XAxisValue = dtsel
                m_ChartCH.YAxisValue = ysel

                m_VolCH.XAxisValue = dtsel
                ' Volume is read upward from the bottom pixel row using PropVol as pixels per unit
                ' of volume. For example, with a height of 101, Y 50 and PropVol 0.5, the label is
                ' (100 - 50) / 0.5 = 100.
                m_VolCH.YAxisValue = ((picVol.ClientRectangle.Height - 1 - PointF.Y) / m_Data2Plot.PropVol).ToString("#0")

                m_StudiesCH.XAxisValue = dtsel

                ' The box under the mouse gets the full point. The other two get only X with Y =
                ' -1, so they show just a vertical line at the same time position.
                If sender.Equals(picChart) Then
                    m_ChartCH.NewPoint(PointF, m_bShiftPressed)
                    m_VolCH.NewPoint(New Point(CInt(PointF.X), -1), m_bShiftPressed)
                    m_StudiesCH.NewPoint(New Point(CInt(PointF.X), -1), m_bShiftPressed)

                ElseIf sender.Equals(picVol) Then
                    m_ChartCH.NewPoint(New Point(CInt(PointF.X), -1), m_bShiftPressed)
                    m_VolCH.NewPoint(PointF, m_bShiftPressed)
                    m_StudiesCH.NewPoint(New Point(CInt(PointF.X), -1), m_bShiftPressed)
                ElseIf sender.Equals(picStudies) Then
                    m_ChartCH.NewPoint(New Point(CInt(PointF.X), -1), m_bShiftPressed)
                    m_VolCH.NewPoint(New Point(CInt(PointF.X), -1), m_bShiftPressed)
                    m_StudiesCH.NewPoint(PointF, m_bShiftPressed)
                End If

                picChart.Invalidate()
                picVol.Invalidate()
                picStudies.Invalidate()
                picStatus.Invalidate()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Tool Strip Button Events"
    ''' <summary>
    ''' Fires for drop-down items of chart type, drawing tools and periods. When an item becomes
    ''' checked, the companion button stored in its owner's Tag takes the item's image and tooltip,
    ''' which later lets a button click find this item again by tooltip. Unchecking does nothing
    ''' here.
    ''' </summary>
    Private Sub tsm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                   tsmLineChart.CheckedChanged, tsmBarChart.CheckedChanged, tsmCandleChart.CheckedChanged, _
                   tsmTrendLine.CheckedChanged, tsmVertLine.CheckedChanged, tsmHorizLine.CheckedChanged, _
                   tsmRect.CheckedChanged, tsmCircle.CheckedChanged, tsmFibRet.CheckedChanged, _
                   tsmFibFan.CheckedChanged, tsmFibArc.CheckedChanged, tsm0Min.CheckedChanged, tsm1Min.CheckedChanged, tsm2Min.CheckedChanged, tsm3Min.CheckedChanged, _
                   tsm5Min.CheckedChanged, tsm10Min.CheckedChanged, tsm15Min.CheckedChanged, tsm30Min.CheckedChanged, _
                   tsm1Hour.CheckedChanged, tsm4Hour.CheckedChanged, tsmDaily.CheckedChanged, tsmWeekly.CheckedChanged, tsmMonthly.CheckedChanged
        Try
            Dim tsm = CType(sender, ToolStripMenuItem)
            If tsm.Checked Then
                With CType(tsm.OwnerItem.Tag, ToolStripButton)
                    .Image = tsm.Image
                    .ToolTipText = tsm.ToolTipText
                    .Checked = True
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Selects the active drawing tool and keeps exactly one tool checked. It also creates or
    ''' removes the three crosshairs when the crosshair button is clicked.
    ''' </summary>
    Private Sub tsb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                          tsbPointer.Click, tsbCrosshair.Click, tsbLines.Click, tsdbLines.Click, tsmTrendLine.Click, tsmVertLine.Click, tsmHorizLine.Click, _
                          tsbShapes.Click, tsdbShapes.Click, tsmRect.Click, tsmCircle.Click, tsbFib.Click, tsdbFib.Click, tsmFibRet.Click, tsmFibFan.Click, tsmFibArc.Click
        Try
            ' Clicking the current tool skips the deselect and reselect steps. The menu-item and
            ' crosshair steps below still run.
            If Not m_SelToolBtn.Equals(sender) Then
                If TypeOf m_SelToolBtn Is ToolStripButton Then
                    CType(m_SelToolBtn, ToolStripButton).Checked = False
                ElseIf TypeOf m_SelToolBtn Is ToolStripMenuItem Then
                    CType(m_SelToolBtn, ToolStripMenuItem).Checked = False
                    ' A menu item also unchecks the companion button that stood in for it.
                    CType(CType(m_SelToolBtn, ToolStripMenuItem).OwnerItem.Tag, ToolStripButton).Checked = False
                End If
                ' The drop-down arrow's Tag is the companion button. The active tool becomes the
                ' drop-down item whose tooltip equals that button's tooltip, which is its last
                ' used item.
                If TypeOf sender Is ToolStripDropDownButton Then
                    With CType(sender, ToolStripDropDownButton)
                        Dim tsb = CType(.Tag, ToolStripButton)
                        tsb.Checked = True
                        For Each tsm As ToolStripMenuItem In .DropDownItems
                            If tsm.ToolTipText = tsb.ToolTipText Then
                                m_SelToolBtn = tsm
                                tsm.Checked = True
                                Exit For
                            End If
                        Next
                    End With
                ElseIf TypeOf sender Is ToolStripButton Then
                    With CType(sender, ToolStripButton)
                        .Checked = True
                        ' Buttons listed in m_ShadowBtns stand for a drop-down, and their Tag is
                        ' that drop-down. Such a click selects the drop-down item with the same
                        ' tooltip, so tooltips must be unique within each drop-down for the match
                        ' to work.
                        If Array.IndexOf(m_ShadowBtns, CType(sender, ToolStripButton)) = -1 Then
                            m_SelToolBtn = CType(sender, ToolStripButton)
                        Else
                            With CType(.Tag, ToolStripDropDownButton)
                                For Each tsm As ToolStripMenuItem In .DropDownItems
                                    If tsm.ToolTipText = CType(sender, ToolStripButton).ToolTipText Then
                                        m_SelToolBtn = tsm
                                        tsm.Checked = True
                                        Exit For
                                    End If
                                Next
                            End With
                        End If
                    End With
                Else
                    m_SelToolBtn = CType(sender, ToolStripItem)
                End If
            End If
            ' A chosen menu item becomes the face of its companion button, the same as in
            ' tsm_CheckedChanged.
            If TypeOf sender Is ToolStripMenuItem Then
                With CType(sender, ToolStripMenuItem)
                    Dim tsb = CType(.OwnerItem.Tag, ToolStripButton)
                    .Checked = True
                    tsb.Image = .Image
                    tsb.ToolTipText = .ToolTipText
                    tsb.Checked = True
                End With
            End If
            If sender.Equals(tsbCrosshair) Then
                ' The first crosshair click creates one crosshair per picture box, each registered
                ' in that box's drawing list and wired to CrossHair_MouseMove. The volume and
                ' studies crosshairs use zero high and low, and all three take picChart's display
                ' rectangle.
                If m_ChartCH Is Nothing Then
                    Dim rect = picChart.DisplayRectangle
                    m_ChartCH = New DrawingObjects.clsCrosshair(rect, Color.LightGoldenrodYellow, Color.DarkBlue, 1, 0, 0)
                    m_ChartCH.HighestHigh = m_ChartInfo.DrawHigh
                    m_ChartCH.LowestLow = m_ChartInfo.DrawLow
                    m_DrawObjs.Add(m_ChartCH)
                    AddHandler picChart.MouseMove, AddressOf CrossHair_MouseMove
                    picChart.Invalidate()

                    m_VolCH = New DrawingObjects.clsCrosshair(rect, Color.LightGoldenrodYellow, Color.DarkBlue, 1, 0, -1)
                    m_VolCH.HighestHigh = 0
                    m_VolCH.LowestLow = 0
                    m_VolDrawObjs.Add(m_VolCH)
                    AddHandler picVol.MouseMove, AddressOf CrossHair_MouseMove
                    picVol.Invalidate()

                    m_StudiesCH = New DrawingObjects.clsCrosshair(rect, Color.LightGoldenrodYellow, Color.DarkBlue, 1, 0, -1)
                    m_StudiesCH.HighestHigh = 0
                    m_StudiesCH.LowestLow = 0
                    m_StudiesDrawObjs.Add(m_StudiesCH)
                    AddHandler picStudies.MouseMove, AddressOf CrossHair_MouseMove
                    picStudies.Invalidate()

                    m_bShowCrossHair = True
                Else
                    ' Once the crosshairs exist, the button's checked state decides whether they
                    ' stay. Turning them off detaches the handlers, removes the objects from the
                    ' three lists and sets the fields to Nothing, so the next click builds them
                    ' fresh.
                    m_bShowCrossHair = tsbCrosshair.Checked
                    If Not m_bShowCrossHair Then
                        RemoveHandler picChart.MouseMove, AddressOf CrossHair_MouseMove
                        RemoveHandler picVol.MouseMove, AddressOf CrossHair_MouseMove
                        RemoveHandler picStudies.MouseMove, AddressOf CrossHair_MouseMove
                        m_DrawObjs.Remove(m_ChartCH)
                        m_VolDrawObjs.Remove(m_VolCH)
                        m_StudiesDrawObjs.Remove(m_StudiesCH)
                        m_ChartCH = Nothing
                        m_VolCH = Nothing
                        m_StudiesCH = Nothing
                        picChart.Invalidate()
                        picVol.Invalidate()
                        picStudies.Invalidate()
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tsbChartGrid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbChartGrid.CheckedChanged
        Try
            m_bShowGridLines = tsbChartGrid.Checked
            DrawChart(True, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The click only flips Checked. The redraw happens in tsbChartGrid_CheckedChanged, which sets
    ''' m_bShowGridLines first.
    ''' </summary>
    Private Sub tsbChartGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbChartGrid.Click
        Try
            tsbChartGrid.Checked = Not tsbChartGrid.Checked
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A checked button means the global data window is open, so a click closes it. Otherwise the
    ''' click opens it.
    ''' </summary>
    Private Sub tsbDataWnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDataWnd.Click
        Try
            If tsbDataWnd.Checked Then
                g_ofrmDataWnd.Close()
            Else
                OpenDataWnd()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tsbVol_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbVol.CheckedChanged
        Try
            ' The volume pane is shown only when volume is not drawn inside the price chart and
            ' the button is checked. The redraw is skipped when there are no ticks yet.
            sptChart.Panel2Collapsed = Not (Not m_bVolInPriceChart AndAlso tsbVol.Checked)
            If m_Ticks.Length > 0 Then DrawChart(False, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Flips Checked so that tsbVol_CheckedChanged does the layout and redraw work. The splitter
    ''' double-click uses this path too.
    ''' </summary>
    Private Sub tsbVol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbVol.Click
        Try
            tsbVol.Checked = Not tsbVol.Checked
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tsmChartType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbChart.Click, tsmLineChart.Click, tsmBarChart.Click, tsmCandleChart.Click, tsmJapCndlChart.Click
        Try
            Dim chartType As eChartType
            ' The companion button is turned into the drop-down item with the same tooltip, so the
            ' checks below can compare against menu items only.
            If sender Is tsbChart Then
                With CType(tsbChart.Tag, ToolStripDropDownButton)
                    For Each tsm As ToolStripMenuItem In .DropDownItems
                        If tsm.ToolTipText = tsbChart.ToolTipText Then
                            sender = tsm
                            Exit For
                        End If
                    Next
                End With
            End If
            If sender Is tsmLineChart Then
                chartType = eChartType.LineChart
            ElseIf sender Is tsmBarChart Then
                chartType = eChartType.BarChart
            ElseIf sender Is tsmCandleChart Then
                chartType = eChartType.CandleSticks
                m_bDispJapCandleSticks = False
            ElseIf sender Is tsmJapCndlChart Then
                chartType = eChartType.JapCandleSticks
                m_bDispJapCandleSticks = True
            End If

            ' DrawChart runs only when SetChartType reports that the type was applied.
            If SetChartType(chartType) Then DrawChart(True, True)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tsmPeriods_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsm0Min.Click, _
        tsm1Min.Click, tsm2Min.Click, tsm3Min.Click, _
        tsm5Min.Click, tsm10Min.Click, tsm15Min.Click, tsm30Min.Click, tsm1Hour.Click, tsm4Hour.Click, tsmDaily.Click, tsmWeekly.Click, tsmMonthly.Click, tsbPeriods.Click
        Try
            ' Resolves the periods companion button to its drop-down item by tooltip, as in
            ' tsmChartType_Click.
            If sender Is tsbPeriods Then
                With CType(tsbPeriods.Tag, ToolStripDropDownButton)
                    For Each tsm As ToolStripMenuItem In .DropDownItems
                        If tsm.ToolTipText = tsbPeriods.ToolTipText Then
                            sender = tsm
                            Exit For
                        End If
                    Next
                End With
            End If

            ' Interval values in minutes, matched by position to the items in m_aPerTsms. For
            ' example, the item at index 4 sets TimeInterval to 5.
            Dim Intervals() = {0, 1, 2, 3, 5, 10, 15, 30, 60, 240, 1440, 7 * 24 * 60, 300000}

            Dim nInterval As Integer, nIndex As Integer = Array.IndexOf(m_aPerTsms, sender)
            ' A sender not found in m_aPerTsms is ignored. A match checks the item, sets
            ' TimeInterval and redraws.
            If nIndex <> -1 Then
                nInterval = Intervals(nIndex)
                CType(sender, ToolStripMenuItem).Checked = True
                TimeInterval = nInterval
                DrawChart(True, True)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Runs when the indicator dialog asks to draw. Only an OK result adds the indicator, updates
    ''' m_objChStgs, recomputes the pane heights and redraws.
    ''' </summary>
    Private Sub m_ofrmIndNew_DrawInd() Handles m_ofrmIndNew.DrawInd
        Try
            With m_ofrmIndNew
                If .dlgRes = DialogResult.OK Then
                    Dim tIndDet = .IndDet
                    With tIndDet
                        If .DrawInds.HasData Then
                            ' DnLps has one entry per column of the indicator data (upper bound of
                            ' dimension 1 plus one).
                            Dim DnLps(.DrawInds.Data.GetUpperBound(1)) As LineProp
                            ' When the indicator yields three lines but only two line styles were
                            ' set, the outer lines keep those styles. The middle line copies the
                            ' first style with up and down colours averaged from the outer two.
                            If DnLps.Length = 3 And .DrawInds.LineProp.Length = 2 Then
                                DnLps(0) = .DrawInds.LineProp(0)
                                DnLps(2) = .DrawInds.LineProp(1)
                                Dim MidLp As LineProp = .DrawInds.LineProp(0)
                                With MidLp
                                    ' Channels are widened with CInt before adding so two Byte
                                    ' values can sum past 255, and integer division keeps the
                                    ' result in 0..255. For example, R values of 200 and 100 give
                                    ' 150.
                                    .DnClr = Color.FromArgb((CInt(DnLps(0).DnClr.R) + DnLps(2).DnClr.R) \ 2, (CInt(DnLps(0).DnClr.G) + DnLps(2).DnClr.G) \ 2, (CInt(DnLps(0).DnClr.B) + DnLps(2).DnClr.B) \ 2)
                                    .UpClr = Color.FromArgb((CInt(DnLps(0).UpClr.R) + DnLps(2).UpClr.R) \ 2, (CInt(DnLps(0).UpClr.G) + DnLps(2).UpClr.G) \ 2, (CInt(DnLps(0).UpClr.B) + DnLps(2).UpClr.B) \ 2)
                                End With
                                DnLps(1) = MidLp
                                .DrawInds.LineProp = DnLps
                            End If
                        End If
                        ' The indicator is keyed by the table's current count.
                        m_htInds.Add(m_htInds.Count, tIndDet)
                    End With
                    m_objChStgs.LineProp = .LPs
                    m_objChStgs.Params = .Params

                    ' Heights are recomputed before DrawChart so the redraw uses the layout with
                    ' the new indicator.
                    ReWorkHeight()
                    DrawChart(False, True)
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region " Context Menu Events "

    Private Sub cmsOpt_ChgScrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ChgScrip.Click
        Try
            RaiseEvent ChangeScrip(Me)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_DispProp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_DispProp.Click
        Try
            ' One properties form is reused until it is disposed. It is placed at the chart's
            ' right edge, but no further right than 2 pixels inside the primary screen's working
            ' area. For example, a chart at Left 100 and Width 500 on a 1280-wide area with a
            ' 400-wide form gives min(600, 878) = 600.
            If m_oFrmChartProp Is Nothing OrElse m_oFrmChartProp.IsDisposed Then m_oFrmChartProp = New frmChartProperties(m_sUserID)
            With m_oFrmChartProp
                .Owner = Me
                .MdiParent = MdiParent
                .Left = Math.Min(Me.Left + Me.Width, Screen.PrimaryScreen.WorkingArea.Width - .Width - 2)
                .Top = Me.Top
                .ChartColor = m_ChartColor
                ' Removing before adding keeps a reused form from holding two subscriptions, which
                ' would call each handler twice per event.
                RemoveHandler .ApplyColor, AddressOf ApplyDispColor
                AddHandler .ApplyColor, AddressOf ApplyDispColor
                RemoveHandler .FormClosed, AddressOf OnPropFormClosed
                AddHandler .FormClosed, AddressOf OnPropFormClosed
                .Show()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Colour callback from the properties form. It stores the colours and redraws at once.
    ''' </summary>
    Private Sub ApplyDispColor(ByVal ChartColor As stColor)
        Try
            m_ChartColor = ChartColor
            DrawChart(False, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnPropFormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Try
            ' On OK the form's final colours are taken. Either way the chart is redrawn with
            ' m_ChartColor.
            If m_oFrmChartProp.DialogResult = Windows.Forms.DialogResult.OK Then
                m_ChartColor = m_oFrmChartProp.ChartColor
            End If
            ApplyDispColor(m_ChartColor)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_LogScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_LogScale.Click
        Try
            ' After the toggle, the menu text names the scale that the next click will switch to.
            m_bLogScale = Not m_bLogScale
            If m_bLogScale Then
                cmsOpt_LogScale.Text = "&Linear Scale"
            Else
                cmsOpt_LogScale.Text = "&Log Scale"
            End If
            DrawChart(False, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class
