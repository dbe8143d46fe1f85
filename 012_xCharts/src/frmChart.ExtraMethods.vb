' Partial form code that moves chart settings between the settings object m_objChStgs and the
' form's menus, toolbar buttons and fields, and keeps drawn shapes, studies, canvases and live
' quote data in step with the chart. Saved settings are applied through GetDefaultSetting and
' gathered through GetCurrSettings, and both go through SetChartType for the chart style. Canvas
' bitmaps and Graphics objects are rebuilt together in SetupCanvas, then handed to ClearChartForm.
' Public methods that worker threads may call (DispMsg, SetupCanvas, UpdateBest5, ProcessBidOffer)
' first re-invoke themselves on the UI thread when InvokeRequired is true.
#Region " Imports "

Imports System.Drawing.Drawing2D

Imports DrawingObjects

Imports ClassLibrary
Imports ClassLibrary.mdlCommon

Imports TechStudies
Imports TechStudies.mdlStruct

Imports GalneVex.Custom

#End Region

Partial Public Class frmChart
    Inherits Form

#Region " clsChartSettings "

    ''' <summary>
    ''' Copies the current form state into m_objChStgs and returns whatever its SetValues yields. On
    ''' any exception it logs the error and returns Nothing, so callers must allow for a null list.
    ''' </summary>
    Private Function GetCurrSettings() As ArrayList
        Try
            '>> Set ChartType and Period
            m_objChStgs.ChartType = m_ChartType
            m_objChStgs.Period = m_iTimeInterval
            m_objChStgs.DispJapCandleSticks = m_bDispJapCandleSticks
            '>> Set Positions
            Dim stPosn As New stPosn
            With stPosn
                .ChartSptDist = sptChart.SplitterDistance
                .VolSptDist = sptStudies.SplitterDistance
                .WindowState = Me.WindowState
            End With
            m_objChStgs.Posn = stPosn
            '>> Set Display Parameters
            Dim stDisplay As New stDisplay
            With stDisplay
                .Volume = tsbVol.Checked
                .VolInChart = cmsOpt_VolInChart.Checked
                ' The Studies flag is true whenever at least one indicator is loaded, whatever the
                ' menu check shows.
                .Studies = (m_htInds.Count > 0)
                .LeftAxis = cmsOpt_LeftXAxis.Checked
                .RightAxis = cmsOpt_RightXAxis.Checked
                .GridLines = tsbChartGrid.Checked
                .OAPLines = cmsOpt_ShowLines.Checked
                .Best5Lines = cmsOpt_ShowBest5BO.Checked

            End With
            m_objChStgs.Display = stDisplay
            '>> Set colors
            m_objChStgs.ChartColor = m_ChartColor
            '>> Get the current Indicators' list
            Return m_objChStgs.SetValues
        Catch e As Exception
            ErrorLog(e)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads saved defaults into m_objChStgs and then pushes each value onto the form's controls
    ''' and fields. An empty list from the file means no saved settings, so factory settings are
    ''' restored instead; otherwise only the first stored entry is used.
    ''' </summary>
    Private Sub GetDefaultSetting()
        Try
            '>> Get the neutrino Defaults
            Dim arr As ArrayList = m_objChStgs.GetDefValFromFile
            If arr.Count = 0 Then
                '>> We have a brand new user
                m_objChStgs.RestoreAllFactorySettings()
            Else
                m_objChStgs.GetValues(arr.Item(0))
            End If
            '>> Set ChartType and Period
            SetChartType(m_objChStgs.ChartType)
            ' TimeInterval is assigned as a property, so its setter runs with the saved period.
            TimeInterval() = m_objChStgs.Period()
            m_bDispJapCandleSticks = m_objChStgs.DispJapCandleSticks
            '>> Set Display Parameters
            Dim stDisplay As stDisplay = m_objChStgs.Display
            With stDisplay
                tsbVol.Checked = .Volume
                m_bVolInPriceChart = .VolInChart
                cmsOpt_VolInChart.Checked = .VolInChart
                cmsOpt_ManageStudies.Checked = .Studies
                cmsOpt_LeftXAxis.Checked = .LeftAxis
                cmsOpt_RightXAxis.Checked = .RightAxis
                tsbChartGrid.Checked = .GridLines
                cmsOpt_ShowLines.Checked = .OAPLines
                cmsOpt_ShowBest5BO.Checked = .Best5Lines
            End With
            '>> Set colors
            m_ChartColor = m_objChStgs.ChartColor
            '>> Set Indicators
            m_htInds = m_objChStgs.Ind
            '>> Set Drawing Objects
            If Not m_objChStgs.DrawObjects Is Nothing Then
                ' When no drawing objects were saved, the form's existing m_DrawObjs list is left
                ' in place.
                m_DrawObjs = m_objChStgs.DrawObjects
            End If
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

#End Region

#Region " Set Chart Type "

    ''' <summary>
    ''' Turns a letter code into a chart type. InStr is case-insensitive here, so "L", "B" and "C"
    ''' give positions 1, 2 and 3, which become 0, 1 and 2; a code not found gives 0 - 1 = -1.
    ''' </summary>
    Private Function SetChartType(ByVal sChartType As String) As Boolean
        Dim eType As eChartType = InStr("LBC", sChartType, CompareMethod.Text) - 1
        Return SetChartType(eType)
    End Function
    ''' <summary>
    ''' Returns False and does nothing when the requested type is already active; otherwise it
    ''' stores the type, redraws only if ticks are loaded and updates the menu.
    ''' </summary>
    Private Function SetChartType(ByVal ChartType As eChartType) As Boolean

        If ChartType = m_ChartType Then Return False
        m_ChartType = ChartType
        If m_Ticks.Length > 0 Then
            DrawChart(True, True)
        End If

        'Close currently selected 'ChartType' and open current selection
        tsmLineChart.Checked = m_ChartType = eChartType.ctLine
        ' Each menu item is disabled while it is checked, so the active type cannot be chosen
        ' again.
        tsmLineChart.Enabled = Not tsmLineChart.Checked
        tsmBarChart.Checked = m_ChartType = eChartType.ctBar
        tsmBarChart.Enabled = Not tsmBarChart.Checked
        tsmCandleChart.Checked = m_ChartType = eChartType.ctCandle
        tsmCandleChart.Enabled = Not tsmCandleChart.Checked
        tsmJapCndlChart.Checked = m_ChartType = eChartType.ctJapaneseCandle
        tsmJapCndlChart.Enabled = Not tsmJapCndlChart.Checked

        ' The M0 period item is usable only while the line chart is selected.
        tsm0Min.Enabled = tsmLineChart.Checked

        Return True
    End Function

#End Region

#Region " Draw Objects "

    ''' <summary>
    ''' Scans m_DrawObjs in list order and returns the first object whose IsAt reports a hit, so an
    ''' earlier object wins where shapes overlap. Returns Nothing when no object is hit or an error
    ''' occurs.
    ''' </summary>
    Private Function GetObjectAtMouse(ByVal x As Integer, ByVal y As Integer) As clsDrawObject
        Try
            Dim drawObj As clsDrawObject, drawFound As clsDrawObject
            drawFound = Nothing
            For Each drawObj In m_DrawObjs
                If drawObj.IsAt(New Point(x, y)) Then
                    drawFound = drawObj
                    Exit For
                End If
            Next
            Return drawFound
        Catch e As Exception
            ErrorLog(e)
            Return Nothing
        End Try
    End Function

