' Handles mouse, keyboard, paint and resize events for the chart's picture boxes: placing new
' drawing objects, selecting, moving and resizing existing ones, drag-to-zoom, and showing data
' readouts and tooltips as the pointer moves. A press on picChart picks the mode by setting shared
' flags (m_bDrawing, m_bSizing, m_bDragging, m_bStartZoom) and the fields m_newObject, m_selObject
' and m_topObject. Mouse-move reads those flags to highlight or move objects and to track the zoom
' marker. Mouse-up snaps the result to data points, stores element indices and prices, and for a
' zoom recomputes the plotted range and redraws. A press can only pick up an object for dragging
' if an earlier mouse-move has set m_topObject.
#Region "Imports"
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid


Imports DrawingObjects
Imports ClassLibrary
Imports CollectionMgmt
Imports NCBtns
Imports FormSettings
Imports GridSettings
Imports TechStudies
Imports xtb
#End Region

#Region "Structures"
Imports GalneVex
#End Region

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

    '********************* Mouse Events Below *************************************

#Region "MouseEvents"

#Region "picChart_MouseEvents"

    ''' <summary>
    ''' A right press chooses a context menu or cancels an object being placed. Any other press
    ''' records the location, then starts a new drawing object, starts sizing or dragging, or clears
    ''' the selection, and may also start a Ctrl-zoom.
    ''' </summary>
    Private Sub picchart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picChart.MouseDown
        Try
            Dim oObjectatMouseLoc As clsDrawObject
            Dim ptData As PointF
            Dim rct As Rectangle

            If m_bShowCrossHair Then m_bShowCrossHair = False

            If e.Button = Windows.Forms.MouseButtons.Right Then
                If m_newObject Is Nothing Then
                    ' Assigning ContextMenuStrip on the press decides which menu this right-click
                    ' opens: the drawing-object menu when an object lies under the pointer (that
                    ' object also becomes selected), otherwise the general options menu.
                    oObjectatMouseLoc = GetObjectAtMouse(e.X, e.Y)
                    If oObjectatMouseLoc IsNot Nothing Then
                        m_selObject = oObjectatMouseLoc
                        picChart.ContextMenuStrip = cmsDrawObj
                    Else
                        picChart.ContextMenuStrip = cmsOpt
                    End If
                Else
                    ' A right-click while an object is still being placed cancels it. The object
                    ' is taken out of m_DrawObjs and dropped, and the box is repainted without it.
                    m_DrawObjs.Remove(m_newObject)
                    m_newObject = Nothing
                    picChart.Invalidate()
                End If
            Else
                ' m_MouseLoc keeps the raw pointer. ptData is the point snapped by
                ' Snap2DataPtAtPosn, and comparing ptData.Y with e.Y later records whether the
                ' press was snapped vertically.
                m_MouseLoc = e.Location
                ptData = Snap2DataPtAtPosn(e.Location)

                'Draw
                If (m_selObject Is Nothing OrElse Not m_selObject.IsAtGrabHandle(e.X, e.Y)) AndAlso m_SelToolBtn IsNot Nothing Then
                    ' New objects are bounded by the chart area, offset by the top-left padding.
                    ' The vertical line replaces this with the whole display rectangle.
                    Dim ptDrawingarea As New Point(m_Padding.Left, m_Padding.Top)
                    rct = New Rectangle(ptDrawingarea, GetChartArea())

                    ' The pointer falls through to the last branch, which sizes, moves or selects.
                    If m_SelToolBtn.Equals(tsmTrendLine) Then         'Trendline
                        ' The trendline starts as a zero-length line at the snapped point. Both
                        ' ends stay equal until the added NewObject_MouseMove handler stretches
                        ' it.
                        m_newObject = New clsLine(rct, Color.Red, Color.Red, 1, ptData.X, ptData.Y, ptData.X, ptData.Y)

                        ' The AddHandler calls below attach NewObject_MouseMove and
                        ' NewObject_MouseUp in addition to picChart_MouseMove and
                        ' picChart_MouseUp, which are wired through Handles, so both sets run
                        ' while this object is being placed.
                        m_bDrawing = True
                        ' StartElem is the data index under the snapped X, and Price1 is the price
                        ' at the snapped Y. Together they tie the object to data rather than to
                        ' pixels.
                        m_newObject.StartElem = GetDataPointAtPos(ptData.X)
                        m_newObject.Price1 = GetPriceAtPos(ptData.Y)
                        ' Snap2AtStart is True only when snapping changed Y. For example, a press
                        ' at Y=140 that snaps to 132 gives True, while a press whose Y is
                        ' unchanged gives False.
                        m_newObject.Snap2AtStart = ptData.Y <> e.Y

                        ' The object joins m_DrawObjs at once, so the Invalidate that follows
                        ' makes picChart_Paint draw it straight away.
                        m_DrawObjs.Add(m_newObject)

                        AddHandler picChart.MouseMove, AddressOf NewObject_MouseMove
                        AddHandler picChart.MouseUp, AddressOf NewObject_MouseUp
                        picChart.Invalidate()
                    ElseIf m_SelToolBtn.Equals(tsmVertLine) Then          'VerticalLine
                        ' The vertical line spans the full display rectangle and is placed at the
                        ' raw e.X, not the snapped X.
                        rct = picChart.DisplayRectangle
                        m_newObject = New clsVertLine(rct, Color.AliceBlue, Color.DarkBlue, 1, e.X)

                        m_bDrawing = True
                        m_newObject.StartElem = GetDataPointAtPos(ptData.X)
                        m_newObject.Price1 = GetPriceAtPos(ptData.Y)
                        m_newObject.Snap2AtStart = ptData.Y <> e.Y

                        m_DrawObjs.Add(m_newObject)

                        AddHandler picChart.MouseMove, AddressOf NewObject_MouseMove
                        AddHandler picChart.MouseUp, AddressOf NewObject_MouseUp
                        picChart.Invalidate()
                    ElseIf m_SelToolBtn.Equals(tsmHorizLine) Then          'HorizontalLine
                        ' The horizontal line sits at the raw e.Y. It receives the chart's
                        ' DrawHigh, DrawLow and top padding alongside its price anchor.
                        m_newObject = New clsHorizLine(rct, Color.AliceBlue, Color.DarkBlue, 1, e.Y)

                        m_bDrawing = True
                        m_newObject.HighestHigh = m_ChartInfo.DrawHigh
                        m_newObject.LowestLow = m_ChartInfo.DrawLow
                        m_newObject.PaddingTop = m_Padding.Top
                        m_newObject.StartElem = GetDataPointAtPos(ptData.X)
                        m_newObject.Price1 = GetPriceAtPos(ptData.Y)
                        m_newObject.Snap2AtStart = ptData.Y <> e.Y

                        m_DrawObjs.Add(m_newObject)

                        AddHandler picChart.MouseMove, AddressOf NewObject_MouseMove
                        AddHandler picChart.MouseUp, AddressOf NewObject_MouseUp
                        picChart.Invalidate()
                    ElseIf m_SelToolBtn.Equals(tsmRect) Then          'Rectangle
                        ' Rectangles and ellipses start as zero-size shapes at the raw pointer.
                        ' StartElem and Price1 are still taken from the snapped point.
                        m_newObject = New clsRectangle(rct, Color.Orange, Color.LightYellow, 1, e.X, e.Y, e.X, e.Y)

                        m_bDrawing = True
                        m_newObject.StartElem = GetDataPointAtPos(ptData.X)
                        m_newObject.Price1 = GetPriceAtPos(ptData.Y)
                        m_newObject.Snap2AtStart = ptData.Y <> e.Y

                        m_DrawObjs.Add(m_newObject)

                        AddHandler picChart.MouseMove, AddressOf NewObject_MouseMove
                        AddHandler picChart.MouseUp, AddressOf NewObject_MouseUp
                        picChart.Invalidate()
                    ElseIf m_SelToolBtn.Equals(tsmCircle) Then       'Ellipse
                        m_newObject = New clsEllipse(rct, Color.AliceBlue, Color.DarkBlue, 1, e.X, e.Y, e.X, e.Y)

                        m_bDrawing = True
                        m_newObject.StartElem = GetDataPointAtPos(ptData.X)
                        m_newObject.Price1 = GetPriceAtPos(ptData.Y)
                        m_newObject.Snap2AtStart = ptData.Y <> e.Y

                        m_DrawObjs.Add(m_newObject)

                        AddHandler picChart.MouseMove, AddressOf NewObject_MouseMove
                        AddHandler picChart.MouseUp, AddressOf NewObject_MouseUp
                        picChart.Invalidate()
                    ElseIf m_SelToolBtn.Equals(tsmFibRet) Then       'Fibonacci Retracements
                        ' Fibonacci retracements also record StDataPt, read from m_Ticks2Plot at
                        ' StartElem, together with the chart's price range and top padding.
                        ' StartElem must therefore be a valid index into m_Ticks2Plot.
                        m_newObject = New clsFibonacciLines(rct, Color.LightGoldenrodYellow, Color.DarkBlue, 1, ptData.X, ptData.Y, ptData.X, ptData.Y)

                        m_bDrawing = True
                        m_newObject.StartElem = GetDataPointAtPos(e.X)
                        m_newObject.Price1 = GetPriceAtPos(ptData.Y)
                        m_newObject.StDataPt = m_Ticks2Plot(m_newObject.StartElem).StartDataPt
                        m_newObject.HighestHigh = m_ChartInfo.DrawHigh
                        m_newObject.LowestLow = m_ChartInfo.DrawLow
                        m_newObject.PaddingTop = m_Padding.Top
                        m_newObject.Snap2AtStart = ptData.Y <> e.Y

                        m_DrawObjs.Add(m_newObject)

                        AddHandler picChart.MouseMove, AddressOf NewObject_MouseMove
                        AddHandler picChart.MouseUp, AddressOf NewObject_MouseUp
                        picChart.Invalidate()
                    ElseIf m_SelToolBtn.Equals(tsmFibFan) Then       'Fibonacci Fans
                        ' Fans and arcs record StDataPt the same way but receive no price range or
                        ' padding.
                        m_newObject = New clsFibonacciFans(rct, Color.Red, Color.Red, 1, ptData.X, ptData.Y, ptData.X, ptData.Y)

                        m_bDrawing = True
                        m_newObject.StartElem = GetDataPointAtPos(e.X)
                        m_newObject.Price1 = GetPriceAtPos(ptData.Y)
                        m_newObject.StDataPt = m_Ticks2Plot(m_newObject.StartElem).StartDataPt
                        m_newObject.Snap2AtStart = ptData.Y <> e.Y

                        m_DrawObjs.Add(m_newObject)

                        AddHandler picChart.MouseMove, AddressOf NewObject_MouseMove
                        AddHandler picChart.MouseUp, AddressOf NewObject_MouseUp
                        picChart.Invalidate()
                    ElseIf m_SelToolBtn.Equals(tsmFibArc) Then       'Fibonacci Arcs
                        m_newObject = New clsFibonacciArcs(rct, Color.AliceBlue, Color.DarkBlue, 1, ptData.X, ptData.Y, ptData.X, ptData.Y)

                        m_bDrawing = True
                        m_newObject.StartElem = GetDataPointAtPos(e.X)
                        m_newObject.Price1 = GetPriceAtPos(ptData.Y)
                        m_newObject.StDataPt = m_Ticks2Plot(m_newObject.StartElem).StartDataPt
                        m_newObject.Snap2AtStart = ptData.Y <> e.Y

                        m_DrawObjs.Add(m_newObject)

                        AddHandler picChart.MouseMove, AddressOf NewObject_MouseMove
                        AddHandler picChart.MouseUp, AddressOf NewObject_MouseUp
                        picChart.Invalidate()
                    Else
                        ' This branch is reached when a tool is selected but it is none of the
                        ' drawing tools. A press on a grab handle starts sizing. The four flags
                        ' record which edges that handle controls; for example, a top-left handle
                        ' sets m_bLeftGbH and m_bTopGbH.
                        If m_selObject IsNot Nothing AndAlso m_selObject.IsAtGrabHandle(e.X, e.Y) Then
                            m_bSizing = True
                            m_bDragging = False
                            m_bLeftGbH = m_selObject.TLGbhSel OrElse m_selObject.BLGbhSel
                            m_bRiteGbH = m_selObject.TRGbhSel OrElse m_selObject.BRGbhSel
                            m_bTopGbH = m_selObject.TLGbhSel OrElse m_selObject.TRGbhSel
                            m_bBotGbH = m_selObject.BLGbhSel OrElse m_selObject.BRGbhSel
                        Else
                            'Move or de-select
                            If m_topObject IsNot Nothing Then 'Move
                                ' Deselecting everything first leaves the hovered object as the
                                ' only selected one, and the drag begins with it.
                                m_DrawObjs.DeSelectAll()

                                m_selObject = m_topObject
                                m_selObject.Selected = True

                                m_bDragging = True
                                m_bSizing = False

                            ElseIf m_selObject IsNot Nothing Then
                                ' A press on empty space with no hovered object clears the current
                                ' selection.
                                m_selObject.Selected = False
                                m_selObject = Nothing
                            End If
                        End If

                        picChart.Invalidate()
                    End If
                Else
                    ' With no tool selected, the press is handled exactly like the fall-through
                    ' branch above: size from a grab handle, drag the hovered object, or deselect.
                    If m_selObject IsNot Nothing AndAlso m_selObject.IsAtGrabHandle(e.X, e.Y) Then
                        m_bSizing = True
                        m_bDragging = False
                        m_bLeftGbH = m_selObject.TLGbhSel OrElse m_selObject.BLGbhSel
                        m_bRiteGbH = m_selObject.TRGbhSel OrElse m_selObject.BRGbhSel
                        m_bTopGbH = m_selObject.TLGbhSel OrElse m_selObject.TRGbhSel
                        m_bBotGbH = m_selObject.BLGbhSel OrElse m_selObject.BRGbhSel
                    Else
                        'Move or de-select
                        If m_topObject IsNot Nothing Then 'Move
                            m_DrawObjs.DeSelectAll()

                            m_selObject = m_topObject
                            m_selObject.Selected = True

                            m_bDragging = True
                            m_bSizing = False

                        ElseIf m_selObject IsNot Nothing Then
                            m_selObject.Selected = False
                            m_selObject = Nothing
                        End If
                    End If

                    picChart.Invalidate()
                End If

                '-----------------------
                'm_Pointertool (Rect Zoom)
                If m_bCtrlPressed And m_SelToolBtn Is tsbPointer Then
                    ' Ctrl plus a press with the pointer tool starts a zoom. m_bCtrlPressed is
                    ' reset, so each zoom needs Ctrl again. The start marker is a 1-pixel white
                    ' label spanning the box height at the press X, and its Left is later read as
                    ' one end of the zoom range.
                    m_bCtrlPressed = False
                    m_bStartZoom = True

                    With lblStartPosForZoom
                        .Height = picChart.DisplayRectangle.Height
                        .Top = picChart.Top
                        .BackColor = Color.White
                        .Visible = True
                        .Left = e.X
                        .Width = 1
                    End With
                Else
                    ' When no zoom starts, the crosshair is switched back on unless Ctrl is held.
                    m_bShowCrossHair = Not m_bCtrlPressed
                End If
            End If
        Catch ex As Exception
            ' Exceptions are logged and not rethrown, so a failure inside this handler does not
            ' escape the mouse event.
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "picChart_MouseMove"
    ''' <summary>
    ''' Tracks the pointer. It updates the cursor over indicator labels, highlights or moves drawing
    ''' objects, follows the zoom end, and refreshes the crosshair, data window and tooltips.
    ''' </summary>
    Private Sub picChart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picChart.MouseMove
        Try
            Dim iCurR As Integer

            ' The change between the last and current positions drives dragging and sizing. For
            ' example, moving from (100,50) to (104,47) shifts the object by (4,-3).
            m_lastPos = m_curPos
            m_curPos = e.Location

            'Cursor on OAT
            Dim htInds As Hashtable = CType(m_htInds.Clone, Hashtable)
            For Each obj As DictionaryEntry In htInds
                ' The cursor becomes a hand over the first indicator whose TextRect contains the
                ' pointer, and the loop stops there. If no label is hit, the last pass leaves the
                ' cursor at Default.
                Dim ind As Indicator = obj.Value
                ' Does the current TextRect contain the mouse pointer?
                If ind.TextRect.Contains(e.Location) Then
                    ' Change Cursor to hand
                    Cursor = Cursors.Hand
                    Exit For
                Else
                    ' Change Cursor to default
                    Cursor = Cursors.Default
                End If
            Next

            'Cursor on Drawing object movement
            If Not m_bDragging AndAlso Not m_bSizing Then
                ' In hover mode, highlights on unselected objects are cleared and the object under
                ' the pointer is highlighted. That object becomes m_topObject, which MouseDown and
                ' MouseUp use for selection and dragging.
                m_topObject = Nothing
                Dim bHL As Boolean = False

                'Weed out the highlights
                For Each obj As clsDrawObject In m_DrawObjs
                    ' Selected objects keep their highlight. bHL notes whether a repaint is
                    ' needed, either because a highlight was cleared or because an object is
                    ' hovered.
                    If obj.Highlight And Not obj.Selected Then
                        obj.Highlight = False
                        bHL = True
                    End If
                Next

                m_topObject = GetObjectAtMouse(e.X, e.Y)
                If m_topObject IsNot Nothing Then
                    bHL = True
                    m_topObject.Highlight = True
                End If

                If bHL Then
                    picChart.Invalidate()
                End If
            Else
                'Cursor on Drawing object Action
                If m_bDragging Then
                    ' Dragging moves m_topObject, which MouseDown also made m_selObject, by the
                    ' pixel change. Sizing passes the change and the Shift state to the selected
                    ' object's grab-handle logic.
                    m_topObject.MoveRelative(m_curPos.X - m_lastPos.X, m_curPos.Y - m_lastPos.Y)
                    picChart.Invalidate()
                ElseIf m_bSizing Then
                    m_selObject.MoveFromGrabHandle(m_curPos.X - m_lastPos.X, m_curPos.Y - m_lastPos.Y, m_bShiftPressed)
                    picChart.Invalidate()
                End If
            End If

            'Picturebox zoom
            If m_bStartZoom And m_SelToolBtn Is tsbPointer Then
                ' While zooming, the end marker follows the pointer as a 1-pixel, full-height
                ' white line.
                With lblEndPosForZoom
                    .Height = picChart.DisplayRectangle.Height
                    .Top = picChart.Top
                    .BackColor = Color.White
                    .Visible = True
                    .Left = e.X
                    .Width = 1
                End With
            End If

            ' Refresh repaints the form at once, so the crosshair is redrawn at the new position
            ' before the readouts below update.
            If m_bShowCrossHair Then Refresh()

            iCurR = GetDataPointAtPos(e.X)

            ' The length check keeps iCurR inside m_Ticks2Plot, so the data window and tooltips
            ' below are still updated for this move.
            If m_Ticks2Plot.Length > iCurR Then DispInfoAtMouse(m_Ticks2Plot(iCurR), GetPriceFromPosn(e.Y))
            ' The data window and both tooltips update on every move, whether or not an object is
            ' being moved.
            ShowDataWnd(New Point(e.X, e.Y))
            DispMAToolTip(e.X, e.Y)
            DispOAPToolTip(e.X, e.Y)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "picChart_MouseUp"
    ''' <summary>
    ''' Finishes a size, drag or zoom. Object coordinates are converted back into element indices,
    ''' prices and data points, and a zoom sets the new plotted range and redraws the chart.
    ''' </summary>
    Private Sub picChart_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picChart.MouseUp
        Dim curR As Integer
        Try
            If m_bSizing OrElse m_bDragging Then
                If m_bSizing Then

                    'Use intermediate obj for now
                    Dim tobj As clsDrawObject = m_selObject

                    m_lastPos = m_curPos
                    ' The release point is snapped, so the final change below lands the grab
                    ' handle on a data point. curR is the data index under that point.
                    m_curPos = Snap2DataPtAtPosn(e.Location)
                    curR = GetDataPointAtPos(m_curPos.X)

                    ' The ends are kept ordered. With StartElem 10 and EndElem 20, releasing a
                    ' left handle at 25 gives Start 20 and End 25. Releasing a right handle at 5
                    ' gives Start 5 and End 10.
                    If m_bLeftGbH Then
                        If curR > tobj.EndElem Then
                            tobj.StartElem = tobj.EndElem
                            tobj.EndElem = curR
                        Else
                            tobj.StartElem = curR
                        End If
                    ElseIf m_bRiteGbH Then
                        If curR < tobj.StartElem Then
                            tobj.EndElem = tobj.StartElem
                            tobj.StartElem = curR
                        Else
                            tobj.EndElem = curR
                        End If
                    End If
                    ' The last move applies the change from the final MouseMove position to the
                    ' snapped release point.
                    m_selObject.MoveFromGrabHandle(m_curPos.X - m_lastPos.X, m_curPos.Y - m_lastPos.Y, m_bShiftPressed)

                    ' Prices are recomputed from the final pixel Y values so that the object stays
                    ' anchored to price levels.
                    tobj.Price1 = GetPriceAtPos(tobj.Y1)
                    tobj.Price2 = GetPriceAtPos(tobj.Y2)
                    picChart.Invalidate()

                    tobj = Nothing
                    m_bSizing = False
                ElseIf m_bDragging Then
                    m_curPos = Snap2DataPtAtPosn(e.Location)
                    Dim tobj As clsDrawObject = m_selObject

                    ' After a drag, both snap flags are cleared. Both ends are then taken again
                    ' from the object's pixel coordinates X1, X2, Y1 and Y2.
                    tobj.Snap2AtStart = False
                    tobj.Snap2AtEnd = False

                    tobj.StartElem = GetDataPointAtPos(tobj.X1)
                    tobj.EndElem = GetDataPointAtPos(tobj.X2)
                    tobj.Price1 = GetPriceAtPos(tobj.Y1)
                    tobj.Price2 = GetPriceAtPos(tobj.Y2)
                    tobj = Nothing

                    m_bDragging = False
                End If

                'Set the start and end dates/times for the selected drawing object
                With m_selObject
                    ' When m_iTimeInterval is 0, element indices serve directly as data points.
                    ' Otherwise they are mapped through m_Ticks2Plot, using the start of the first
                    ' tick and the end of the last one.
                    If m_iTimeInterval = 0 Then
                        .StDataPt = .StartElem
                        .EnDataPt = .EndElem
                    Else
                        .StDataPt = m_Ticks2Plot(.StartElem).StartDataPt
                        .EnDataPt = m_Ticks2Plot(.EndElem).EndDataPt
                    End If
                End With
            Else
                ' A release with no size or drag in progress selects the hovered object, if there
                ' is one.
                If m_topObject IsNot Nothing Then 'Move
                    m_DrawObjs.DeSelectAll()
                    m_selObject = m_topObject
                    m_selObject.Selected = True
                End If
            End If

            ' Finishing a zoom places the end marker and hides both markers. The new plot and data
            ' ranges are then computed from the release X and the start marker's Left, followed by
            ' a full redraw.
            If m_bStartZoom And m_SelToolBtn Is tsbPointer Then
                With lblEndPosForZoom
                    .Height = picChart.DisplayRectangle.Height
                    .Top = picChart.Top
                    .BackColor = Color.White
                    .Visible = True
                    .Left = e.X
                    .Width = 1

                    ' Clearing m_bStartZoom stops later mouse moves from tracking the zoom marker.
                    m_bStartZoom = False
                End With

                lblEndPosForZoom.Visible = False
                lblStartPosForZoom.Visible = False

                'Picturebox zoom
                GetNewStartEndPlotPoints(e.X)

                GetNewStartEndBaseDataPoints(e.X)

                ' m_bResizeObj is set here, as it is on Resize, before DrawChart runs.
                m_bResizeObj = True
                DrawChart(False, False)

            Else
                ' Without a zoom, the crosshair follows the checked state of the toolbar button.
                m_bShowCrossHair = tsbCrosshair.Checked
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "picChart_Paint"
    ''' <summary>
    ''' Objects are drawn in list order, so later-added objects appear on top of earlier ones.
    ''' </summary>
    Private Sub picChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picChart.Paint
        Try
            For Each obj As clsDrawObject In m_DrawObjs
                obj.Draw(e.Graphics)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "picChart_PreviewKeyDown"
    ''' <summary>
    ''' The Delete key removes the selected object. m_topObject is cleared when it points at the
    ''' same object, so later hover and drag code cannot act on a removed object.
    ''' </summary>
    Private Sub picChart_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles picChart.PreviewKeyDown
        If e.KeyCode = Keys.Delete Then
            If m_selObject IsNot Nothing Then
                m_DrawObjs.Remove(m_selObject)
                If m_topObject Is m_selObject Then m_topObject = Nothing
                m_selObject = Nothing
                picChart.Invalidate()
            End If
        End If
    End Sub
