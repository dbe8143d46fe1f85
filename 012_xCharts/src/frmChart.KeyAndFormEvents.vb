' Turns keyboard, mouse and form events into chart actions. The key handler changes the chart
' type, zoom, time interval and visible tick range, toggles the volume and grid, and deletes the
' selected drawing object or indicator; each path ends in DrawChart or an invalidate. The Ctrl and
' Shift flags are set in KeyDown and cleared in KeyUp, and the period shortcuts read them. A click
' on an indicator's label records its hashtable key in m_iSelInd, which the Delete key then uses.
' A double-click opens an options form, and OnOptFormClosed recalculates the indicator and
' redraws.
Imports TechStudies
Imports DrawingObjects
Imports ClassLibrary
Imports System.Drawing.Drawing2D
Imports NCBtns
Imports System.Drawing
Imports System.Math


Partial Public Class frmChart
    Inherits System.Windows.Forms.Form


#Region "Member Vars"

#End Region

#Region "Controls"
#End Region

#Region "Properties"
#End Region


#Region "Handle Key"
    ''' <summary>
    ''' Every branch is exclusive, so one key press does at most one action. Errors are only logged,
    ''' so a failed shortcut leaves the form open.
    ''' </summary>
    Private Sub frmChart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                ' F4 without Alt falls into an empty branch, so it never reaches the final Else
                ' that tracks the modifier keys.
                Me.Close()
            ElseIf e.KeyCode = Keys.F4 And Not e.Alt Then
            ElseIf e.KeyCode = Keys.Z Then
                ' The menu check and the window state are flipped separately. A minimized window
                ' goes to Normal, not Maximized.
                cmsOpt_ZoomUnzoom.Checked = Not cmsOpt_ZoomUnzoom.Checked

                If Me.WindowState = FormWindowState.Normal Then
                    Me.WindowState = FormWindowState.Maximized
                Else
                    Me.WindowState = FormWindowState.Normal
                End If

            ElseIf e.KeyCode = Keys.L Or e.KeyCode = Keys.B Or e.KeyCode = Keys.C Then
                ' Keys.L, Keys.B and Keys.C have the same codes as the upper-case letters, so Chr
                ' passes "L", "B" or "C" to SetChartType.
                If SetChartType(Chr(e.KeyCode)) = False Then
                    Return
                End If

            ElseIf e.KeyCode = Keys.Oemplus Or e.KeyCode = Keys.Add Then
                ' Plus maps to ZoomOut and minus maps to ZoomIn. Marking the key as handled stops
                ' further processing of it.
                e.Handled = True
                ZoomOut()
            ElseIf e.KeyCode = Keys.OemMinus Or e.KeyCode = Keys.Subtract Then
                e.Handled = True
                ZoomIn()
            ElseIf e.KeyCode = Keys.V Then
                tsbVol_Click(sender, e)
            ElseIf e.KeyCode = Keys.G Then
                tsbChartGrid_Click(sender, e)
            ElseIf e.KeyCode = Keys.A Then
                ' A shows the whole series. Both start indexes are set to 0 and both end indexes
                ' to the last element of their arrays, and m_bResizeObj makes the objects get
                ' resized for the new range.
                m_i2PlotStart = 0
                m_iStartDataPoint = 0
                m_i2PlotStDtPt = 0
                m_i2PlotEnd = UBound(m_Ticks2Plot)
                m_iEndDataPoint = UBound(m_Ticks)
                m_i2PlotEnDtPt = m_iEndDataPoint
                m_bResizeObj = True
                DrawChart(True, True)
            ElseIf e.KeyCode = Keys.E Then
                ' E keeps the start at 0 but ends the range one point before m_iIDDataPt.
                ' GetStEndDtPts then works out the remaining indexes from those two data points.
                m_i2PlotStart = 0
                m_iStartDataPoint = 0
                m_i2PlotStDtPt = 0
                m_i2PlotEnDtPt = m_iIDDataPt - 1
                GetStEndDtPts()
                m_bResizeObj = True
                DrawChart(True, True)
            ElseIf Not m_bCtrlPressed AndAlso ((e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D3) OrElse e.KeyCode = Keys.D5) Then
                ' The zero interval is allowed only for line charts, which matches the rule in
                ' AfterFormLoad that enables tsm0Min only for line charts.
                If e.KeyCode = Keys.D0 AndAlso m_ChartType <> eChartType.Line Then
                    Return
                End If

                ' Keys.D0 is 48, so subtracting 48 gives the digit. For example, D5 gives 5, which
                ' selects the menu item "tsm5min" and sets TimeInterval to 5.
                Dim period As Integer = e.KeyCode - 48
                Dim tsbPeriods As ToolStripDropDownButton

                tsbPeriods = CType(ToolStrip1.Items("tsdbPeriods"), ToolStripDropDownButton)
                ' Minute periods are gated on Enabled, but the hour, daily, weekly and monthly
                ' periods below are gated on Visible.
                If tsbPeriods.DropDownItems("tsm" & period & "min").Enabled Then
                    TimeInterval = e.KeyCode - 48
                    DrawChart(False, True)
                End If
            ElseIf (m_bCtrlPressed AndAlso e.KeyCode = Keys.D1) Then
                Dim tsbPeriods As ToolStripDropDownButton

                tsbPeriods = CType(ToolStrip1.Items("tsdbPeriods"), ToolStripDropDownButton)
                If tsbPeriods.DropDownItems("tsm1hour").Visible Then
                    ' The hour intervals follow the minute scale used by the digit keys: 60 is one
                    ' hour and 240 is four hours.
                    TimeInterval = 60
                    DrawChart(False, True)
                End If
            ElseIf (m_bCtrlPressed AndAlso e.KeyCode = Keys.D4) Then
                Dim tsbPeriods As ToolStripDropDownButton

                tsbPeriods = CType(ToolStrip1.Items("tsdbPeriods"), ToolStripDropDownButton)
                If tsbPeriods.DropDownItems("tsm4hour").Visible Then
                    TimeInterval = 240
                    DrawChart(False, True)
                End If
            ElseIf e.KeyCode = Keys.D Then
                Dim tsbPeriods As ToolStripDropDownButton
                tsbPeriods = CType(ToolStrip1.Items("tsdbPeriods"), ToolStripDropDownButton)

                If tsbPeriods.DropDownItems("tsmdaily").Visible Then
                    ' 1440 is 24 × 60, and the weekly 10080 below is 7 × 1440.
                    TimeInterval = 1440
                    DrawChart(False, True)
                End If
            ElseIf e.KeyCode = Keys.W Then
                Dim tsbPeriods As ToolStripDropDownButton
                tsbPeriods = CType(ToolStrip1.Items("tsdbPeriods"), ToolStripDropDownButton)

                If tsbPeriods.DropDownItems("tsmWeekly").Visible Then
                    TimeInterval = 10080
                    DrawChart(False, True)
                End If

            ElseIf e.KeyCode = Keys.M Then
                Dim tsbPeriods As ToolStripDropDownButton
                tsbPeriods = CType(ToolStrip1.Items("tsdbPeriods"), ToolStripDropDownButton)

                If tsbPeriods.DropDownItems("tsmMonthly").Visible Then
                    TimeInterval = 300000
                    DrawChart(False, True)
                End If

            ElseIf e.KeyCode = Keys.T OrElse e.KeyCode = Keys.I Then
                If e.KeyCode = Keys.T Then
                    m_i2PlotStDtPt = m_iTDDataPt
                Else
                    m_i2PlotStDtPt = m_iIDDataPt
                End If
                m_i2PlotEnDtPt = UBound(m_Ticks)
                GetStEndDtPts()

                m_bResizeObj = True
                DrawChart(True, True)

            ElseIf e.KeyCode = Keys.Delete Then
                ' A selected drawing object takes priority, so one Delete press removes either the
                ' object or the indicator, never both. Only the picture box is invalidated,
                ' because indicators and heights are unchanged.
                If m_selObject IsNot Nothing Then
                    m_DrawObjs.Remove(m_selObject)
                    m_selObject = Nothing
                    picChart.Invalidate()
                ElseIf m_iSelInd >= 0 Then
                    ' The SubChart is read before removal because the renumbering loop needs to
                    ' know which subchart the removed indicator held.
                    Dim objInd As Indicator = CType(m_htInds.Item(m_iSelInd), Indicator)
                    Dim iSubChart As Integer

                    iSubChart = objInd.SubChart
                    m_htInds.Remove(m_iSelInd)
                    ' The clone is taken after the removal, so it holds only the surviving
                    ' indicators. m_htInds is then cleared and refilled from it.
                    Dim htTmp As Hashtable = CType(m_htInds.Clone(), Hashtable)

                    Dim ctr As Integer = 0
                    m_htInds.Clear()
                    ' Keys are renumbered 0..n-1 in their old (sorted) order, and
                    ' subcharts above the removed one move down by one; a SubChart of -1 renumbers
                    ' nothing.
                    Dim alKeys As New ArrayList(htTmp.Keys)
                    alKeys.Sort()
                    For Each oKey As Object In alKeys
                        objInd = CType(htTmp(oKey), Indicator)
                        If iSubChart <> -1 AndAlso objInd.SubChart > iSubChart Then
                            objInd.SubChart -= 1
                        End If
                        m_htInds.Add(ctr, objInd)
                        ctr += 1
                    Next
                    ' An open indicator form is given the rebuilt table, because its old copy of
                    ' the keys no longer matches after renumbering.
                    If m_ofrmIndNew IsNot Nothing AndAlso Not m_ofrmIndNew.IsDisposed Then
                        m_ofrmIndNew.VolInPriceChart = m_bVolInPriceChart
                        m_ofrmIndNew.htInds = m_htInds
                    End If
                    ' Heights are reworked before the redraw, because removing an indicator can
                    ' leave its subchart empty.
                    ReWorkHeight()
                    DrawChart(False, True)
                End If
            Else
                ' Any other key writes both flags. Pressing an unhandled key therefore clears a
                ' Ctrl or Shift state already held, and pressing Shift while Ctrl is held clears
                ' the Ctrl flag.
                m_bCtrlPressed = (e.KeyCode = Keys.ControlKey)
                m_bShiftPressed = (e.KeyCode = Keys.ShiftKey)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmChart_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            ' A flag is cleared only when its own key is released, so releasing some other key
            ' keeps the modifier state.
            If m_bCtrlPressed And e.KeyCode = Keys.ControlKey Then
                m_bCtrlPressed = False
            End If

            If m_bShiftPressed And e.KeyCode = Keys.ShiftKey Then
                m_bShiftPressed = False
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    Private Sub frmChart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The setup here does not depend on saved settings; that work is in AfterFormLoad.
            btnMin = New clsMinButton(Me, 2)
            m_SelToolBtn = tsbPointer
            ToolStrip1.BackColor = Color.DarkGray

            For Each ctl As ToolStripItem In ToolStrip1.Items
                If TypeOf (ctl) Is ToolStripSplitButton Then
                    Dim btn As ToolStripSplitButton = CType(ctl, ToolStripSplitButton)
                    ' Only split buttons have their drop-down items recoloured; other drop-down
                    ' buttons on the strip keep their default colours.
                    For Each btn2 As ToolStripMenuItem In btn.DropDownItems
                        btn2.BackColor = Color.DarkGray
                    Next
                End If
            Next

            ReadGuidelines2Memory()
            picVol.Visible = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AfterFormLoad()
        Try

            ' The settings must be loaded first, because every line below reads m_objChStgs,
            ' m_bVolInPriceChart or m_ChartType.
            GetDefaultSetting()

            ' The volume panel is hidden when volume is drawn inside the price chart or the volume
            ' button is off. The studies panel is hidden when there are no studies.
            sptChart.Panel2Collapsed = m_bVolInPriceChart OrElse tsbVol.Checked = False
            sptStudies.Panel2Collapsed = (GetStudyCount() = 0)

            ' A stored distance of zero or less counts as unset, and the designer's splitter
            ' position is kept.
            If m_objChStgs.Posn.ChartSptDist > 0 Then
                sptChart.SplitterDistance = m_objChStgs.Posn.ChartSptDist
            End If

            If m_objChStgs.Posn.VolSptDist > 0 Then
                sptStudies.SplitterDistance = m_objChStgs.Posn.VolSptDist
            End If

            RightAxis.Visible = m_objChStgs.Display.RightAxis
            RightAxis.Width = 38

            LeftAxis.Visible = m_objChStgs.Display.LeftAxis
            LeftAxis.Width = 38

            m_Padding.Top = 5 : m_Padding.Bottom = 5

            'Display logic placed here
            tsm0Min.Enabled = (m_ChartType = eChartType.Line)
            ' Every period except 0 is enabled unconditionally, by copying tsm1Min.Enabled.
            tsm1Min.Enabled = True
            tsm2Min.Enabled = tsm1Min.Enabled
            tsm3Min.Enabled = tsm1Min.Enabled
            tsm5Min.Enabled = tsm1Min.Enabled
            tsm10Min.Enabled = tsm1Min.Enabled
            tsm15Min.Enabled = tsm1Min.Enabled
            tsm30Min.Enabled = tsm1Min.Enabled
            tsm1Hour.Enabled = tsm1Min.Enabled
            tsm4Hour.Enabled = tsm1Min.Enabled
            tsmDaily.Enabled = tsm1Min.Enabled
            tsmWeekly.Enabled = tsm1Min.Enabled
            tsmMonthly.Enabled = tsm1Min.Enabled

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmChart_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Try
            ' A delta of exactly zero counts as an upward turn and zooms in.
            If e.Delta >= 0 Then
                ZoomIn()
            ElseIf e.Delta < 0 Then
                ZoomOut()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            'Paint a border around the chart
            Dim gr As Graphics = e.Graphics
            Dim oPen As New Pen(Color.LightGray, 1)
            Dim rc As Rectangle = Me.ClientRectangle

            ' With a 1-pixel pen, DrawRectangle paints the right and bottom edges at X+Width and
            ' Y+Height. Subtracting 1 keeps the whole border inside the client area.
            gr.DrawRectangle(oPen, New _
                        Rectangle(rc.X, rc.Y, rc.Width - 1, rc.Height - 1))
            oPen.Dispose()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Draw the chart - reset the pointers, make 
        'sure that the chart objects are recreated and 
        'the screen's repainted.

        If m_Ticks.Length > 0 Then
            ' DrawChart is skipped while no ticks are loaded. Unlike ResizeEnd, this runs on every
            ' size step.
            DrawChart(False, False)
        End If
    End Sub

    Private Sub frmChart_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Dim iHt As Integer
        Try
            ' The minimums are fractions of the combined price and volume height. For example, a
            ' total of 500 px gives the chart a minimum of 200 px and the volume panel 75 px.
            iHt = picChart.DisplayRectangle.Height + picVol.DisplayRectangle.Height
            picChart.MinimumSize = New Size(picChart.MinimumSize.Width, CInt(iHt * 0.4))
            picVol.MinimumSize = New Size(picVol.MinimumSize.Width, CInt(iHt * 0.15))
            ' Only the flag is set here; the objects are resized by a later draw.
            m_bResizeObj = True

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub picChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picChart.Click
        Try
            Dim clr As Color
            Dim objEnt As DictionaryEntry
            Dim objInd As Indicator
            ' The selection is cleared first, so a click outside every label leaves no indicator
            ' selected for the Delete key.
            m_iSelInd = -1

            For Each objEnt In m_htInds
                objInd = CType(objEnt.Value, Indicator)

                ' Only studies numbered 100 or below have their labels redrawn and can be selected
                ' by this click.
                If objInd.Study <= 100 Then     'only for Technical Analysis

                    'Next, loop through the ind object and extract the color from a 
                    'fixed line in the order U, W
                    If objInd.DrawInd.HasData = True Then
                        ' The label is drawn in the indicator's first up colour. It is taken from
                        ' the single line if that has data, otherwise from the first line of the
                        ' set.
                        clr = objInd.DrawInd.LineProp.UpClr
                    ElseIf objInd.DrawInds.HasData Then
                        If objInd.DrawInds.LineProp.Length > 0 Then
                            clr = objInd.DrawInds.LineProp(0).UpClr
                        Else
                            clr = Color.Cornsilk  'unlikely to be used as a line colour as it is too light.
                        End If
                    End If

                    ' If more than one label contains the point, the last one enumerated wins,
                    ' because each hit overwrites m_iSelInd.
                    If objInd.TextRect.Contains(m_MouseLoc) Then
                        m_iSelInd = CInt(objEnt.Key)
                        Using brBack As New SolidBrush(m_ChartColor.ChartBack), fnt As New Font(Me.Font.Name, Me.Font.Size, FontStyle.Bold), brText As New SolidBrush(clr)
                            ' The background fill erases the previous text before the label is
                            ' redrawn. The selected label is drawn in bold and the rest in the
                            ' form font, so an earlier selection returns to normal.
                            m_grChart.FillRectangle(brBack, objInd.TextRect)
                            m_grChart.DrawString(objInd.ParamDefn & ";", _
                            fnt, brText, objInd.TextRect)
                        End Using


                    Else
                        Using brBack As New SolidBrush(m_ChartColor.ChartBack), brText As New SolidBrush(clr)
                            m_grChart.FillRectangle(brBack, objInd.TextRect)
                            m_grChart.DrawString(objInd.ParamDefn & ";", _
                            Me.Font, brText, objInd.TextRect)
                        End Using
                    End If
                End If
            Next
            ' The labels were drawn into m_grChart's bitmap, so it is assigned again to show the
            ' changes.
            picChart.Image = m_bmpChart

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub picChart_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picChart.DoubleClick
        Try
            Dim objInd As Indicator
            Dim objEnt As DictionaryEntry

            For Each objEnt In m_htInds
                objInd = CType(objEnt.Value, Indicator)
                ' This picks the first label under the point with no study-number filter, unlike
                ' the single click. The hashtable key is passed so the result can be written back
                ' to the same entry.
                If objInd.TextRect.Contains(m_MouseLoc) Then
                    OpenOptForm(objInd, CInt(objInd.Study), CInt(objEnt.Key))
                    Exit For
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnOptFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Try
            ' The sender is cast to frmOptions, and its Key must still be a key in m_htInds.
            Dim ofrm As frmOptions = CType(sender, frmOptions)
            If ofrm.dlgRes = Windows.Forms.DialogResult.OK Then
                Dim objInd As Indicator
                Dim bIRVisible As Boolean, iSubChart As Integer

                objInd = CType(m_htInds.Item(ofrm.Key), Indicator)

                ' The subchart and scale flag are saved before Params is replaced, because the
                ' dialog's copies of these values are not valid.
                iSubChart = objInd.Params.SubChart
                bIRVisible = objInd.Params.IndScale

                objInd.Params = ofrm.Params

                'The parameter's value in the options dlg will not be valid 
                'for the subchart. This value is assigned from teh stored value
                'before the CalcEngine is invoked.
                objInd.Params.SubChart = iSubChart
                objInd.Params.IndScale = bIRVisible

                objInd.aLP = ofrm.LPs
                ' The order matters. Other properties and the label text are rebuilt from the new
                ' parameters, and only then is the study recalculated over m_Ticks2Plot and stored
                ' back under the same key.
                objInd = PopulateOthProp(objInd)
                objInd.ParamDefn = GetParamDefn(objInd)
                objInd = CalcStudy(m_Ticks2Plot, objInd)
                m_htInds.Item(ofrm.Key) = objInd

                ' The heights are reworked before the redraw, because new parameters can change
                ' how the indicator's subchart is laid out.
                ReWorkHeight()

                DrawChart(False, True)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
