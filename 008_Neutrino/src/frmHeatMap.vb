' Shows a stock list as a grid of coloured tiles, one 100 by 50 pixel cell per instrument, each
' filled by its percent change from the previous close. LoadStockList turns the chosen list into
' tokens and Display builds the tiles, the grid and the timer. UpdateMW takes each market update;
' while Sort is running it only queues the update, otherwise it stores it on the UI thread and
' redraws. The timer calls Sort, which reorders the tiles by change and then replays the queue.
' Each tile's HtMapData lives both in m_HtMapElem, keyed by token, and in its cell's UserData, so
' every change is written to both. Clicks and menu items read the selected cell's UserData to open
' charts, depth, orders and chains.
Imports GalneVex
Imports ClassLibrary.mdlCommon
Imports ClassLibrary
Imports C1.Win.C1FlexGrid
Imports System.Threading
Imports CollectionMgmt
Imports TechStudies


Public Class frmHeatMap

    ''' <summary>
    ''' Per-user list file, in a folder under the startup path named by the user ID, with a shared
    ''' default beside it; both go to the clsSL constructor when the shared list object is first
    ''' made.
    ''' </summary>
    Private m_sStkListFile As String = Application.StartupPath & "\" & gblVar.UserID & "\StockList.dat"
    Private m_sDefStkList As String = Application.StartupPath & "\DefaultStockList.dat"
    ''' <summary>
    ''' Set by KeyDown and cleared after each OpenMD_Chart; only the Ctrl flag is read, and
    ''' OpenChart passes it on.
    ''' </summary>
    Private m_bAltPressed As Boolean
    Private m_bCtrlPressed As Boolean
    Private m_bShiftPressed As Boolean
    ''' <summary>
    ''' Created in Load; Display clears it and UpdatePicPosn iterates it, so both need Load to have
    ''' run first.
    ''' </summary>
    Private m_HtMaps As Collection
    ''' <summary>
    ''' Tiles keyed by token. HtMapData is a Structure, so a value read from here is a copy; every
    ''' change to row, col or MW is written back with the indexer.
    ''' </summary>
    Private m_HtMapElem As Dictionary(Of UInteger, HtMapData) = New Dictionary(Of UInteger, HtMapData)
    ''' <summary>
    ''' True only while Sort runs; UpdateMW checks it and queues updates in m_MW2Process rather than
    ''' touching the grid.
    ''' </summary>
    Private m_bSorting As Boolean
    ''' <summary>
    ''' Set by UpdateMW and consumed by OnTimerElapsed, which sorts only when it is set.
    ''' </summary>
    Private m_bNewData As Boolean
    ''' <summary>
    ''' One-shot timer (period -1), created by the first Display and re-armed by OnTimerElapsed and
    ''' UpdateMW.
    ''' </summary>
    Private m_timer As TimerPlus
    Private m_StockListName As String
    ''' <summary>
    ''' Updates that arrived during a sort; guarded by SyncLock, replayed and cleared at the end of
    ''' Sort.
    ''' </summary>
    Private m_MW2Process As List(Of MktWatch) = New List(Of MktWatch)
    ''' <summary>
    ''' Reset to 0 by LoadStockList; limits the quick 500 ms re-checks made when no new data has
    ''' come.
    ''' </summary>
    Private m_RefreshCnt As Integer
    ''' <summary>
    ''' Tile picked for Buy or Sell; the Hot properties read from it.
    ''' </summary>
    Private m_ActiveHtMapData As HtMapData

#Region "Grid related stuff"
    ''' <summary>
    ''' Indexes into m_BackColor, from the most negative change band to the most positive; cZERO is
    ''' for exactly 0 and cELEMENTS is the band count, 11.
    ''' </summary>
    Const cMINUS4 As Integer = 0
    Const cMINUS3 As Integer = 1
    Const cMINUS2 As Integer = 2
    Const cMINUS1 As Integer = 3
    Const cMINUS0 As Integer = 4
    Const cZERO As Integer = 5
    Const cPLUS0 As Integer = 6
    Const cPLUS1 As Integer = 7
    Const cPLUS2 As Integer = 8
    Const cPLUS3 As Integer = 9
    Const cPLUS4 As Integer = 10
    Const cELEMENTS As Integer = 11

    Private m_BackColor(cELEMENTS - 1) As Color
    Private m_fSymbol As Font
    Private m_fLastRate As Font
    Private m_fChg As Font
#End Region

    ''' <summary>
    ''' Sort writes its start and finish times and the sorted token order here; UpdateMW logs to
    ''' g_HMLog instead.
    ''' </summary>
    Private m_HMLog As clsWriteLog = New clsWriteLog(Application.StartupPath & "\logs\HMLog.txt")
#Region "Form Specific"
    ''' <summary>
    ''' rect carries the outer window bounds. Its size is turned into a client size by taking off
    ''' the border and title size; an empty size keeps the designer size.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objSettings As FormSettings.clsFormSettings = New FormSettings.clsFormSettings
        ' Set the form to pass settings events to
        objSettings.ParentForm = Me
        objSettings.FormName = Me.Name
        objSettings.UserId = gblVar.UserID
        objSettings.Location = rect.Location
        objSettings.CloseOnEscapeKey = True
        If rect.Size.IsEmpty = False Then
            ' E.g. rect 520x300 with Size 516x290 and ClientSize 500x260: the frame is 16x30, so
            ' the client size becomes 504x270.
            objSettings.ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
        End If
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
    End Sub
    ''' <summary>
    ''' Used in the caption; LoadStockList overwrites it with the selected list key.
    ''' </summary>
    WriteOnly Property StockListName() As String
        Set(ByVal value As String)
            m_StockListName = value
        End Set
    End Property
    ''' <summary>
    ''' The Hot properties describe m_ActiveHtMapData, which mnuBuy_Click sets just before it opens
    ''' the order form with this form as owner.
    ''' </summary>
    ReadOnly Property HotToken() As UInteger
        Get
            Return m_ActiveHtMapData.MW.Token
        End Get
    End Property

    ReadOnly Property HotBidRate() As Single
        Get
            Return m_ActiveHtMapData.MW.BidRate
        End Get
    End Property
    ReadOnly Property HotBidQty() As Int32
        Get
            Return m_ActiveHtMapData.MW.BidQty
        End Get
    End Property
    ReadOnly Property HotOffRate() As Single
        Get
            Return m_ActiveHtMapData.MW.OffRate
        End Get
    End Property
    ReadOnly Property HotOffQty() As Int32
        Get
            Return m_ActiveHtMapData.MW.OffQty
        End Get
    End Property
    ReadOnly Property HotLastRate() As Single
        Get
            Return m_ActiveHtMapData.MW.LastRate
        End Get
    End Property

    ''' <summary>
    ''' Click gives no coordinates, so the current mouse position is hit-tested. Fixed rows and
    ''' columns are ignored, and the cell is selected before OpenMD_Chart is called with the click
    ''' option.
    ''' </summary>
    Private Sub cfgScrips_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgScrips.Click
        Try
            Dim ht As HitTestInfo = cfgScrips.HitTest(cfgScrips.PointToClient(MousePosition))
            If ht.Row >= cfgScrips.Rows.Fixed AndAlso ht.Column >= cfgScrips.Cols.Fixed Then
                cfgScrips.Row = ht.Row
                cfgScrips.Col = ht.Column
                Dim obj As Object = cfgScrips.GetCellRange(ht.Row, ht.Column).UserData
                Dim HtMapData As HtMapData = If(obj Is Nothing, Nothing, obj)
                OpenMD_Chart(OpenWindowOption.Click, HtMapData.MW.Token)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same as Click, but the coordinates come from the MouseEventArgs and the double-click option
    ''' is passed on.
    ''' </summary>
    Private Sub cfgScrips_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgScrips.DoubleClick
        Try
            Dim mouseEv As MouseEventArgs = CType(e, MouseEventArgs)
            Dim ht As HitTestInfo = cfgScrips.HitTest(mouseEv.X, mouseEv.Y)
            If ht.Row >= cfgScrips.Rows.Fixed AndAlso ht.Column >= cfgScrips.Cols.Fixed Then
                cfgScrips.Row = ht.Row
                cfgScrips.Col = ht.Column
                Dim obj As Object = cfgScrips.GetCellRange(ht.Row, ht.Column).UserData
                Dim HtMapData As HtMapData = If(obj Is Nothing, Nothing, obj)
                OpenMD_Chart(OpenWindowOption.DoubleClick, HtMapData.MW.Token)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A right click selects the cell under the pointer, so the context menu handlers, which read
    ''' cfgScrips.Row and Col, act on that tile.
    ''' </summary>
    Private Sub cfgScrips_MouseDown(sender As Object, e As MouseEventArgs) Handles cfgScrips.MouseDown
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Right Then        'select the grid cell pointed by mouse click
                Dim r As HitTestInfo = cfgScrips.HitTest(e.X, e.Y)
                cfgScrips.Row = r.Row
                cfgScrips.Col = r.Column
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Paints only cells that carry UserData. Change is LastRate minus PClose and the percent goes
    ''' through Divide. E.g. PClose 200 and LastRate 206 give 6.00 and 3.0%, band cPLUS3. Text
    ''' positions are fixed pixel offsets that match the pixel-sized fonts made in Load: symbol at
    ''' the top, last rate 14 px below it, and change and percent side by side at 34 px.
    ''' </summary>
    Private Sub cfgScrips_OwnerDrawCell(ByVal sender As Object, ByVal e As OwnerDrawCellEventArgs) Handles cfgScrips.OwnerDrawCell
        Try
            Dim cr As CellRange = cfgScrips.GetCellRange(e.Row, e.Col)
            If cr.UserData IsNot Nothing Then
                Dim HtMapData As HtMapData = cr.UserData
                Dim chg As Single = HtMapData.MW.LastRate - HtMapData.MW.PClose
                Dim chgPerc As Single = Divide(chg, HtMapData.MW.PClose) * 100.0
                Dim iElem As Integer = GetBackColorElem(chgPerc)
                Dim cBackColor As Color = m_BackColor(iElem)
                Dim br As Brush = Brushes.Black
                Dim rect = e.Bounds
                Using brBack As New SolidBrush(cBackColor)
                    e.Graphics.FillRectangle(brBack, rect)
                End Using
                e.Graphics.DrawString(HtMapData.Symbol, m_fSymbol, br, rect.X - 1, rect.Y - 1)
                e.Graphics.DrawString(HtMapData.MW.LastRate.ToString("#,##0.00"), m_fLastRate, br, rect.X - 1, rect.Y + 14)
                e.Graphics.DrawString(chg.ToString("#,##0.00"), m_fChg, br, rect.X + 1, rect.Y + 34)
                e.Graphics.DrawString(chgPerc.ToString("#0.0") + "%", m_fChg, br, rect.X + 40, rect.Y + 34)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Boundaries use strict less-than, so exactly -4 falls in cMINUS3 and exactly 4 in cPLUS4.
    ''' E.g. -0.2 gives cMINUS0 and 0.5 gives cPLUS0. A NaN fails every test and returns cPLUS4.
    ''' </summary>
    Private Function GetBackColorElem(ByVal sngPerc As Single) As Integer
        If sngPerc < -4 Then Return cMINUS4
        If sngPerc < -3 Then Return cMINUS3
        If sngPerc < -2 Then Return cMINUS2
        If sngPerc < -1 Then Return cMINUS1
        If sngPerc < 0 Then Return cMINUS0
        If sngPerc = 0 Then Return cZERO
        If sngPerc < 1 Then Return cPLUS0
        If sngPerc < 2 Then Return cPLUS1
        If sngPerc < 3 Then Return cPLUS2
        If sngPerc < 4 Then Return cPLUS3
        Return cPLUS4
    End Function

    ''' <summary>
    ''' Records the modifier state on key down only; nothing here clears it on key up, so
    ''' OpenMD_Chart resets it after use.
    ''' </summary>
    Private Sub frmHeatMap_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            m_bAltPressed = e.Alt
            m_bShiftPressed = e.Shift
            m_bCtrlPressed = e.Control
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fonts are sized in pixels so the fixed text offsets in OwnerDrawCell fit the 100x50 cells.
    ''' The grid is owner-drawn and read-only.
    ''' </summary>
    Private Sub frmHeatMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Color.Black
            cfgScrips.BackColor = Color.Black

            If g_objSL Is Nothing Then
                g_objSL = New CollectionMgmt.clsSL(m_sStkListFile, m_sDefStkList)
            End If

            m_HtMaps = New Collection
            cfgScrips.DrawMode = DrawModeEnum.OwnerDraw
            cfgScrips.AllowAddNew = False
            cfgScrips.AllowDelete = False
            cfgScrips.AllowEditing = False

            m_fSymbol = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
            m_fLastRate = New Font("Arial", 20, FontStyle.Regular, GraphicsUnit.Pixel)
            m_fChg = New Font("Arial", 11, FontStyle.Regular, GraphicsUnit.Pixel)

            ' One colour per band, in the same order as the cMINUS4 to cPLUS4 indexes.
            m_BackColor = New Color() {Color.FromArgb(&HFF, &H0, &H0), Color.FromArgb(&HFF, &H32, &H32), Color.FromArgb(&HFF, &H64, &H64), _
                                        Color.FromArgb(&HFF, &H96, &H96), Color.FromArgb(&HFF, &HC8, &HC8), Color.FromArgb(&HF0, &HF0, &HF0), _
                                        Color.FromArgb(&HC8, &HFF, &HC8), Color.FromArgb(&H96, &HFF, &H96), Color.FromArgb(&H64, &HFF, &H64), _
                                        Color.FromArgb(&H32, &HFF, &H32), Color.FromArgb(&H0, &HFF, &H0)}


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' The sort timer stops with the window: its Sort would Invoke on the closed form.
    ''' </summary>
    Private Sub frmHeatMap_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If Not m_timer Is Nothing Then m_timer.Dispose()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub frmHeatMap_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim ctrl = GetChildAtPoint(e.Location)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Snaps the window to whole tiles after a resize. The tiles are not moved here; the next Sort
    ''' lays them out for the new width.
    ''' </summary>
    Private Sub frmHeatMap_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ReOrganize()
    End Sub

    ''' <summary>
    ''' Sends a token and the click kind to OpenMD_Chart.
    ''' </summary>
    Private Sub OnUserClick(ByVal iToken As UInteger)
        OpenMD_Chart(OpenWindowOption.Click, iToken)
    End Sub
    Private Sub OnUserDblClick(ByVal iToken As UInteger)
        OpenMD_Chart(OpenWindowOption.DoubleClick, iToken)
    End Sub
    ''' <summary>
    ''' The timer is stopped first so the callback cannot fire again while it runs. With new data it
    ''' sorts and re-arms for 15 s. Without new data it re-checks at 500 ms, at most four times
    ''' after a load (counts 0 to 3), then stays stopped until UpdateMW re-arms it.
    ''' </summary>
    Private Sub OnTimerElapsed(ByVal state As Object)
        Try
            m_timer.Change(-1, -1)
            If m_bNewData = True Then
                m_bNewData = False
                Sort()
                m_timer.Change(15000, -1)
            Else
                If m_RefreshCnt < 4 Then
                    m_RefreshCnt += 1
                    m_timer.Change(500, -1)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Context Menu related"
    ''' <summary>
    ''' Handles both Buy and Sell; the sender picks the order type. A token of 0 is treated as no
    ''' tile selected.
    ''' </summary>
    Private Sub mnuBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuy.Click, mnuSell.Click
        Try
            Dim obj As Object = cfgScrips.GetCellRange(cfgScrips.Row, cfgScrips.Col).UserData
            Dim ud As HtMapData = If(obj Is Nothing, Nothing, obj)
            If ud.MW.Token = 0 Then
                MsgBox("Please Select a Scrip, to place Order")
            Else
                m_ActiveHtMapData = ud
                If sender.Equals(mnuBuy) Then
                    OpenOrderForm(Me, eOrderType.Buy, New Rectangle(0, 0, 0, 0), False)
                ElseIf sender.Equals(mnuSell) Then
                    OpenOrderForm(Me, eOrderType.Sell, New Rectangle(0, 0, 0, 0), False)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub mnuContractInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContractInfo.Click
        Try
            Dim obj As Object = cfgScrips.GetCellRange(cfgScrips.Row, cfgScrips.Col).UserData
            Dim ud As HtMapData = If(obj Is Nothing, Nothing, obj)
            OpenContractSpec(ud.MW.Token, ud.MW)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the list dialog; the tiles are reloaded only when a key was selected.
    ''' </summary>
    Private Sub mnuLoadStockList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadStockList.Click
        Try
            If g_objSL Is Nothing Then
                g_objSL = New CollectionMgmt.clsSL(m_sStkListFile, m_sDefStkList)
            End If
            g_objSL.DialogTitle = "StockList"
            g_objSL.ColumnName = "Stock List Name"
            g_objSL.LoadList()
            If g_objSL.SelectedKey <> String.Empty Then
                LoadStockList()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a new market watch, under the main MDI window, holding the future chain of the
    ''' selected tile. The arrow key is sent after the window is shown and brought to front.
    ''' </summary>
    Private Sub mnuScrip_FutureChain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_FutureChain.Click
        Try
            Dim obj As Object = cfgScrips.GetCellRange(cfgScrips.Row, cfgScrips.Col).UserData
            Dim ud As HtMapData = If(obj Is Nothing, Nothing, obj)
            Dim aFut() As UInteger = g_objScripMaster.GetFutureChain(ud.MW.Token)
            If aFut.Length > 0 Then
                Dim frm As frmMarketWatch = New frmMarketWatch(0)
                With frm
                    .RestoreTokens = False
                    .MdiParent = g_objMDINeutrino
                    .ShowInTaskbar = False
                    .Show()
                    .BringToFront()
                    .AddScrips2MW(aFut, True, False)
                    .CloseOnEscapeKey = True
                    .FutureChain = True
                    .tlsAddScrip.Visible = False
                    SendKeys.Send("{Right}")
                End With
            Else
                MsgBox(ud.Symbol & " is not available in FNO segment. Or scripmaster is improper")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the option chain of the selected tile through the main window's OpenMarketWatch; an
    ''' empty chain gives a message instead.
    ''' </summary>
    Private Sub mnuScrip_OptionChain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScrip_OptionChain.Click
        Try
            Dim obj As Object = cfgScrips.GetCellRange(cfgScrips.Row, cfgScrips.Col).UserData
            Dim ud As HtMapData = If(obj Is Nothing, Nothing, obj)
            Dim aOpt() As UInteger = g_objScripMaster.GetOptionChain(ud.MW.Token, -1, "")
            If aOpt.Length > 0 Then
                g_objMDINeutrino.OpenMarketWatch(New Rectangle(0, 0, 0, 0), aOpt, "", True, "", 0, False, True)
            Else
                MsgBox(ud.Symbol & " is not available in FNO segment. Or scripmaster is improper")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reuses the shared tick list window unless it is missing or disposed. Cached ticks from
    ''' g_htTickData are shown when present; otherwise they are requested for the token.
    ''' </summary>
    Private Sub mnuTickList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTickList.Click
        Try
            Dim obj As Object = cfgScrips.GetCellRange(cfgScrips.Row, cfgScrips.Col).UserData
            Dim ud As HtMapData = If(obj Is Nothing, Nothing, obj)
            If g_objFrmTickList Is Nothing OrElse g_objFrmTickList.IsDisposed Then
                g_objFrmTickList = New frmTickList(New Rectangle(0, 0, 0, 0))
            End If
            With ud
                With g_objFrmTickList
                    .Token = ud.MW.Token
                    .ScripName = ud.Symbol
                    .IntraDay = True
                    .TimeInterval = 0
                    .Segment = GetExch(ud.MW.Segment) & GetExchType(ud.MW.Segment)
                    .MdiParent = g_objMDINeutrino
                    .Show()
                    If g_htTickData.Contains(ud.MW.Token) Then
                        g_objFrmTickList.DisplayData(g_htTickData(ud.MW.Token))
                    Else
                        RequestTickData(ud.MW.Token, 0, 0)
                    End If
                End With
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub mnuTickQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTickQuery.Click
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reuses the shared market alert window unless it is missing or disposed, and points it at the
    ''' selected tile's token.
    ''' </summary>
    Private Sub mnuMarketAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarketAlert.Click
        Try
            Dim obj As Object = cfgScrips.GetCellRange(cfgScrips.Row, cfgScrips.Col).UserData
            Dim ud As HtMapData = If(obj Is Nothing, Nothing, obj)
            If g_objfrmMktAlert Is Nothing OrElse g_objfrmMktAlert.IsDisposed Then g_objfrmMktAlert = New frmMarketAlert(New System.Drawing.Rectangle(0, 0, 0, 0))
            With g_objfrmMktAlert
                .MdiParent = g_objMDINeutrino
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objfrmMktAlert"
                .ScripCode = ud.MW.Token
                .Show()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Each entry is cast to HostedHeatMap; an entry of any other type throws, and the catch ends
    ''' the loop.
    ''' </summary>
    Private Sub UpdatePicPosn()
        Try
            For Each obj As HostedHeatMap In m_HtMaps
                obj.UpdatePosition()
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Resizes the window so its client area holds whole tiles plus 5 px. E.g. client width 530
    ''' with 23 tiles gives 5 columns and 5 rows, so the client becomes 505x255. A client narrower
    ''' than 100 px gives 0 columns; the Double division then yields infinity or NaN, and the
    ''' Integer conversion throws into the catch.
    ''' </summary>
    Private Sub ReOrganize()
        Try
            Dim fw As Integer = Me.Width - Me.ClientRectangle.Width
            Dim fh As Integer = Me.Height - Me.ClientRectangle.Height
            Dim width As Integer = Me.ClientRectangle.Width
            Dim cols As Integer = width \ 100
            Dim rows As Integer = Math.Ceiling(m_HtMapElem.Count / cols)
            Me.Width = cols * 100 + 5 + fw
            Me.Height = rows * 50 + 5 + fh
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' AndAlso binds tighter than OrElse, so each window opens when the mouse action matches its
    ''' own preference; one click can open both a chart and a depth window.
    ''' </summary>
    Private Sub OpenMD_Chart(ByVal MouseAction As OpenWindowOption, ByVal iToken As UInteger)
        Try
            If MouseAction = OpenWindowOption.Click AndAlso gblPref.OpenChartOn = eOpenOn.SingleClick OrElse _
               MouseAction = OpenWindowOption.DoubleClick AndAlso gblPref.OpenChartOn = eOpenOn.DoubleClick Then
                OpenChart(iToken, mdlStruct.eChartPeriod.eCHART_INTRADAY)
            End If
            If MouseAction = OpenWindowOption.Click AndAlso gblPref.OpenMktDepthOn = eOpenOn.SingleClick OrElse _
               MouseAction = OpenWindowOption.DoubleClick AndAlso gblPref.OpenMktDepthOn = eOpenOn.DoubleClick Then
                OpenMarketDepth(iToken)
            End If
            m_bAltPressed = False : m_bCtrlPressed = False : m_bShiftPressed = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The token must be on this map, or the indexer throws and the catch logs it. A quote with no
    ''' token yet gets the requested one.
    ''' </summary>
    Private Sub OpenMarketDepth(ByVal iToken As UInteger)
        Try
            Dim ud As HtMapData = m_HtMapElem(iToken)
            Dim MW As MktWatch = ud.MW
            If MW.Token = 0 Then MW.Token = iToken
            mdlCommon1.OpenMarketDepth(iToken, MW, New Rectangle(0, 0, 0, 0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the chart with the tile's latest open, high, low, average and previous close; the Ctrl
    ''' flag from KeyDown goes through to mdlChart.OpenChart.
    ''' </summary>
    Private Sub OpenChart(ByVal iToken As UInteger, _
               Optional ByVal ChartPeriod As TechStudies.mdlStruct.eChartPeriod = TechStudies.mdlStruct.eChartPeriod.IntraDay)
        Try
            Dim ud As HtMapData = m_HtMapElem(iToken)
            Dim udChartInfo As TechStudies.mdlStruct.ChartInfo = New TechStudies.mdlStruct.ChartInfo()
            With udChartInfo
                .Open = ud.MW.OpenRate
                .High = ud.MW.High
                .Low = ud.MW.Low
                .ATP = ud.MW.AvgRate
                .PrevClose = ud.MW.PClose
            End With
            mdlChart.OpenChart(m_bCtrlPressed, iToken, ud.Symbol, udChartInfo, New System.Drawing.Rectangle(0, 0, 0, 0), ChartPeriod, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A list value is either a UInteger() of tokens or a String() of entries. Numeric entries of
    ''' 999999000 or more are taken as tokens. Other entries are split on "|": field 0 gives segment
    ''' and type from its first two characters, field 1 the symbol, and field 2 "C" picks the first
    ''' expiry, any other value the second. Any other value needs two expiries; with one, aExp(1)
    ''' throws and the catch returns 0.
    ''' </summary>
    Private Function LoadStockList() As Integer
        Try
            Dim StklistName As Object = g_objSL.GetValue(g_objSL.SelectedKey) 'to get name of scrips as in Stklist 
            Dim aTokens() As UInteger = {}
            m_StockListName = g_objSL.SelectedKey
            Dim aStr() As String
            If TypeOf StklistName Is UInteger() Then
                aTokens = CType(StklistName, UInteger())
            ElseIf TypeOf StklistName Is String() Then
                aStr = CType(StklistName, String())
                For Each str As String In aStr
                    If Conv2Int(str) >= 999999000 Then
                        ' Grows the array by one, keeping the earlier tokens in order.
                        ReDim Preserve aTokens(aTokens.Length)
                        aTokens(aTokens.Length - 1) = Conv2UInt(str)
                    Else
                        Dim aFuture() As String = str.Split("|")       'SS|SD|NIFTY-I|XX ' F|C XX date
                        Dim ApiSegment As String = aFuture(0).Substring(0, 1)
                        Dim ApiSegmentType As String = aFuture(0).Substring(1, 1)
                        Dim ExchSeg As ExchSegment = GetSegment(ApiSegment, ApiSegmentType)
                        Dim aSymbol As String = aFuture(1)
                        Dim aExp() As String = g_objScripMaster.GetExpiries(ExchSeg, aSymbol, "XX", False)
                        If aExp.Length > 0 Then
                            Dim FutDate As String = aExp(0) 'Current month contract                            
                            If aFuture(2) <> "C" Then       'If user has chosen non Current contract
                                FutDate = aExp(1)
                            End If
                            Dim lToken As UInteger = g_objScripMaster.GetToken(ExchSeg, aSymbol, "XX", FutDate, "")
                            ReDim Preserve aTokens(aTokens.Length)
                            aTokens(aTokens.Length - 1) = lToken
                        End If
                    End If
                Next
            End If
            ' Reset before Display arms the timer at 500 ms, so a fresh list gets its quick
            ' re-checks again.
            m_RefreshCnt = 0
            Display(aTokens)
            ' Returns the count before Display drops tokens that have no symbol.
            RequestBCastData(aTokens)
            Return aTokens.Length
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' E.g. list "Banks" with 12 tiles gives "Heat Map :: Banks :: [12 Scrips]"; a parent, if
    ''' present, gets the same text.
    ''' </summary>
    Private Sub UpdateCaption(ByVal iScrips As Integer)
        Try
            Me.Text = "Heat Map :: " & m_StockListName & " :: " & "[" & iScrips & " Scrips]"
            If Not IsNothing(Me.Parent) Then
                Me.Parent.Text = Me.Text
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, re-invoking itself when called from elsewhere. It rebuilds every tile
    ''' from g_MWData, or from a bare quote carrying only the token, and arms the timer at 500 ms.
    ''' Tokens without a symbol are skipped. A token listed twice makes Dictionary.Add throw, and
    ''' the catch leaves the build unfinished.
    ''' </summary>
    Public Sub Display(ByVal aTokens() As UInteger)
        Try

            If Me.InvokeRequired Then
                Me.Invoke(New dgDisplay(AddressOf Display), {aTokens})
            Else
                m_HtMapElem.Clear()
                cfgScrips.Clear()
                cfgScrips.Rows.Count = 0
                cfgScrips.Cols.Count = 0
                If m_timer Is Nothing Then
                    m_timer = New TimerPlus(New System.Threading.TimerCallback(AddressOf OnTimerElapsed), Nothing, 500, -1)
                Else
                    m_timer.Change(500, -1)
                End If

                m_HtMaps.Clear()
                Dim cols As Integer = ClientRectangle.Width \ 100
                cfgScrips.Cols.Count = cols
                cfgScrips.Cols.DefaultSize = 100
                cfgScrips.Rows.DefaultSize = 50
                cfgScrips.Rows.Count = Math.Ceiling(aTokens.Length / cols)
                For jLoop As Integer = 0 To aTokens.Length - 1
                    Dim stMW As MktWatch = New MktWatch
                    If g_MWData.ContainsKey(aTokens(jLoop)) Then
                        stMW = g_MWData(aTokens(jLoop))
                    Else
                        stMW.Token = aTokens(jLoop)
                    End If
                    Dim sSymbol As String = g_objScripMaster.GetSymbol(aTokens(jLoop), "L")
                    If sSymbol <> String.Empty Then
                        Dim HtMapElem As New HtMapData
                        HtMapElem.MW = stMW
                        HtMapElem.Symbol = sSymbol
                        m_HtMapElem.Add(aTokens(jLoop), HtMapElem)
                    End If

                Next
                ' From here aTokens holds only the tiles that were kept, so placement and the
                ' caption count only those.
                ReDim aTokens(m_HtMapElem.Count - 1)
                m_HtMapElem.Keys.CopyTo(aTokens, 0)
                For jLoop As Integer = 0 To aTokens.Length - 1
                    ' E.g. with 5 columns, the tile at index 7 goes to row 1, column 2.
                    Dim iRow As Integer = jLoop \ cols
                    Dim iCol As Integer = jLoop Mod cols
                    Dim updateData As HtMapData = m_HtMapElem(aTokens(jLoop))
                    updateData.row = iRow : updateData.col = iCol
                    m_HtMapElem(aTokens(jLoop)) = updateData
                    Dim cr As CellRange = cfgScrips.GetCellRange(iRow, iCol)
                    cr.UserData = updateData
                Next
                ' Resizes to fit, orders by change and updates the caption.
                ReOrganize()
                Sort()
                UpdateCaption(aTokens.Length)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' During a sort the update is queued, before any thread check, and True is returned. Otherwise
    ''' it is marshalled to the UI thread and stored in both the dictionary and the cell. m_bNewData
    ''' is set even for tokens not on this map. An unknown token returns the default False.
    ''' </summary>
    Public Function UpdateMW(ByVal stMW As MktWatch) As Boolean
        Try

            If m_bSorting Then
                SyncLock (m_MW2Process)
                    m_MW2Process.Add(stMW)
                End SyncLock
                g_HMLog.Add(Now.ToString("HH:mm:ss.fff") & ",Added MW to memory varible " & stMW.Token & "-" & g_objScripMaster.GetSymbol(stMW.Token, "L"))
                Return True
            End If


            If Me.InvokeRequired Then
                Return CBool(Me.Invoke(New dgUpdateMW(AddressOf UpdateMW), {stMW}))
            Else
                m_bNewData = True
                If m_HtMapElem.ContainsKey(stMW.Token) Then
                    Dim ud As HtMapData = m_HtMapElem(stMW.Token)
                    ud.MW = stMW
                    m_HtMapElem(stMW.Token) = ud
                    Dim cr As CellRange = cfgScrips.GetCellRange(ud.row, ud.col)
                    cr.UserData = ud
                    g_HMLog.Add(Now.ToString("HH:mm:ss.fff") & ",Processed MW " & stMW.Token & "-" & g_objScripMaster.GetSymbol(stMW.Token, "L"))
                    cfgScrips.Redraw = True
                    ' Arms a sort 2 s ahead only when the timer reads idle; a pending 15 s or 500
                    ' ms due time is left alone.
                    If m_timer.DueTime = -1 Then m_timer.Change(2000, -1)
                    Return True
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Orders tiles by percent change, largest first. SortedDictionary needs unique keys, so a
    ''' taken key is raised by 0.001 until it is free. E.g. changes +2, +2 and -1 give keys 2, 2.001
    ''' and -1. After reversing, the second +2 tile comes first.
    ''' </summary>
    Public Sub Sort()
        Try

            If Me.InvokeRequired Then
                Me.Invoke(New dgSort(AddressOf Sort))
            Else
                m_bSorting = True
                m_HMLog.Add("Sorting started at " & Now.ToString("HH:mm:ss.ffff"))
                Dim aMW() As HtMapData
                ReDim aMW(m_HtMapElem.Count - 1)
                m_HtMapElem.Values.CopyTo(aMW, 0)
                Dim objSD As SortedDictionary(Of Double, UInteger) = New SortedDictionary(Of Double, UInteger)
                For jLoop As Integer = 0 To aMW.Length - 1
                    Dim dblKey As Double = (Divide(aMW(jLoop).MW.LastRate, aMW(jLoop).MW.PClose) - 1) * 100
                    Do While True
                        If objSD.ContainsKey(dblKey) Then
                            dblKey += 0.001
                        Else
                            Exit Do
                        End If
                    Loop
                    objSD.Add(dblKey, aMW(jLoop).MW.Token)
                Next
                Dim aToken() As UInteger
                ReDim aToken(m_HtMapElem.Count - 1)
                objSD.Values.CopyTo(aToken, 0)
                ' SortedDictionary yields ascending keys; reversing puts the biggest gain first.
                Array.Reverse(aToken)
                m_HMLog.Add("aToken()=" & String.Join(",", Array.ConvertAll(Of UInteger, String)(aToken, AddressOf Int2str)))
                ' The tiles follow the window's width: the grid takes the columns and rows of that
                ' width, as Display made them, so that no tile lands outside it.
                Dim cols As Integer = Me.ClientRectangle.Width \ 100
                cfgScrips.Clear()
                cfgScrips.Cols.Count = cols
                cfgScrips.Rows.Count = Math.Ceiling(aToken.Length / cols)
                For jLoop As Integer = 0 To aToken.Length - 1
                    ' Row and col are written back to both the dictionary and the cell so UpdateMW
                    ' finds the moved tile.
                    Dim ud As HtMapData = m_HtMapElem(aToken(jLoop))
                    Dim rowSorted, colSorted As Integer
                    rowSorted = jLoop \ cols
                    colSorted = jLoop Mod cols
                    ud.row = rowSorted : ud.col = colSorted
                    m_HtMapElem(aToken(jLoop)) = ud
                    Dim cr As CellRange = cfgScrips.GetCellRange(rowSorted, colSorted)
                    cr.UserData = ud
                Next
                ' Cleared before the replay, so the replayed UpdateMW calls apply directly instead
                ' of queueing again.
                m_bSorting = False
                SyncLock (m_MW2Process)
                    For Each MW In m_MW2Process
                        UpdateMW(MW)
                    Next
                    m_MW2Process.Clear()
                End SyncLock
                m_HMLog.Add("Sorting finished at " & Now.ToString("HH:mm:ss.ffff"))
                cfgScrips.Refresh()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Converter for Array.ConvertAll when logging the sorted tokens.
    ''' </summary>
    Private Function Int2str(ByVal Val As UInteger) As String
        Return Val.ToString()
    End Function

#Region "Communication with other windows"
    ''' <summary>
    ''' Acts only when the active control is a HeatMap, and uses that control's Token.
    ''' </summary>
    Public Sub OpenMktDepthWnd()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOpenMktDepthWnd(AddressOf OpenMktDepthWnd))
            Else
                Dim ctrl As HeatMap = TryCast(Me.ActiveControl, HeatMap)
                If Not ctrl Is Nothing Then
                    OpenMarketDepth(ctrl.Token)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Acts only when the active control is a HeatMap, and opens an intraday chart for its Token.
    ''' </summary>
    Public Sub OpenChartWnd(Optional ByVal ChartPeriod As TechStudies.mdlStruct.eChartPeriod = TechStudies.mdlStruct.eChartPeriod.IntraDay)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOpenChartWnd(AddressOf OpenChartWnd), {ChartPeriod})
            Else
                Dim ctrl As HeatMap = TryCast(Me.ActiveControl, HeatMap)
                If Not ctrl Is Nothing Then
                    OpenChart(ctrl.Token, TechStudies.mdlStruct.eChartPeriod.eCHART_INTRADAY)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Class & Structures"
    ''' <summary>
    ''' A tile's cell position, symbol and latest quote. Copies sit in m_HtMapElem and in cell
    ''' UserData, and Display, Sort and UpdateMW keep the two in step.
    ''' </summary>
    Private Structure HtMapData
        Dim row As Integer
        Dim col As Integer
        Dim Symbol As String
        Dim MW As MktWatch
    End Structure

    ''' <summary>
    ''' Delegates matching the public methods, so each can re-invoke itself on the UI thread through
    ''' Me.Invoke.
    ''' </summary>
    Private Delegate Sub dgDisplay(ByVal aTokens() As UInteger)
    Private Delegate Sub dgSort()
    Private Delegate Function dgUpdateMW(ByVal stMW As MktWatch) As Boolean
    Private Delegate Sub dgOpenMktDepthWnd()
    Private Delegate Sub dgOpenChartWnd(ByVal ChartPeriod As TechStudies.mdlStruct.eChartPeriod)
#End Region


End Class