#End Region

#Region "picChart_Resize"
    ''' <summary>
    ''' Resizing only raises m_bResizeObj; DrawChart is called with this same flag set after a zoom.
    ''' </summary>
    Private Sub picChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picChart.Resize
        Try
            m_bResizeObj = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Turns the release X and the start marker's Left into an ordered plotted index range. For
    ''' example, a press over index 40 and a release over 15 give start 15 and end 40. Equal indices
    ''' leave the range unchanged.
    ''' </summary>
    Private Sub GetNewStartEndPlotPoints(ByVal X As Single)
        Dim StartBox As Integer
        Dim EndBox As Integer

        Try
            'DataPoints
            StartBox = GetDataPointAtPos(X)
            EndBox = GetDataPointAtPos(lblStartPosForZoom.Left)

            If StartBox = EndBox Then Exit Sub

            If StartBox < EndBox Then
                m_i2PlotEnd = EndBox
                m_i2PlotStart = StartBox
            ElseIf StartBox > EndBox Then
                m_i2PlotEnd = StartBox
                m_i2PlotStart = EndBox
            End If

            'Plot points only when appl.
            If m_Ticks.Length = m_Ticks2Plot.Length Then
                m_i2PlotStDtPt = m_i2PlotStart
                m_i2PlotEnDtPt = m_i2PlotEnd
            Else
                m_i2PlotStDtPt = m_Ticks2Plot(m_i2PlotStart).StartDataPt
                m_i2PlotEnDtPt = m_Ticks2Plot(m_i2PlotEnd).EndDataPt
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same through GetBaseDataPtAtPos to set m_iStartDataPoint and m_iEndDataPoint,
    ''' ordered low to high. Equal points leave both values unchanged.
    ''' </summary>
    Private Sub GetNewStartEndBaseDataPoints(ByVal X As Single)
        Dim StartBox As Integer
        Dim EndBox As Integer
        Try
            'Base datapoints for indicators etc.
            StartBox = GetBaseDataPtAtPos(X)
            EndBox = GetBaseDataPtAtPos(lblStartPosForZoom.Left)

            If StartBox = EndBox Then Exit Sub

            If StartBox < EndBox Then
                m_iEndDataPoint = EndBox
                m_iStartDataPoint = StartBox
            ElseIf StartBox > EndBox Then
                m_iEndDataPoint = StartBox
                m_iStartDataPoint = EndBox
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "picStudies_MouseEvents"

