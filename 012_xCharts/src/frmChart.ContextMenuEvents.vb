' Handles the chart form's context menu and its chart redraw: saving the chart as an image,
' showing or hiding panes, zooming, axis choice, study management, colours of drawing objects and
' period menu states. Most handlers change a flag, a splitter or a linked form and then call
' DrawChart, which builds the picture in a fixed order of stages. Study edits flow through
' m_htInds: the manage and add forms get the same table, ManageStudies events recalculate one
' indicator or take the table back, and ReWorkHeight then resizes the panes before the redraw.
' Every handler logs exceptions through ErrorLog instead of raising them.
Imports GalneVex
Imports xtb
Imports CollectionMgmt
Imports NCBtns.clsTileButton
Imports System.Math
Imports TechStudies.mdlCalcs
Imports TechStudies.mdlStruct
Imports TechStudies.mdlPlot
Imports DrawingObjects
Imports C1.Win.C1FlexGrid
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.clsCommon

Partial Public Class frmChart
    Inherits Form

    Private Sub cmsOpt_SaveJPG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_SaveJPG.Click
        Try
            ' The filter offers .bmp and .jpg, but the format is chosen later from the typed name,
            ' not from the filter index.
            m_dlgSaveFileAs.Filter = "Bitmap Files|*.bmp|*.Jpeg|*.jpg"
            m_dlgSaveFileAs.FileName = ""
            m_dlgSaveFileAs.ShowDialog()

            ' An empty FileName after ShowDialog means the dialog was cancelled, so nothing is
            ' built or saved.
            If m_dlgSaveFileAs.FileName <> "" Then
                Dim ioImage As Image

                Using picImage As New PictureBox

                ' The export is one column of stacked panes: status, price, optional volume,
                ' optional studies and time axis, so its height is the sum of the visible panes.
                picImage.Width = picChart.Image.Width
                picImage.Height = picChart.Height + picTime.Height + picStatus.Height
                If picVol.Visible Then picImage.Height += picVol.Height
                If picStudies.Visible Then picImage.Height += picStudies.Height

                ' The Using block disposes this bitmap once the save finishes, after picImage has
                ' used it.
                ioImage = New Bitmap(picImage.Width, picImage.Height)
                Using ioImage

                Using gr As Graphics = Graphics.FromImage(ioImage)

                gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                gr.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

                picImage.BackColor = picChart.BackColor

                Dim iPos As Int32 = 0
                gr.DrawImage(picStatus.Image, 0, iPos)
                iPos += picStatus.Height

                gr.DrawImage(picChart.Image, 0, iPos)
                ' The extra pixel leaves room for the gray separator drawn below the price pane.
                iPos += (picChart.Height + 1)
                gr.DrawLine(Pens.Gray, 0, iPos, picImage.Width, iPos)
                If picVol.Visible Then
                    gr.DrawImage(picVol.Image, 0, iPos)
                    iPos += picVol.Height
                End If
                ' This second separator is drawn even when the volume pane is hidden; it then lies
                ' on the first line.
                gr.DrawLine(Pens.Gray, 0, iPos, picImage.Width, iPos)
                If picStudies.Visible Then
                    gr.DrawImage(picStudies.Image, 0, iPos)
                    iPos += picStudies.Height
                End If
                gr.DrawImage(picTime.Image, 0, iPos)
                End Using

                picImage.Image = ioImage

                ' IndexOf must be at least 1, so the extension must follow at least one character;
                ' a name such as ".bmp" alone falls through to the warning.
                If m_dlgSaveFileAs.FileName.ToLower.IndexOf(".bmp") >= 1 Then
                    picImage.Image.Save(m_dlgSaveFileAs.FileName, Imaging.ImageFormat.Bmp)
                ElseIf m_dlgSaveFileAs.FileName.ToLower.IndexOf(".jpg") >= 1 Or m_dlgSaveFileAs.FileName.ToLower.IndexOf(".jpeg") >= 1 Then
                    picImage.Image.Save(m_dlgSaveFileAs.FileName, Imaging.ImageFormat.Jpeg)
                Else
                    MsgBox("Image " + m_dlgSaveFileAs.FileName + " not saved. Use a .bmp or .jpg file name.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                MsgBox("Image " + m_dlgSaveFileAs.FileName + " saved.", MsgBoxStyle.Information)
                End Using
                End Using
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' iInterval is in minutes and exactly one item is checked per matching value. For example 240
    ''' checks tsm4Hour, 10080 checks tsmWeekly, and any value above 10080 checks tsmMonthly; a
    ''' value matching no item, such as 7, leaves all unchecked.
    ''' </summary>
    Private Sub ShowPeriodChecked(ByVal iInterval As Int32)
        tsm0Min.Checked = iInterval = 0
        tsm1Min.Checked = iInterval = 1
        tsm2Min.Checked = iInterval = 2
        tsm3Min.Checked = iInterval = 3
        tsm5Min.Checked = iInterval = 5
        tsm10Min.Checked = iInterval = 10
        tsm15Min.Checked = iInterval = 15
        tsm30Min.Checked = iInterval = 30
        tsm1Hour.Checked = iInterval = 60
        tsm4Hour.Checked = iInterval = 4 * 60
        tsmDaily.Checked = iInterval = 24 * 60
        tsmWeekly.Checked = iInterval = 7 * 24 * 60
        tsmMonthly.Checked = iInterval > 7 * 24 * 60
    End Sub

    Private Sub cmsOpt_ShowStudies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ManageStudies.Click
        Try
            ' With no studies loaded, checking the item is undone so the menu state and the
            ' collapsed study pane stay in step.
            If m_htInds.Count = 0 And cmsOpt_ManageStudies.Checked = True Then
                MsgBox("No Studies loaded yet")
                cmsOpt_ManageStudies.Checked = False
                Exit Sub
            End If
            ' DrawChart(False) rebuilds the canvas because collapsing the study pane changes the
            ' chart's size.
            sptStudies.Panel2Collapsed = Not cmsOpt_ManageStudies.Checked
            DrawChart(False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_ShowLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ShowLines.Click, cmsOpt_ShowPivot.Click
        Try
            DrawChart(True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_ShowBest5BO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ShowBest5BO.Click
        Try
            DrawChart(True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checked shows that the data window is open, so a click while checked closes it and otherwise
    ''' opens it.
    ''' </summary>
    Private Sub cmsOpt_ShowDataWnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ShowDataWnd.Click
        Try
            If cmsOpt_ShowDataWnd.Checked Then
                g_ofrmDataWnd.Close()
            Else
                OpenDataWnd()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the data window is shown and keeps the toolbar button, menu check and menu text in
    ''' step; focus goes back to the chart so keys still reach it.
    ''' </summary>
    Private Sub DataWndShown(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            tsbDataWnd.Checked = True
            cmsOpt_ShowDataWnd.Checked = True
            cmsOpt_ShowDataWnd.Text = "Close Data Window"
            picChart.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses DataWndShown when the data window closes, however it was closed.
    ''' </summary>
    Private Sub DataWndClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Try
            tsbDataWnd.Checked = False
            cmsOpt_ShowDataWnd.Checked = False
            cmsOpt_ShowDataWnd.Text = "Show Data Window"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_ShowTickList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ShowTickList.Click
        Try
            ' A single tick list form is reused until it is disposed, then a new one is created
            ' for the user.
            If IsNothing(g_ofrmTickList) OrElse g_ofrmTickList.IsDisposed Then
                g_ofrmTickList = New frmTickListing(m_sUserID)
            End If
            With g_ofrmTickList
                .MdiParent = ParentForm
                .TimeInterval = m_iTimeInterval
                .Token = m_iToken
                .ScripName = m_sSymbol & ""
                .ShowInTaskbar = False
                .Show()
                .BringToFront()

                ' Hashtable.Clone is a shallow copy, so the tick list gets its own table but
                ' shares the Indicator objects.
                .htInds = m_htInds.Clone
                .ChartData = m_Ticks2Plot
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_VolInChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_VolInChart.Click
        Try
            m_bVolInPriceChart = cmsOpt_VolInChart.Checked
            ' The separate volume pane is shown only when volume is not drawn in the price chart
            ' and the volume button is checked.
            sptChart.Panel2Collapsed = Not (Not m_bVolInPriceChart And tsbVol.Checked)
            DrawChart(False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_ZoomMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ZoomMinus.Click
        Try
            ZoomIn()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_ZoomPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ZoomPlus.Click
        Try
            ZoomOut()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_ZoomReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ZoomReset.Click
        Try
            ' Reset shows every tick, as the A key does.
            frmChart_KeyDown(Me, New KeyEventArgs(Keys.A))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles between normal and maximized window state, then redraws with bReDraw True, which
    ''' clears the form rather than rebuilding the canvas.
    ''' </summary>
    Private Sub cmsOpt_ZoomUnzoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ZoomUnzoom.Click
        Try
            If Me.WindowState = FormWindowState.Normal Then
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.WindowState = FormWindowState.Normal
            End If
            DrawChart(True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_LeftXAxis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_LeftXAxis.Click, cmsOpt_RightXAxis.Click
        Try
            ' Axis visibility is set before GetChartArea runs, so the new chart area takes the
            ' changed axes into account.
            RightAxis.Visible = cmsOpt_RightXAxis.Checked
            LeftAxis.Visible = cmsOpt_LeftXAxis.Checked
            m_ChArea = GetChartArea()
            DrawChart(True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_ManageStudies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_ManageStudies.Click
        Try
            ' The item stays disabled until the manage form closes, so only one manage form is
            ' open from here at a time.
            cmsOpt_ManageStudies.Enabled = False
            Dim ofrm As New frmManageStudies
            AddHandler ofrm.DrawInd, AddressOf DrawIndAfterEdit
            AddHandler ofrm.FormClosed, AddressOf OnManageStudiesFormClosed
            With ofrm
                .Owner = Me
                ' The form gets the same Hashtable reference, so edits it makes to entries are
                ' visible here at once.
                .htInds = m_htInds
                .Text = "Manage Studies for " & m_sSymbol & "[" & m_iToken & "]"
                .ShowInTaskbar = False
                ' ShowDialog blocks here until the form closes; DrawInd events fire during that
                ' time and FormClosed restores the menu.
                .ShowDialog()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by the manage form for one edited indicator: it is recalculated over m_Ticks2Plot,
    ''' stored back under the same key and adopted as the current table before the panes are resized
    ''' and redrawn.
    ''' </summary>
    Private Sub DrawIndAfterEdit(ByVal htInds As Hashtable, ByVal iIndID As Int32)
        Try
            Dim ind As Indicator = CType(htInds.Item(iIndID), Indicator)
            ind = CalcStudy(m_Ticks2Plot, ind)
            htInds.Item(iIndID) = ind   'Replace the indicator
            m_htInds = htInds
            ReWorkHeight()
            DrawChart(False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the final table from the closing manage form, passes it to an open add-study form if
    ''' one exists, then resizes and redraws; the handlers are removed so the closed form keeps no
    ''' link to this chart.
    ''' </summary>
    Private Sub OnManageStudiesFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Try
            Dim ofrm As frmManageStudies = CType(sender, frmManageStudies)
            With ofrm
                m_htInds = .htInds
                If Not IsNothing(m_ofrmIndNew) AndAlso Not m_ofrmIndNew.IsDisposed Then
                    m_ofrmIndNew.VolInPriceChart = m_bVolInPriceChart
                    m_ofrmIndNew.htInds = m_htInds
                End If
                ReWorkHeight()
                DrawChart(False)
            End With
            RemoveHandler ofrm.DrawInd, AddressOf DrawIndAfterEdit
            RemoveHandler ofrm.FormClosed, AddressOf OnManageStudiesFormClosed
            cmsOpt_ManageStudies.Enabled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Private Sub cmnuInd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_AddStudy.Click
        Try
            ' The add-study form is non-modal and reused while it is alive, so repeated clicks
            ' refresh its inputs instead of opening new windows.
            If IsNothing(m_ofrmIndNew) OrElse m_ofrmIndNew.IsDisposed Then
                m_ofrmIndNew = New frmIndNew
            End If
            With m_ofrmIndNew
                .Owner = Me
                .ShowInTaskbar = False
                .Ticks2Plot = m_Ticks2Plot
                Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
                .InitPosn = New Point((rect.Height - m_ofrmIndNew.Height) \ 2, (rect.Width - m_ofrmIndNew.Width) \ 2)
                .Text = "Studies for " & m_sSymbol & "[" & m_iToken & "]"
                .VolInPriceChart = m_bVolInPriceChart
                .AdvCharts = m_bAdvCharts
                .LPs = m_objChStgs.LineProp
                ' Params falls back to an empty Hashtable so the study form always gets a table,
                ' even when the settings hold none.
                If IsNothing(m_objChStgs.Params) Then
                    .Params = New Hashtable
                Else
                    .Params = m_objChStgs.Params
                End If
                ' The add form also works on the chart's own table reference rather than a copy.
                .htInds = m_htInds
                .BringToFront()
                .Show()

            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the study splitter between price chart and study panes according to how many studies
    ''' are loaded; the table gives the price chart's share of the height in percent.
    ''' </summary>
    Private Sub ReWorkHeight()
        Try
            Dim iWorkHeight(9) As Integer
            iWorkHeight(0) = 100
            iWorkHeight(1) = 70
            iWorkHeight(2) = 70
            iWorkHeight(3) = 70
            iWorkHeight(4) = 68
            iWorkHeight(5) = 60
            iWorkHeight(6) = 58
            iWorkHeight(7) = 58
            iWorkHeight(8) = 52
            iWorkHeight(9) = 55

            Dim iTotal As Int32 = sptStudies.Height
            Dim iStudyCnt As Int32 = GetStudyCount()
            Dim iTotalStudies As Int32 = Min(iStudyCnt + 1, UBound(iWorkHeight))
            ' iWorkHeight is indexed by study count + 1, capped at the last index, so more than
            ' 8 studies share that entry. Example: sptStudies height 600 with 2 studies gives index 3, 70%, so
            ' 600 * 70 / 100 = 420 pixels for the price chart.
            Dim iChartHt As Int32 = iTotal * (iWorkHeight(iTotalStudies)) / 100

            ' With volume in the price chart the chart splitter is left alone; otherwise the price
            ' pane gets iChartHt.
            If Not m_bVolInPriceChart Then sptChart.SplitterDistance = iChartHt  'We need to increase the height of the price chart panel
            If iStudyCnt > 0 Then
                ' Collapsing and then expanding the panel makes it show again before
                ' SplitterDistance is set.
                sptStudies.Panel2Collapsed = True
                sptStudies.Panel2Collapsed = False
                If m_bVolInPriceChart Then 'Since no spacing betw studies
                    sptStudies.SplitterDistance = iChartHt
                Else 'Spacing betw studies
                    ' Besides the price chart, this adds one study's share of the remaining
                    ' height. Example: height 600 and 2 studies give index 3, 70%, so 420 +
                    ' CInt(600 * (30 / 3) / 100) = 420 + 60 = 480.
                    sptStudies.SplitterDistance = iChartHt + CInt(iTotal * ((100 - iWorkHeight(iTotalStudies)) / iTotalStudies) / 100)
                End If

            Else
                sptStudies.Panel2Collapsed = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_SaveStudies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_SaveStudies.Click
        Try
            ' The table is stored as element 0 of an ArrayList; LoadStudies reads the same element
            ' back, so both sides must keep this layout.
            Dim arr As New ArrayList
            arr.Add(m_htInds)

            ' Saved studies go in a file per user under the application folder, holding named
            ' entries.
            Dim ofrm As New clsSL(Application.StartupPath & "\" & m_sUserID & "\SavedStudies.dat", "")
            With ofrm
                .DialogTitle = "Saved Studies"
                .ColumnName = "Name of Saved Studies"
                ' m_sSavedStudiesName is passed as the current name, and a load updates it, so
                ' saving after a load offers the loaded set's name.
                .SaveList(arr, m_sSavedStudiesName, True)
                .Save2File()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmsOpt_LoadStudies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpt_LoadStudies.Click
        Try
            Dim ofrm As New clsSL(Application.StartupPath & "\" & m_sUserID & "\SavedStudies.dat", "")
            With ofrm
                .DialogTitle = "Saved Studies"
                .ColumnName = "Name of Saved Studies"
                .LoadList()
                ' An empty SelectedKey means no entry was chosen, and the current studies stay as
                ' they are.
                If .SelectedKey <> String.Empty Then
                    Dim arr As ArrayList = CType(.GetValue(.SelectedKey), ArrayList)
                    m_htInds = CType(arr(0), Hashtable)
                    m_sSavedStudiesName = .SelectedKey
                Else
                    Exit Sub
                End If
            End With
            ' DrawChart with its default recalculates studies, so loaded indicators are computed
            ' over the current ticks.
            DrawChart(False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tsmChgForeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmChgForeColor.Click
        Try
            ' Colours change only when the pointer tool is active and a drawing object is
            ' selected.
            If m_SelToolBtn.Equals(tsbPointer) AndAlso Not IsNothing(m_selObject) Then
                Dim ofrm As New ColorDialog
                ofrm.Color = m_selObject.ForeColor
                ofrm.ShowDialog()
                ' The object is assigned only when the colour really changed, including after the
                ' dialog is cancelled with the colour unchanged.
                If ofrm.Color <> m_selObject.ForeColor Then
                    m_selObject.ForeColor = ofrm.Color
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tsmChgFillColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmChgFillColor.Click
        Try
            ' Same rule as the fore colour change, applied to the fill colour.
            If m_SelToolBtn.Equals(tsbPointer) AndAlso Not IsNothing(m_selObject) Then
                Dim ofrm As New ColorDialog
                ofrm.Color = m_selObject.FillColor
                ofrm.ShowDialog()
                If ofrm.Color <> m_selObject.FillColor Then
                    m_selObject.FillColor = ofrm.Color
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnChartPeriodChanged()
        Try
            Dim bPeriodIntraDay As Boolean = m_ChartPeriod = eChartPeriod.periodIntraDay
            Dim bPeriodMultiDay As Boolean = m_ChartPeriod = eChartPeriod.periodMultiDayIntraDay
            ' Minute and hour periods are hidden only when the chart is intraday; daily, weekly
            ' and monthly items stay visible for every period.
            tsm0Min.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsm1Min.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsm2Min.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsm3Min.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsm5Min.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsm10Min.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsm15Min.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsm30Min.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsm1Hour.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsm4Hour.Visible = Not (bPeriodIntraDay AndAlso Not bPeriodMultiDay)
            tsmDaily.Visible = True
            tsmWeekly.Visible = True
            tsmMonthly.Visible = True

            ' Date separator lines are drawn for every period except single-day intraday.
            m_bDrawDateSepLine = Not bPeriodIntraDay

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the whole chart in a fixed order and returns each stage's time in milliseconds, each
    ''' followed by "|": twelve values from setup through time axis. bReDraw False rebuilds the
    ''' canvas and chart area, which size changes need; True only clears the existing canvas.
    ''' </summary>
    Public Function DrawChart(Optional ByVal bReDraw As Boolean = False, Optional ByVal bReCalcStudies As Boolean = True) As String
        Dim iNearestPriceLevel As Int32
        Dim sTiming As String = String.Empty
        Dim dtTmrStart As DateTime = Now
        Try
            ' Without a graphics object there is no canvas to draw on, so an empty timing string
            ' is returned.
            If m_grChart Is Nothing Then Return String.Empty
            If Not bReDraw Then
                SetupCanvas()
                m_ChArea = GetChartArea()
            Else
                ClearChartForm()
            End If
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            PlotGridLines()
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            Dim pGrid As New Pen(m_ChartColor.AxisLine)
            m_grChart.DrawLine(pGrid, 0, 0, picStatus.Width, 0)
            pGrid.Dispose()
            ' The outgoing data is kept before plotting replaces the current data.
            m_PrevData2Plot = m_Data2Plot

            If m_ChartType = eChartType.chartLine Then
                PlotLineChart()
            ElseIf m_ChartType = eChartType.chartBar Then
                PlotBarChart()
            ElseIf m_ChartType = eChartType.chartCandleStick OrElse m_ChartType = eChartType.chartAreaChart Then
                PlotCandleStickChart()
            End If
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            ' The flag is cleared before ResizeObjects, so a resize request is handled by just one
            ' redraw.
            If m_bResizeObj Then
                m_bResizeObj = False
                ResizeObjects()
            End If
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            PlotOAPLines()
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            PlotPivotPoints()
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            ' Studies are plotted every time but recalculated only when asked, so a redraw can
            ' reuse values already computed.
            If bReCalcStudies Then RecalcStudies()
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            PlotStudies()
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            ' Volume gets its own pane only when it is not drawn in the price chart, the same rule
            ' as the volume splitter.
            If Not m_bVolInPriceChart And tsbVol.Checked Then PlotVol()
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            PlotPriceVolScale()
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            ' The bitmaps are attached to the picture boxes before the best-5 and time axis
            ' stages.
            picChart.Image = m_bmpChart
            picVol.Image = m_bmpVol
            PlotBest5()
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now
            PlotTimeAxis()
            sTiming &= Now.Subtract(dtTmrStart).TotalMilliseconds & "|"
            dtTmrStart = Now

            '--- Reset the current nearest pt
            iNearestPriceLevel = GetDataPointAtPos(MousePosition.X)
            ' With no ticks there is no point to read, so the mouse info display is skipped; the
            ' data window is still updated.
            If m_Ticks2Plot.Length > 0 Then
                DispInfoAtMouse(m_Ticks2Plot(iNearestPriceLevel), GetPriceFromPosn(MousePosition.Y))
            End If
            ShowDataWnd(MousePosition)
            Return sTiming
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

End Class
