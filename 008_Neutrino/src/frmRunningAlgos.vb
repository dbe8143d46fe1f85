' Shows every algo held in g_objRngAlgos as one row of the cfgAlgos grid, with live buttons over
' each row to pause or resume it, stop or start it, and open its order book, trade book, net
' position and message log. The constructor applies saved form and grid settings and subscribes
' AfterFormLoad, which fills the rows through DispData and hides the ATS-only columns when
' gblVar.ATSMode is off. Each row's buttons live in six Collections keyed by the algo ID as a
' string, and that same ID sits in the StratID cell, so a row, its buttons and its algo are tied
' together only by this key. Because the buttons are separate controls floating over the grid,
' every resize, scroll, sort, column drag or row add and delete calls UpdateBtnPosn to realign
' them. DispData may be called from other threads, while UpdatePL writes to the grid directly.
Imports C1.Win.C1FlexGrid
Imports ClassLibrary.mdlCommon

Public Class frmRunningAlgos
    ''' <summary>
    ''' Grid column names, used as keys for cells and for the columns that host buttons; the StratID
    ''' column holds the algo ID that every lookup in this form goes through.
    ''' </summary>
    Private Const cALGONAME As String = "AlgoName"
    Private Const cSTOCKLIST As String = "StockList"
    Private Const cPARAMS As String = "Params"
    Private Const cBTNPAUSE As String = "btnPause"
    Private Const cBTNORDBK As String = "btnOrdBk"
    Private Const cBTNTRDBK As String = "btnTrdBk"
    Private Const cBTNNP As String = "btnNP"
    Private Const cBTNMSGLOG As String = "btnMsgLog"
    Private Const cPROFLOSS As String = "ProfLoss"
    Private Const cBTNSTOP As String = "btnStop"
    Private Const cSTRATID As String = "StratID"

    ''' <summary>
    ''' Lets DispData re-invoke itself on the form's UI thread when it is called from another
    ''' thread.
    ''' </summary>
    Private Delegate Sub dgDispData(ByVal objAlgo As clsAlgo)
    Private Delegate Sub dgUpdatePL(ByVal iStratID As Integer, ByVal sngPL As Single)

    ''' <summary>
    ''' One tooltip for the whole grid; its text is rebuilt on every hover for the row under the
    ''' mouse.
    ''' </summary>
    Private m_ToolTip As New ToolTip()
    ''' <summary>
    ''' Each collection holds one HostedButton per displayed algo, keyed by AlgoID.ToString, so a
    ''' row's six buttons share one key and can be found and removed together.
    ''' </summary>
    Private m_PauseBtns As New Collection
    Private m_OrdBkBtns As New Collection
    Private m_TrdBkBtns As New Collection
    Private m_NetPosnBtns As New Collection
    Private m_MsgLogBtns As New Collection
    Private m_StopBtns As New Collection


    ''' <summary>
    ''' rect gives the outer bounds to open at. An empty size keeps the designed size; otherwise the
    ''' border thickness is subtracted so the whole window fits rect. For example, an 800x600 rect
    ''' on a form whose Size exceeds its ClientSize by 16x39 gives a ClientSize of 784x561.
    ''' </summary>
    Public Sub New(ByVal rect As System.Drawing.Rectangle)
        Dim objForm As FormSettings.clsFormSettings
        Dim objGrid As GridSettings.clsGridSettings

        InitializeComponent()
        objForm = New FormSettings.clsFormSettings()
        With objForm
            .ParentForm = Me
            .FormName = Me.Name
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then
                .ClientSize = System.Drawing.Size.Subtract(rect.Size, (System.Drawing.Size.Subtract(Me.Size, Me.ClientSize)))
            End If
            ' Only the black colour scheme changes the colours: a dark grey background with light
            ' steel blue text.
            If gBrokerRights.ColorScheme.ToArgb = Drawing.Color.Black.ToArgb Then
                Me.BackColor = Color.FromArgb(90, 90, 90)
                Me.ForeColor = Drawing.Color.LightSteelBlue
            End If
            .UserId = gblVar.UserID
        End With
        objGrid = New GridSettings.clsGridSettings
        With objGrid
            .ParentForm = Me
            .GridName = "AlgosRunning"
            .Grid = Me.cfgAlgos
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
            ' Rows are filled only after the settings object raises AfterFormLoad, so saved column
            ' layout is in place before buttons are positioned over those columns.
            AddHandler .AfterFormLoad, AddressOf Me.AfterFormLoad
        End With
    End Sub

#Region " User Events "

    ''' <summary>
    ''' Toggles the algo's Active flag from the button caption. "Pause" sets Active to False and
    ''' relabels the button "Start"; any other caption does the reverse. The row colour is then
    ''' recomputed from the algo's Paused and StratStopped state.
    ''' </summary>
    Private Sub btnPauseClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim Btn As Button = CType(sender, Button)
            Dim objBtn As HostedButton = CType(Btn.Tag, HostedButton)
            Dim objRow As Row = objBtn.Row
            ' The button key is the algo ID, which indexes g_objRngAlgos directly.
            Dim usAlgoID As UShort = CType(objBtn.Key, UInt16)

            If objBtn.Caption.ToUpper = "PAUSE" Then
                objBtn.UpdateCaption("Start")
                g_objRngAlgos(usAlgoID).Active = False
                SetStateColor(usAlgoID, objRow.Index)
            Else
                objBtn.UpdateCaption("Pause")
                g_objRngAlgos(usAlgoID).Active = True
                SetStateColor(usAlgoID, objRow.Index)
            End If
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    ''' <summary>
    ''' Each book button passes its report type and window title to the shared ShowAlgoBook.
    ''' </summary>
    Private Sub btnOrdBkClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ShowAlgoBook(sender, eRepType.OrderBook, "Order Book")
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    Private Sub btnTrdBkClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ShowAlgoBook(sender, eRepType.TradeBook, "Trade Book")
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    Private Sub btnNetPosnClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ShowAlgoBook(sender, eRepType.NetPosn, "Net Position")
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    ''' <summary>
    ''' The algo's log as g_objRngAlgos_WriteLog writes it (ATSLogs\ATSLog[yyMMdd]_[algo]_[list].txt).
    ''' </summary>
    Private Sub btnMsgLogClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The sender's Tag is its HostedButton, whose Key is the algo ID; the casts go from
            ' the Button to that key to the algo.
            Dim objAlgo As clsAlgo = g_objRngAlgos(CType(CType(CType(sender, Button).Tag, HostedButton).Key, UInt16))
            ' Only today's file is looked up, because the name embeds the current date as yyMMdd,
            ' so logs from earlier days are never opened here.
            Dim sFile As String = Application.StartupPath & "\ATSLogs\ATSLog" & Now.ToString("yyMMdd") & "_" & objAlgo.AlgoName & "_" & objAlgo.GrpName & ".txt"
            ' With no file for today, the user gets a message and no window opens.
            If Not IO.File.Exists(sFile) Then MsgBox("No message logged for " & objAlgo.AlgoName & " today") : Exit Sub
            Dim frm As New frmMessages With {.FileName = sFile, .Text = "Msg Log - " & objAlgo.AlgoName}
            g_objMDINeutrino.ShowForm(frm)
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    ''' <summary>
    ''' The Order Book, Trade Book or Net Position window of the algo on the button's row: a window of
    ''' its own that keeps the orders carrying the algo's ID as StratID (clsAlgo stamps it).
    ''' </summary>
    Private Sub ShowAlgoBook(ByVal sender As Object, ByVal RepType As eRepType, ByVal sTitle As String)
        ' Same button-to-algo lookup as the message log handler.
        Dim objAlgo As clsAlgo = g_objRngAlgos(CType(CType(CType(sender, Button).Tag, HostedButton).Key, UInt16))
        Dim frm As New frmReport(New Rectangle(0, 0, 0, 0))
        ' The report is set up with the algo ID, type and title before it is handed to the MDI
        ' parent to show.
        frm.StratID = objAlgo.AlgoID
        frm.RepType = RepType
        frm.Text = sTitle & " - " & objAlgo.AlgoName
        g_objMDINeutrino.ShowForm(frm)
        frm.cmbStatus.SelectedIndex = 0 ' all its orders, not the book's Pending that the window opens at
    End Sub
    ''' <summary>
    ''' Like the pause toggle, but it calls StopStrat or StartStrat instead of changing Active. A
    ''' caption of "Stop Algo" means the algo is running; after stopping, the caption reads "Start".
    ''' </summary>
    Private Sub btnStopClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim Btn As Button = CType(sender, Button)
            Dim objBtn As HostedButton = CType(Btn.Tag, HostedButton)
            Dim objRow As Row = objBtn.Row
            Dim usAlgoID As UShort = CType(objBtn.Key, UInt16)

            If objBtn.Caption.ToUpper = "STOP ALGO" Then
                objBtn.UpdateCaption("Start")
                g_objRngAlgos(usAlgoID).StopStrat()
                SetStateColor(usAlgoID, objRow.Index)
            Else
                objBtn.UpdateCaption("Stop Algo")
                g_objRngAlgos(usAlgoID).StartStrat()
                SetStateColor(usAlgoID, objRow.Index)
            End If
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rows shift when one is added or removed, so every hosted button is realigned.
    ''' </summary>
    Private Sub cfgAlgos_AfterAddDelRow(ByVal sender As Object, ByVal e As RowColEventArgs) Handles cfgAlgos.AfterAddRow, cfgAlgos.AfterDeleteRow
        Me.UpdateBtnPosn()
    End Sub
    Private Sub cfgAlgos_AfterDragColumn(ByVal sender As Object, ByVal e As DragRowColEventArgs) Handles cfgAlgos.AfterDragColumn
        Me.UpdateBtnPosn()
    End Sub
    ''' <summary>
    ''' Builds a multi-line summary of the hovered row's AlgoToRun parameters: grouping interval,
    ''' size limits, entry order type, short flag, then take-profit and stop-loss with their order
    ''' types.
    ''' </summary>
    Private Sub cfgAlgos_MouseHoverCell(ByVal sender As Object, ByVal e As EventArgs) Handles cfgAlgos.MouseHoverCell
        Try
            Dim htInfo As HitTestInfo = cfgAlgos.HitTest(cfgAlgos.PointToClient(Control.MousePosition))
            ' Fixed header rows and points below the last row get no tip, so the stale tip is
            ' cleared instead.
            If htInfo.Row >= cfgAlgos.Rows.Fixed And htInfo.Row <= cfgAlgos.Rows.Count - 1 Then
                Dim objAlgoToRun As xCharts.mdlCommon.AlgoToRun = cfgAlgos(htInfo.Row, cPARAMS)
                Dim strTip As String = "Tick Data Grouped by "
                ' Intervals under 60 are shown in seconds, anything else in minutes. For example,
                ' 30 gives "30 secs" and 90 gives 90/60 = "1.5 mins", since / yields a fraction.
                If objAlgoToRun.Interval < 60 Then
                    strTip += CStr(objAlgoToRun.Interval) + " secs"
                Else
                    strTip += CStr(objAlgoToRun.Interval / 60) + " mins"
                End If
                strTip += ControlChars.NewLine + "MaxQty=" + CStr(objAlgoToRun.MaxQty) + ControlChars.NewLine
                strTip += "MaxValue=" + CStr(objAlgoToRun.MaxValue) + ControlChars.NewLine + " Buy/Sell "
                If objAlgoToRun.IOC Then strTip += "IOC Order "
                ' A market entry shows only "at Market"; a limit entry shows the price type and
                ' the ± percentage offset from the previous price, with two decimals.
                If objAlgoToRun.atMkt Then strTip += " at Market" Else strTip += " at Limit-" + objAlgoToRun.LimitPriceType.ToString + " of Prev +/- " + objAlgoToRun.LimitDelta.ToString("#0.00") + "%"
                strTip += ControlChars.NewLine
                If objAlgoToRun.InitiateShort Then strTip += "Initiate Short = TRUE" Else strTip += "Initiate Short = FALSE"
                strTip += ControlChars.NewLine + "-----" + ControlChars.NewLine

                strTip += "TakeProfit=" + objAlgoToRun.TkProf.ToString("#0.00") + "; %age=" + objAlgoToRun.TkProfPerc.ToString("#0.00") + "%" + ControlChars.NewLine
                If objAlgoToRun.TPatMkt Then strTip += "       at Market" Else strTip += "       at Limit-" + objAlgoToRun.TPLmtPriceType.ToString + " of Prev +/- " + objAlgoToRun.TPLmtDelta.ToString("#0.00") + "%"
                strTip += ControlChars.NewLine

                strTip += "StopLoss=" + objAlgoToRun.StopLoss.ToString("#0.00") + "; %age=" + objAlgoToRun.SLPerc.ToString("#0.00") + "%" + ControlChars.NewLine
                If objAlgoToRun.SLatMkt Then strTip += "       at Market" Else strTip += "       at Limit-" + objAlgoToRun.SLLmtPriceType.ToString + " of Prev +/- " + objAlgoToRun.SLLmtDelta.ToString("#0.00") + "%"
                strTip += ControlChars.NewLine

                m_ToolTip.SetToolTip(cfgAlgos, strTip)
            Else
                m_ToolTip.SetToolTip(cfgAlgos, Nothing)
            End If
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    ''' <summary>
    ''' A double-click opens an editor chosen by the clicked column. The name and stock-list editors
    ''' are modal, and their results are written back to both the live algo and the grid cell. The
    ''' parameters editor is modeless and is filled after it is shown.
    ''' </summary>
    Private Sub cfgAlgos_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles cfgAlgos.DoubleClick
        Try
            Dim htInfo As HitTestInfo = cfgAlgos.HitTest(cfgAlgos.PointToClient(Control.MousePosition))
            If htInfo.Column = cfgAlgos.Cols(cALGONAME).Index Then
                Dim frmAlgoDefn As frmAlgoDefn = New frmAlgoDefn
                frmAlgoDefn.AlgoName = cfgAlgos(htInfo.Row, cALGONAME).ToString
                frmAlgoDefn.ShowDialog()
                ' The algo is looked up by the row's StratID cell, not by the row index, so
                ' sorting the grid does not break the link.
                Dim UsID As UShort = Conv2Int(cfgAlgos(htInfo.Row, cSTRATID))
                g_objRngAlgos(UsID).AlgoDefn = frmAlgoDefn.AlgoDefn
                cfgAlgos(htInfo.Row, cALGONAME) = frmAlgoDefn.AlgoName
            ElseIf htInfo.Column = cfgAlgos.Cols(cSTOCKLIST).Index Then
                Dim frmStkList As frmStockList = New frmStockList(New Drawing.Rectangle(0, 0, 0, 0))
                frmStkList.StkList = cfgAlgos(htInfo.Row, cSTOCKLIST).ToString
                frmStkList.ShowDialog()
                Dim UsID As UShort = Conv2Int(cfgAlgos(htInfo.Row, cSTRATID))
                g_objRngAlgos(UsID).GrpName = frmStkList.StkList
                cfgAlgos(htInfo.Row, cSTOCKLIST) = frmStkList.StkList
            ElseIf htInfo.Column = cfgAlgos.Cols(cPARAMS).Index Then
                Dim frmATS As frmRunAlgo = New frmRunAlgo
                Dim objAlgoToRun As xCharts.mdlCommon.AlgoToRun = cfgAlgos(htInfo.Row, cPARAMS)
                ' PopForm runs after Show; Editing is set last, so the form learns it is editing
                ' an existing algo (ID passed in) only after its fields are filled.
                frmATS.Show()
                frmATS.PopForm(objAlgoToRun, cfgAlgos(htInfo.Row, cALGONAME).ToString, cfgAlgos(htInfo.Row, cSTOCKLIST).ToString, Conv2Int(cfgAlgos(htInfo.Row, cSTRATID)))
                frmATS.Editing = True
            End If
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    ''' <summary>
    ''' The Delete key removes the current row's algo. Only rows whose key is in m_StopBtns are
    ''' handled. A running algo (its caption is "Stop Algo") is asked about and stopped first, and
    ''' an already stopped one is only asked about.
    ''' </summary>
    Private Sub cfgAlgos_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cfgAlgos.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                Dim oRow As Row = cfgAlgos.Rows(cfgAlgos.Row)
                Dim strKey As String = Conv2Str(oRow(cSTRATID))
                Dim bShd2Continue As Boolean
                If m_StopBtns.Contains(strKey) Then
                    Dim Btn As HostedButton = CType(m_StopBtns(strKey), HostedButton)
                    Dim strMesg As String
                    If Btn.Caption.ToUpper = "STOP ALGO" Then
                        strMesg = "Stop the Strategy and Delete it from memory?"
                        bShd2Continue = True
                    Else
                        strMesg = "Delete Strategy from memory?"
                    End If
                    If MsgBox(strMesg, g_mbsYesNoQues) = MsgBoxResult.Yes Then
                        Dim objAlgoDefn As clsAlgo = g_objRngAlgos(CType(Btn.Key, UInt16))
                        If bShd2Continue Then objAlgoDefn.StopStrat()
                        ' For each of the six buttons, the click handler is detached, the button
                        ' is dropped from its collection, and it is removed from the grid's
                        ' controls, so nothing refers to the deleted algo afterwards.
                        RemoveHandler Btn.btn.Click, AddressOf btnStopClick
                        m_StopBtns.Remove(strKey)
                        Me.cfgAlgos.Controls.Remove(Btn.btn)

                        Dim btnPause As HostedButton = CType(m_PauseBtns(strKey), HostedButton)
                        RemoveHandler btnPause.btn.Click, AddressOf btnPauseClick
                        m_PauseBtns.Remove(strKey)
                        Me.cfgAlgos.Controls.Remove(btnPause.btn)

                        btnPause = CType(m_OrdBkBtns(strKey), HostedButton)
                        RemoveHandler btnPause.btn.Click, AddressOf btnOrdBkClick
                        m_OrdBkBtns.Remove(strKey)
                        Me.cfgAlgos.Controls.Remove(btnPause.btn)

                        btnPause = CType(m_TrdBkBtns(strKey), HostedButton)
                        RemoveHandler btnPause.btn.Click, AddressOf btnTrdBkClick
                        m_TrdBkBtns.Remove(strKey)
                        Me.cfgAlgos.Controls.Remove(btnPause.btn)

                        btnPause = CType(m_NetPosnBtns(strKey), HostedButton)
                        RemoveHandler btnPause.btn.Click, AddressOf btnNetPosnClick
                        m_NetPosnBtns.Remove(strKey)
                        Me.cfgAlgos.Controls.Remove(btnPause.btn)

                        btnPause = CType(m_MsgLogBtns(strKey), HostedButton)
                        RemoveHandler btnPause.btn.Click, AddressOf btnMsgLogClick
                        m_MsgLogBtns.Remove(strKey)
                        Me.cfgAlgos.Controls.Remove(btnPause.btn)

                        ' The row goes only after its buttons are gone. The remaining buttons are
                        ' then realigned to the shifted rows, and finally the algo itself is
                        ' dropped from the shared g_objRngAlgos.
                        cfgAlgos.Rows.Remove(oRow.Index)
                        Me.UpdateBtnPosn()
                        g_objRngAlgos.Remove(objAlgoDefn.AlgoID)
                        objAlgoDefn = Nothing
                    End If
                End If
            End If
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    Private Sub cfgAlgos_AfterResizeColumn(ByVal sender As Object, ByVal e As RowColEventArgs) Handles cfgAlgos.AfterResizeColumn
        Me.UpdateBtnPosn()
    End Sub
    Private Sub cfgAlgos_AfterResizeRow(ByVal sender As Object, ByVal e As RowColEventArgs) Handles cfgAlgos.AfterResizeRow
        Me.UpdateBtnPosn()
    End Sub
    Private Sub cfgAlgos_AfterScroll(ByVal sender As Object, ByVal e As RangeEventArgs) Handles cfgAlgos.AfterScroll
        Me.UpdateBtnPosn()
    End Sub
    Private Sub cfgAlgos_AfterSort(ByVal sender As Object, ByVal e As SortColEventArgs) Handles cfgAlgos.AfterSort
        Me.UpdateBtnPosn()
    End Sub
    Private Sub cfgAlgos_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles cfgAlgos.RegionChanged, cfgAlgos.Resize
        Me.UpdateBtnPosn()
    End Sub
    ''' <summary>
    ''' Styles the tooltip and clears any rows from the design, leaving only the fixed header rows
    ''' for AfterFormLoad to fill.
    ''' </summary>
    Private Sub frmRunningAlgos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_ToolTip.BackColor = System.Drawing.Color.FromArgb(236, 255, 217)
            m_ToolTip.UseAnimation = True
            m_ToolTip.UseFading = True
            m_ToolTip.SetToolTip(Me.cfgAlgos, "Algo parameters")
            cfgAlgos.Rows.Count = cfgAlgos.Rows.Fixed
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    ''' <summary>
    ''' Adds a row for each algo already running, in g_objRngAlgos.Values order. It then marks the
    ''' parameters column with an ellipsis editor and shows the book, log and profit/loss columns
    ''' only in ATS mode.
    ''' </summary>
    Private Sub AfterFormLoad()
        Try
            If g_objRngAlgos.Count > 0 Then
                Dim aAlgos() As clsAlgo = g_objRngAlgos.Values
                For icntr As Integer = 0 To aAlgos.Length - 1
                    DispData(aAlgos(icntr))
                Next
            End If
            cfgAlgos.Cols(cPARAMS).ComboList = "..."
            cfgAlgos.Cols(cBTNORDBK).Visible = gblVar.ATSMode
            cfgAlgos.Cols(cBTNTRDBK).Visible = gblVar.ATSMode
            cfgAlgos.Cols(cBTNNP).Visible = gblVar.ATSMode
            cfgAlgos.Cols(cBTNMSGLOG).Visible = gblVar.ATSMode
            cfgAlgos.Cols(cPROFLOSS).Visible = gblVar.ATSMode
            ' Buttons are created by DispData at their cell positions, but columns hidden here
            ' change the layout, so they are realigned once more.
            UpdateBtnPosn()
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    ''' <summary>
    ''' Asks each hosted button to re-read its cell's bounds. Every layout event of the grid funnels
    ''' here.
    ''' </summary>
    Private Sub UpdateBtnPosn()
        Try
            For Each Btn As HostedButton In m_PauseBtns
                Btn.UpdatePosition()
            Next
            For Each Btn As HostedButton In m_OrdBkBtns
                Btn.UpdatePosition()
            Next
            For Each Btn As HostedButton In m_TrdBkBtns
                Btn.UpdatePosition()
            Next
            For Each Btn As HostedButton In m_NetPosnBtns
                Btn.UpdatePosition()
            Next
            For Each Btn As HostedButton In m_MsgLogBtns
                Btn.UpdatePosition()
            Next
            For Each Btn As HostedButton In m_StopBtns
                Btn.UpdatePosition()
            Next
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub

#End Region

#Region " Procedures "

    ''' <summary>
    ''' Colours the row's first cell by state: paused and stopped gives red, paused only gives
    ''' yellow, stopped only gives orange, and running gives dark green.
    ''' </summary>
    Private Sub SetStateColor(ByVal iAlgoID As UInt16, ByVal iRow As Integer)
        Try
            Dim objAlgoInst As clsAlgo = g_objRngAlgos(iAlgoID)
            Dim savecolor As Color
            If objAlgoInst.Paused Then
                If objAlgoInst.StratStopped Then savecolor = Color.Red Else savecolor = Color.Yellow
            Else
                If objAlgoInst.StratStopped Then savecolor = Color.Orange Else savecolor = Color.DarkGreen
            End If
            ' Only column 0 is coloured; StyleNew gives that cell its own style, so other cells
            ' keep the grid's default.
            Dim rg As CellRange = cfgAlgos.GetCellRange(iRow, 0)
            rg.StyleNew.BackColor = savecolor
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    ''' <summary>
    ''' Adds or refreshes the row for one algo. If the call comes from another thread, it is
    ''' marshalled to the UI thread first.
    ''' </summary>
    Public Sub DispData(ByVal objAlgo As clsAlgo)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgDispData(AddressOf DispData), New Object() {objAlgo})
            Else
                Dim bIsNewRowAdded As Boolean
                ' The row is matched on the StratID column from the first data row on; -1 means
                ' this algo has no row yet, so one is appended at the end.
                Dim iRowNo As Integer = cfgAlgos.FindRow(CType(objAlgo.AlgoID, Int32), cfgAlgos.Rows.Fixed, cfgAlgos.Cols(cSTRATID).Index, True)
                If iRowNo = -1 Then
                    bIsNewRowAdded = True
                    iRowNo = cfgAlgos.Rows.Count
                    cfgAlgos.Rows.Count = iRowNo + 1
                End If
                ' The name, stock list, parameters and ID are rewritten on every call, so calling
                ' again for a known algo refreshes its row in place.
                With cfgAlgos.Rows(iRowNo)
                    .Item(cALGONAME) = objAlgo.AlgoName
                    .Item(cSTOCKLIST) = objAlgo.GrpName
                    .Item(cPARAMS) = objAlgo.AlgoToRun
                    .Item(cSTRATID) = objAlgo.AlgoID
                    Me.SetStateColor(objAlgo.AlgoID, .Index)
                    ' Buttons are created only with a new row; a refresh must not add them again,
                    ' since each collection already has an entry under this algo's key and a
                    ' second Add with that key would fail.
                    If bIsNewRowAdded Then
                        Dim Btn As Button
                        ' The pause button's first caption follows the algo's Paused flag, while
                        ' the stop button always starts as "Stop Algo".
                        Btn = New Button() : AddHandler Btn.Click, AddressOf Me.btnPauseClick : m_PauseBtns.Add(New HostedButton(Me.cfgAlgos, Btn, .Index, cfgAlgos.Cols(cBTNPAUSE).Index, If(objAlgo.Paused, "Start", "Pause"), True, objAlgo.AlgoID), objAlgo.AlgoID.ToString, Nothing, Nothing)
                        Btn = New Button() : AddHandler Btn.Click, AddressOf Me.btnOrdBkClick : m_OrdBkBtns.Add(New HostedButton(Me.cfgAlgos, Btn, .Index, cfgAlgos.Cols(cBTNORDBK).Index, "OrderBook", True, objAlgo.AlgoID), objAlgo.AlgoID.ToString, Nothing, Nothing)
                        Btn = New Button() : AddHandler Btn.Click, AddressOf Me.btnTrdBkClick : m_TrdBkBtns.Add(New HostedButton(Me.cfgAlgos, Btn, .Index, cfgAlgos.Cols(cBTNTRDBK).Index, "TradeBook", True, objAlgo.AlgoID), objAlgo.AlgoID.ToString, Nothing, Nothing)
                        Btn = New Button() : AddHandler Btn.Click, AddressOf Me.btnNetPosnClick : m_NetPosnBtns.Add(New HostedButton(Me.cfgAlgos, Btn, .Index, cfgAlgos.Cols(cBTNNP).Index, "NetPosn", True, objAlgo.AlgoID), objAlgo.AlgoID.ToString, Nothing, Nothing)
                        Btn = New Button() : AddHandler Btn.Click, AddressOf Me.btnMsgLogClick : m_MsgLogBtns.Add(New HostedButton(Me.cfgAlgos, Btn, .Index, cfgAlgos.Cols(cBTNMSGLOG).Index, "MsgLog", True, objAlgo.AlgoID), objAlgo.AlgoID.ToString, Nothing, Nothing)
                        Btn = New Button() : AddHandler Btn.Click, AddressOf Me.btnStopClick : m_StopBtns.Add(New HostedButton(Me.cfgAlgos, Btn, .Index, cfgAlgos.Cols(cBTNSTOP).Index, "Stop Algo", True, objAlgo.AlgoID), objAlgo.AlgoID.ToString, Nothing, Nothing)
                    End If
                End With
            End If
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub
    ''' <summary>
    ''' Writes the profit/loss to the row whose StratID matches; an unknown ID is ignored. It
    ''' touches the grid directly, so callers must be on the UI thread.
    ''' </summary>
    Public Sub UpdatePL(ByVal iStratID As Integer, ByVal sngPL As Single)
        Try
            Dim iIndex As Integer = cfgAlgos.FindRow(iStratID, cfgAlgos.Rows.Fixed, cfgAlgos.Cols(cSTRATID).Index, True)
            If iIndex <> -1 Then cfgAlgos(iIndex, cPROFLOSS) = sngPL
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex) : End Try
    End Sub

#End Region

End Class