#Region "picStudies_MouseClick"
    ''' <summary>
    ''' A click in the studies pane stores the index of the indicator under the pointer.
    ''' </summary>
    Private Sub picStudies_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStudies.MouseClick
        Try
            m_iSelInd = GetSelInd(e.Location)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "picStudies_MouseDoubleClick"
    ''' <summary>
    ''' A double-click uses the indicator index as a key into m_htInds. A Hashtable returns Nothing
    ''' for a missing key, so the options form opens only when an indicator is found.
    ''' </summary>
    Private Sub picStudies_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStudies.MouseDoubleClick
        Dim iSelInd As Integer
        Dim indInfo As Indicator
        Try
            iSelInd = GetSelInd(e.Location)

            indInfo = m_htInds.Item(iSelInd)

            If Not IsNothing(indInfo) Then OpenOptForm(indInfo, indInfo.Study, iSelInd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "picStudies_MouseDown"
    ''' <summary>
    ''' A press on the volume or studies pane hides the crosshair, just as a press on the main chart
    ''' does.
    ''' </summary>
    Private Sub picStudies_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picVol.MouseDown, picStudies.MouseDown
        Try
            If m_bShowCrossHair Then m_bShowCrossHair = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "picVol_MouseMove"
    ''' <summary>
    ''' This move handler is shared by the volume and studies panes. It refreshes the crosshair and
    ''' shows the tick and price readout for this pane's X and Y.
    ''' </summary>
    Private Sub picVol_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picVol.MouseMove, picStudies.MouseMove
        Try
            Dim iCurR As Integer

            If m_bShowCrossHair Then Refresh()

            iCurR = GetDataPointAtPos(e.X)

            If m_Ticks2Plot.Length > 0 Then DispInfoAtMouse(m_Ticks2Plot(iCurR), GetPriceFromPosn(e.Y))

            ShowDataWnd(New Point(e.X, e.Y))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "picStudies_Paint"

    ''' <summary>
    ''' The studies pane draws only m_StudiesDrawObjs, in list order.
    ''' </summary>
    Private Sub picStudies_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picStudies.Paint
        Try
            For Each obj As clsDrawObject In m_StudiesDrawObjs
                obj.Draw(e.Graphics)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "picVol_Paint"
    ''' <summary>
    ''' The volume pane draws only m_VolDrawObjs, in list order.
    ''' </summary>
    Private Sub picVol_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picVol.Paint
        Try
            For Each obj As clsDrawObject In m_VolDrawObjs
                obj.Draw(e.Graphics)
            Next
        Catch ex As Exception
            ErrorLog(ex)

        End Try
    End Sub

#End Region

#Region "picTime_MouseMove"
    ''' <summary>
    ''' On the time axis, a tooltip shows the timestamp of the tick under the pointer, 13 pixels to
    ''' the right of it and 1 pixel below.
    ''' </summary>
    Private Sub picTime_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picTime.MouseMove
        Try
            Dim iCurR As Integer

            iCurR = GetDataPointAtPos(e.X)

            If m_Ticks2Plot.Length > iCurR Then
                ToolTip1.Show(m_Ticks2Plot(iCurR).dt.ToString("dd-MMM-yy HH:mm:ss"), DirectCast(picTime, IWin32Window), e.X + 13, e.Y + 1)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the time axis hides its tooltip so it does not linger.
    ''' </summary>
    Private Sub picTime_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picTime.MouseLeave
        ToolTip1.Hide(DirectCast(picTime, IWin32Window))
    End Sub
#End Region

#End Region 'MouseEvents

End Class