#End Region

#Region " Extra Methods "

    Private Sub CreateIcons()
        Try
            tsbPointer.Image = ArrowIcon()
            tsbCrosshair.Image = CrosshairIcon()

            ' These split buttons get their Tag cross-linked below with the matching dropdown
            ' button, so either one can reach its partner through Tag.
            m_ShadowBtns = New ToolStripButton() {tsbChart, tsbLines, tsbShapes, tsbFib, tsbPeriods}

            tsbChart.Image = LineChartIcon()
            tsbChart.ToolTipText = tsmLineChart.ToolTipText
            tsbChart.Tag = tsdbChart
            tsdbChart.Tag = tsbChart
            tsmLineChart.Image = LineChartIcon()
            tsmBarChart.Image = BarChartIcon()
            tsmCandleChart.Image = CandleChartIcon()

            tsbLines.Image = TrendLineIcon()
            tsbLines.ToolTipText = tsmTrendLine.ToolTipText
            tsbLines.Tag = tsdbLines
            tsdbLines.Tag = tsbLines
            tsmTrendLine.Image = TrendLineIcon()
            tsmVertLine.Image = VertLineIcon()
            tsmHorizLine.Image = HorizLineIcon()

            tsbShapes.Image = RectIcon()
            tsbShapes.ToolTipText = tsmRect.ToolTipText
            tsbShapes.Tag = tsdbShapes
            tsdbShapes.Tag = tsbShapes
            tsmRect.Image = RectIcon()
            tsmCircle.Image = CircleIcon()

            tsbFib.Image = FibRetIcon()
            tsbFib.ToolTipText = tsmFibRet.ToolTipText
            tsbFib.Tag = tsdbFib
            tsdbFib.Tag = tsbFib
            tsmFibRet.Image = FibRetIcon()
            tsmFibFan.Image = FibFanIcon()
            tsmFibArc.Image = FibArcIcon()

            tsbChartGrid.Image = ChartGridIcon()
            tsbVol.Image = ChartVolIcon()
            tsbDataWnd.Image = DataWndIcon()

            ' saPerIcons and m_aPerTsms are parallel arrays indexed together in the loop below, so
            ' both must keep the same length and order (13 entries).
            Dim saPerIcons() As String = New String() {"M0", "M1", "M2", "M3", "M5", "M10", "M15", "M30", "H1", "H4", "D1", "W1", "MN"}
            m_aPerTsms = New ToolStripMenuItem() {tsm0Min, tsm1Min, tsm2Min, tsm3Min, tsm5Min, tsm10Min, tsm15Min, tsm30Min, tsm1Hour, tsm4Hour, tsmDaily, tsmWeekly, tsmMonthly}
            ' The periods button starts with the icon and tooltip of the first period entry.
            tsbPeriods.Image = PeriodIcon(saPerIcons(0))
            tsbPeriods.ToolTipText = m_aPerTsms(0).ToolTipText
            tsbPeriods.Tag = tsdbPeriods
            tsdbPeriods.Tag = tsbPeriods
            For i As Integer = 0 To saPerIcons.Length - 1
                m_aPerTsms(i).Image = PeriodIcon(saPerIcons(i))
            Next i
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes each drawn object's pixel coordinates after the view changes, using stored data
    ''' positions and prices, and passes them to OnZoom with the chart area offset by the top-left
    ''' padding.
    ''' </summary>
    Private Sub ResizeObjects()
        Try
            Dim rect As New Rectangle(New Point(m_Padding.Left, m_Padding.Top), GetChartArea)
            Dim x1 As Single, x2 As Single, y1 As Single, y2 As Single
            Dim l As clsDrawObject
            For Each l In m_DrawObjs
                If TypeOf l Is clsHorizLine Then
                    ' Horizontal lines keep their stored X ends because they are not tied to data
                    ' elements.
                    x1 = l.X1 : x2 = l.X2
                Else
                    x1 = GetXfromDataPt(l.StartElem)
                    ' A vertical line uses one element for both ends, so x2 equals x1.
                    If TypeOf l Is clsVertLine Then x2 = x1 Else x2 = GetXfromDataPt(l.EndElem)
                End If

                If TypeOf l Is clsVertLine Then
                    ' Vertical lines keep their stored Y ends since they have no price.
                    y1 = l.Y1 : y2 = l.Y2
                Else
                    y1 = GetYfromPrice(l.Price1)
                    If TypeOf l Is clsHorizLine Then
                        y2 = y1
                    Else
                        y2 = GetYfromPrice(l.Price2)
                    End If
                End If
                ' These object types are given the high and low of the drawn price range, as well
                ' as their coordinates.
                If (TypeOf l Is clsHorizLine) OrElse _
                    (TypeOf l Is clsFibonacciLines) OrElse _
                    (TypeOf l Is clsCrosshair) Then

                    l.HighestHigh = m_ChartInfo.DrawHigh
                    l.LowestLow = m_ChartInfo.DrawLow
                End If

                l.OnZoom(x1, y1, x2, y2, rect)
            Next l
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates every loaded indicator against m_Ticks2Plot and stores each result back under
    ''' its own key.
    ''' </summary>
    Private Sub RecalcStudies()
        Try
            ' The loop enumerates a clone because writing into m_htInds while enumerating it would
            ' make a Hashtable enumerator throw.
            Dim htCurr As Hashtable = CType(m_htInds.Clone, Hashtable)
            Dim dEntry As DictionaryEntry, ind As Indicator
            Dim idEnum As IDictionaryEnumerator = htCurr.GetEnumerator
            While idEnum.MoveNext
                dEntry = CType(idEnum.Current, DictionaryEntry)
                ind = CType(dEntry.Value, Indicator)
                ind = CalcStudy(m_Ticks2Plot, ind)
                m_htInds(dEntry.Key) = ind
            End While
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the shared data window, creating a new one only when none exists or the old one was
    ''' disposed.
    ''' </summary>
    Private Sub OpenDataWnd()
        Try
            If IsNothing(g_ofrmDataWnd) OrElse g_ofrmDataWnd.IsDisposed = True Then g_ofrmDataWnd = New frmDataWnd(m_sUserID)
            Dim ofrmDataWnd As frmDataWnd = g_ofrmDataWnd
            ShowDataWnd(MousePosition)


            ofrmDataWnd.Owner = Me
            ofrmDataWnd.BringToFront()
            ofrmDataWnd.ShowInTaskbar = False
            ' Removing the handlers before adding them keeps repeated opens from attaching
            ' DataWndShown and DataWndClosed more than once; RemoveHandler does nothing if the
            ' handler was not attached.
            RemoveHandler ofrmDataWnd.Shown, AddressOf DataWndShown
            RemoveHandler ofrmDataWnd.FormClosed, AddressOf DataWndClosed
            AddHandler ofrmDataWnd.Shown, AddressOf DataWndShown
            AddHandler ofrmDataWnd.FormClosed, AddressOf DataWndClosed
            ofrmDataWnd.Show()
            ' This clears only the local reference; g_ofrmDataWnd still holds the window.
            ofrmDataWnd = Nothing
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a modal options dialog for one indicator, filled from its options, parameters and aLP,
    ''' and tagged with iKey so the close handler can find the entry.
    ''' </summary>
    Private Sub OpenOptForm(ByVal stInd As Indicator, ByVal iIndID As Integer, ByVal iKey As Integer)
        Try
            Dim ofrmOptions As New frmOptions
            With ofrmOptions
                .Ctls = stInd.Options.Ctls
                .xtbProps = stInd.Options.xtbProps
                .Params = stInd.Params
                .LPs = stInd.aLP
                .IndID = stInd.Study
                .Key = iKey
                .Text = "Options for " & stInd.Options.IndName
            End With
            ' Centres the dialog over this form with integer division; for example Left 100, Width
            ' 800 and a dialog Width of 400 give 100 + 400 \ 2 = 300.
            ofrmOptions.InitPosn = New Point(Me.Left + (Me.Width - ofrmOptions.Width) \ 2, Me.Top + (Me.Height - ofrmOptions.Height) \ 2)

            ofrmOptions.ShowInTaskbar = False
            AddHandler ofrmOptions.FormClosed, AddressOf OnOptFormClosed
            ofrmOptions.Editing = True
            ' ShowDialog blocks until the dialog closes, so OnOptFormClosed has run before Dispose
            ' is called.
            ofrmOptions.ShowDialog()
            ofrmOptions.Dispose()
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub
    ''' <summary>
    ''' Maps a click point in picStudies to an indicator key. The box height is split into equal
    ''' bands, one per study (Study above 100), and the band number is matched against each
    ''' indicator's SubChart. For example, with height 300, 3 studies and Y = 150, floor(150 * 3 /
    ''' 300) + 1 = 2. Returns -1 when no key matches or an error occurs.
    ''' </summary>
    Private Function GetSelInd(ByVal loc As System.Drawing.Point) As Integer
        Try
            Dim htInds As Hashtable = CType(m_htInds.Clone, Hashtable), de As DictionaryEntry, ind As Indicator
            Dim iStud As Integer = 0, iInd As Integer = 0
            For Each de In htInds
                ind = de.Value
                If ind.Study > 100 Then iStud += 1 Else iInd += 1
            Next de
            Dim iSub As Integer = Math.Floor(loc.Y * iStud / picStudies.Height) + 1
            Dim iIndCnt As Integer = -1
            Dim iKey As Integer = 0
            ' Keys are read as integers 0 to Count - 1, and the first match in key order is
            ' returned.
            For iKey = 0 To m_htInds.Count - 1
                ind = m_htInds(iKey)
                If ind.Study > 100 Then iIndCnt += 1
                If ind.SubChart = iSub Then Return iKey
            Next iKey
        Catch e As Exception
            ErrorLog(e)
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Counts indicators drawn in their own sub-chart, using the same Study above 100 test as
    ''' GetSelInd.
    ''' </summary>
    Private Function GetStudyCount() As Integer
        Try
            Dim iCnt As Integer = 0
            For Each dEntry As DictionaryEntry In m_htInds
                Dim ind As Indicator = dEntry.Value
                If ind.Study > 100 Then iCnt += 1
            Next dEntry
            Return iCnt
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Function


    ''' <summary>
    ''' Sets the window title from download progress: a positive count shows the packets still left,
    ''' 0 shows the symbol with the last tick and -1 reports no server data. Other negative values
    ''' leave the title unchanged.
    ''' </summary>
    Public Sub DispMsg(ByVal iDataPktsLeft As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New dgDispMsg(AddressOf DispMsg), iDataPktsLeft)
        Else
            Try
                If iDataPktsLeft > 0 Then
                    Me.Text = "Downloading Tick Data ...[" & iDataPktsLeft.ToString & "]"
                ElseIf iDataPktsLeft = 0 Then
                    Dim oTick As New TickData
                    If m_Ticks.Length > 0 Then
                        oTick = m_Ticks(m_Ticks.Length - 1)
                        ' The title shows the token, the symbol, the last tick's volume and close,
                        ' and its time.
                        Me.Text = Trim("[" & m_iToken & "]" & m_sSymbol & "-" & oTick.Vol.ToString & "@" & oTick.Close & " at " & Format(oTick.dt, "HH:mm:ss"))
                        If m_ChartInfo.PrevClose <> 0 Then
                            ' Appends the change from the previous close to one decimal place; for
                            ' example Close 105 against PrevClose 100 gives (1.05 - 1) * 100 =
                            ' 5.0%. It is skipped when PrevClose is 0 to avoid dividing by zero.
                            Me.Text &= " " & ((oTick.Close / m_ChartInfo.PrevClose - 1) * 100).ToString("#0.0") & "%"
                        End If
                    Else
                        Me.Text = Trim("[" & m_iToken & "]" & m_sSymbol)
                    End If
                ElseIf iDataPktsLeft = -1 Then
                    Me.Text = m_sSymbol & ": No data available on Server"
                End If
            Catch e As Exception
                ErrorLog(e)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds each canvas bitmap and its Graphics object to fit the current picture box sizes,
    ''' then has ClearChartForm use them.
    ''' </summary>
    Public Sub SetupCanvas()

        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgSetupCanvas(AddressOf SetupCanvas))
            Else
                ' Each canvas matches its picture box's display size. New Bitmap throws on a zero
                ' width or height.
                ' The old bitmaps stay shown until ClearChartForm puts the new ones in the boxes.
                Dim aOld() As Bitmap = {m_bmpChart, m_bmpVol, m_bmpTime, m_bmpStat, m_bmpStudies}
                m_bmpChart = New Bitmap(Me.picChart.DisplayRectangle.Width, Me.picChart.DisplayRectangle.Height)
                ' The old Graphics is disposed before a new one is made for the replaced bitmap.
                DisposeOld(m_grChart)
                m_grChart = Graphics.FromImage(Me.m_bmpChart)

                m_bmpVol = New Bitmap(Me.picVol.DisplayRectangle.Width, Me.picVol.DisplayRectangle.Height)
                DisposeOld(m_grVol)
                m_grVol = Graphics.FromImage(Me.m_bmpVol)

                Dim szTime As New Size(Me.picTime.DisplayRectangle.Width, Me.picTime.DisplayRectangle.Height)
                ' When the time box has no area, the old bitmap is kept and a new Graphics is made
                ' on it.
                If szTime.Width > 0 AndAlso szTime.Height > 0 Then
                    m_bmpTime = New Bitmap(szTime.Width, szTime.Height)
                End If
                DisposeOld(m_grTime)
                m_grTime = Graphics.FromImage(m_bmpTime)
                m_grTime.SmoothingMode = SmoothingMode.AntiAlias

                Dim szStat As New Size(picStatus.DisplayRectangle.Width, picStatus.DisplayRectangle.Height)
                ' The status canvas follows the same rule: its bitmap is replaced only when both
                ' sides are positive.
                If szStat.Width > 0 AndAlso szStat.Height > 0 Then
                    m_bmpStat = New Bitmap(szStat.Width, szStat.Height)
                End If
                DisposeOld(m_grStat)
                m_grStat = Graphics.FromImage(m_bmpStat)
                m_grStat.SmoothingMode = SmoothingMode.AntiAlias

                m_bmpStudies = New Bitmap(Me.picStudies.DisplayRectangle.Width, Me.picStudies.DisplayRectangle.Height)
                DisposeOld(m_grStudies)
                m_grStudies = Graphics.FromImage(Me.m_bmpStudies)

                ClearChartForm()
                For Each bmp As Bitmap In aOld
                    ' Old bitmaps are disposed only if they are no longer among the current ones,
                    ' since the time and status bitmaps may have been kept above.
                    If Array.IndexOf(New Bitmap() {m_bmpChart, m_bmpVol, m_bmpTime, m_bmpStat, m_bmpStudies}, bmp) < 0 Then DisposeOld(bmp)
                Next
            End If
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

    ''' <summary>
    ''' Null-tolerant Dispose helper used for both bitmaps and Graphics objects.
    ''' </summary>
    Private Sub DisposeOld(ByVal obj As IDisposable)
        If obj IsNot Nothing Then obj.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the best-five book from a table where rows 0 to 4 are bids and rows 5 to 9 are
    ''' asks, with quantity in column 0 and price in column 1. The table needs at least 10 rows and
    ''' 2 columns.
    ''' </summary>
    Public Sub UpdateBest5(ByVal aBidOff(,) As Single)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdateBest5(AddressOf UpdateBest5), aBidOff)
            Else
                ' Fresh five-element arrays (indexes 0 to 4) are made on each call, so no values
                ' from an earlier update remain.
                m_stBest5.Bid = New Best5(4) {}
                m_stBest5.Ask = New Best5(4) {}
                Dim i As Integer
                For i = 0 To 4
                    m_stBest5.Bid(i).Qty = aBidOff(i, 0)
                    m_stBest5.Bid(i).Price = aBidOff(i, 1)
                Next i
                For i = 5 To 9
                    m_stBest5.Ask(i - 5).Qty = aBidOff(i, 0)
                    m_stBest5.Ask(i - 5).Price = aBidOff(i, 1)
                Next i
            End If
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the best-five book like UpdateBest5, but from market depth entries: Data 0 to 4 become
    ''' bids and Data 5 to 9 become asks 0 to 4.
    ''' </summary>
    Public Sub ProcessBidOffer(ByVal stMD As MktDepth)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgProcessBidOffer(AddressOf ProcessBidOffer), stMD)
            Else
                m_stBest5.Bid = New Best5(4) {}
                m_stBest5.Ask = New Best5(4) {}
                Dim i As Integer
                For i = 0 To 4
                    m_stBest5.Bid(i).Qty = stMD.Data(i).Qty
                    m_stBest5.Bid(i).Price = stMD.Data(i).Price
                Next i
                For i = 5 To 9
                    m_stBest5.Ask(i - 5).Qty = stMD.Data(i).Qty
                    m_stBest5.Ask(i - 5).Price = stMD.Data(i).Price
                Next i
            End If
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub

#End Region

End Class
