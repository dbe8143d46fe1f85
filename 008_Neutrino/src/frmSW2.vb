Imports ClassLibrary
Imports GalneVex.Custom
Imports xCharts.mdlCommon

''' <summary>
''' Jobbing strategy watch: one row per scrip, each running a clsJobStrat. Ticks come in through
''' ProcMW/ProcTL/ProcMD, order confirmations through the On* handlers, and the strategy's orders
''' go out through ReqPlaceOrd.
''' </summary>
Public Class frmSW2

    ''' <summary>
    ''' Cells are read and written by these column names, so each must match the name of a column in
    ''' cfgStrat.
    ''' </summary>
    Private Const cCOLSYMBOL As String = "Symbol"
    Private Const cCOLLTP As String = "LTP"
    Private Const cCOLPOSN As String = "Posn"
    Private Const cCOLPL As String = "PL"
    Private Const cCOLSTATE As String = "State"
    Private Const cCOLPARAMS As String = "Params"

    ''' <summary>
    ''' These delegates re-enter the matching method on the UI thread through Invoke or BeginInvoke,
    ''' so each one's signature must match the method it wraps.
    ''' </summary>
    Private Delegate Sub dgPopulateGrid(ByVal stSWDet() As SWDetails, ByVal bAppend As Boolean)
    Private Delegate Function dgProcMW(ByVal stMW As MktWatch) As Boolean
    Private Delegate Sub dgOnOrdConf(ByVal stOrdConf As OrderConf)
    Private Delegate Sub dgOnTradeConf(ByVal stTrdConf As TradeConf)
    Private Delegate Sub dgOnExchConf(ByVal stExchConf As ExchConf, ByVal MsgCd As MessageCodes)
    Private Delegate Sub dgTokenSng(ByVal iToken As UInt32, ByVal sngVal As Single)
    Private Delegate Sub dgToken(ByVal iToken As UInt32)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        ' The grid and the key "JobStratWatch" are handed over together; the stepping watch passes
        ' "StepStratWatch" for its own grid.
        frmSelScrip.LookupSettings(Me, rect, cfgStrat, "JobStratWatch", False)
    End Sub

    ''' <summary>
    ''' The data rows of the grid, below its header row; the strategy is each row's UserData.
    ''' </summary>
    Private Function DataRows() As List(Of C1.Win.C1FlexGrid.Row)
        ' Header rows are excluded by the shared helper, so every lookup below sees only strategy
        ' rows.
        Return GridRows(cfgStrat)
    End Function

    Private Function SelRow() As C1.Win.C1FlexGrid.Row
        ' This is Nothing while the cursor is on a header row or no row is selected, which makes
        ' each button handler exit.
        Return GridSelRow(cfgStrat)
    End Function

    ''' <summary>
    ''' The rows as saved with the workspace; the parameters are the strategy's current ones.
    ''' </summary>
    Public ReadOnly Property SWDetails() As SWDetails()
        Get
            Dim lRows As List(Of C1.Win.C1FlexGrid.Row) = DataRows()
            ' An upper bound of Count - 1 gives Count elements. With no rows the array is empty
            ' and the loop does not run.
            Dim aDet(lRows.Count - 1) As SWDetails
            For i As Integer = 0 To lRows.Count - 1
                Dim objJS As clsJobStrat = DirectCast(lRows(i).UserData, clsJobStrat)
                aDet(i).Token = objJS.Token
                aDet(i).JStoRun = objJS.JobStratToRun
            Next
            Return aDet
        End Get
    End Property

    ''' <summary>
    ''' This is a linear scan by token that returns the first match. PopulateGrid refuses
    ''' duplicates, so at most one row can match.
    ''' </summary>
    Private Function RowOf(ByVal iToken As UInt32) As C1.Win.C1FlexGrid.Row
        For Each oItem As C1.Win.C1FlexGrid.Row In DataRows()
            If DirectCast(oItem.UserData, clsJobStrat).Token = iToken Then Return oItem
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Nothing means the token is not watched here, and the order handlers use that to ignore the
    ''' message.
    ''' </summary>
    Private Function StratOf(ByVal iToken As UInt32) As clsJobStrat
        Dim oItem As C1.Win.C1FlexGrid.Row = RowOf(iToken)
        If oItem Is Nothing Then Return Nothing
        Return DirectCast(oItem.UserData, clsJobStrat)
    End Function

    Private Function SelStrat() As clsJobStrat
        ' SelRow is called twice; both calls read cfgStrat's current row.
        If SelRow() Is Nothing Then Return Nothing
        Return DirectCast(SelRow().UserData, clsJobStrat)
    End Function

    ''' <summary>
    ''' Adds a row per entry; every loaded strategy starts paused. A token already in the watch is
    ''' skipped.
    ''' </summary>
    Public Sub PopulateGrid(ByVal stSWDet() As SWDetails, Optional ByVal bAppend As Boolean = False)
        Try
            ' Invoke blocks the caller until the rows exist, so a workspace load can rely on them
            ' once this call returns.
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopulateGrid(AddressOf PopulateGrid), New Object() {stSWDet, bAppend})
                Exit Sub
            End If
            For Each stDet As SWDetails In stSWDet
                ' Token 0 is an empty entry, and a token already present is skipped. For example,
                ' loading tokens 7, 7 and 0 adds one row.
                If stDet.Token = 0 OrElse RowOf(stDet.Token) IsNot Nothing Then Continue For
                Dim objJS As New clsJobStrat(stDet.JStoRun, stDet.Token)
                ' This handler list is mirrored in btnDelete_Click; adding one here needs a
                ' matching RemoveHandler there.
                AddHandler objJS.PlaceBuyOrd, AddressOf PlaceBuyOrd
                AddHandler objJS.PlaceSellOrd, AddressOf PlaceSellOrd
                AddHandler objJS.ModifyOrder, AddressOf ModifyOrder
                AddHandler objJS.CancelOrder, AddressOf CancelOrder
                AddHandler objJS.EnableStopStartBtn, AddressOf EnableStopStartBtn
                AddHandler objJS.UpdatedPL, AddressOf UpdatePL
                ' The strategy is paused before it gets a row, so it shows Paused and must be
                ' continued with btnPause.
                objJS.Pause = True
                ' When appending (as OnAddScrip does) or with no selection, the row goes at the
                ' bottom. Otherwise it is inserted just below the selected row; for example, with
                ' grid row 3 selected the new row becomes row 4.
                Dim oItem As C1.Win.C1FlexGrid.Row = If(bAppend OrElse SelRow() Is Nothing, cfgStrat.Rows.Add(), cfgStrat.Rows.Insert(cfgStrat.Row + 1))
                oItem.UserData = objJS
                oItem(cCOLSYMBOL) = g_objScripMaster.GetSymbol(stDet.Token, "L")
                ShowRow(oItem)
                RequestBCastData(stDet.Token)
            Next
            ' The caption is recounted after the loop, so skipped entries are not counted.
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' State colours as in the other strategy watches: paused and stopped red, paused yellow,
    ''' stopped orange, running dark green.
    ''' </summary>
    Private Sub ShowRow(ByVal oItem As C1.Win.C1FlexGrid.Row)
        Dim objJS As clsJobStrat = DirectCast(oItem.UserData, clsJobStrat)
        oItem(cCOLPOSN) = objJS.Posn.ToString
        ' The multi-line parameter text is joined into one cell, so lines A and B show as "A; B".
        oItem(cCOLPARAMS) = objJS.JobStratToRun.Text.Replace(vbCrLf, "; ")
        If objJS.Pause Then
            oItem(cCOLSTATE) = If(objJS.StratStopped, "Paused/Stopped", "Paused")
            oItem.StyleNew.BackColor = If(objJS.StratStopped, Color.Red, Color.Yellow)
        Else
            oItem(cCOLSTATE) = If(objJS.StratStopped, "Stopped", "Running")
            oItem.StyleNew.BackColor = If(objJS.StratStopped, Color.Orange, Color.DarkGreen)
        End If
        oItem.StyleNew.ForeColor = If(oItem.StyleNew.BackColor = Color.DarkGreen, Color.White, Color.Black)
        ' The button captions are taken from whichever row is being shown. RowColChange calls
        ' ShowRow for the selected row, so they follow the selection.
        btnStop.Text = If(objJS.StratStopped, "Start", "Stop Algo")
        btnPause.Text = If(objJS.Pause, "Continue", "Pause")
    End Sub

    Private Sub UpdateCaption()
        ' This is called after every add and delete, so the count matches the data rows.
        Me.Text = "Jobbing Strategy Watch :: [" & DataRows().Count & " Scrips]"
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Try
            ' The picker enables only the segment values from 0 to 17 that ExchAllowed permits for
            ' index 0.
            Dim objfrmT As New frmSelScrip(New Rectangle(0, 0, 0, 0), -1)
            objfrmT.SegPermitNone()
            For iSeg As Int32 = 0 To 17
                If gblVar.ExchAllowed(0, CType(iSeg, ExchSegment)) Then objfrmT.SegPermit(CType(iSeg, ExchSegment)) = True
            Next
            ' The chosen scrip comes back through OnAddScrip while ShowDialog is still blocking
            ' here.
            AddHandler objfrmT.AddScrip, AddressOf OnAddScrip
            objfrmT.ShowInTaskbar = False
            objfrmT.ShowDialog()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnAddScrip(ByVal sender As Object, ByVal iToken As UInt32, ByVal iRowID As Integer)
        Try
            ' Closing the picker ends ShowDialog, so each dialog adds one scrip.
            DirectCast(sender, Form).Close()
            Dim stDet(0) As SWDetails
            ' Only the token is set, so the strategy starts from default parameters, and Continue
            ' refuses it until OrdQty is above zero.
            stDet(0).Token = iToken
            stDet(0).Dirty = True
            PopulateGrid(stDet, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnParams_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnParams.Click, cfgStrat.DoubleClick
        Try
            Dim objJS As clsJobStrat = SelStrat()
            If objJS Is Nothing Then Exit Sub
            ' The boxed copy is what gets edited; the strategy's parameters change only when
            ' EditFields returns True and the result is assigned back.
            Dim oParams As Object = objJS.JobStratToRun
            If EditFields(oParams, "Jobbing Parameters - " & CStr(SelRow()(cCOLSYMBOL))) Then
                ' The new parameters are assigned whether the strategy is paused or running.
                objJS.JobStratToRun = DirectCast(oParams, JSToRun)
                ShowRow(SelRow())
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Continue needs a quantity; a paused strategy ignores ticks but keeps its orders.
    ''' </summary>
    Private Sub btnPause_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPause.Click
        Try
            Dim objJS As clsJobStrat = SelStrat()
            If objJS Is Nothing Then Exit Sub
            ' The quantity is checked only when going from paused to running; pausing is always
            ' allowed. For example, with OrdQty 0, Continue shows the message and the strategy
            ' stays paused.
            If objJS.Pause AndAlso objJS.JobStratToRun.OrdQty <= 0 Then
                MsgBox("Either parameters are not defined or parameters are incorrect. Please check", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' The flag is flipped after the check, and ShowRow then swaps the button between Pause
            ' and Continue.
            objJS.Pause = Not objJS.Pause
            ShowRow(SelRow())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stop cancels the working orders; the button comes back when the strategy reports it is
    ''' idle (EnableStopStartBtn) unless StopStrat finished at once.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        Try
            Dim objJS As clsJobStrat = SelStrat()
            If objJS Is Nothing Then Exit Sub
            ' The same button starts a stopped strategy and stops a running one, and ShowRow
            ' relabels it to match.
            If objJS.StratStopped Then
                objJS.StartStrat()
            Else
                ' StopStrat's Boolean sets the button. False leaves it disabled until the strategy
                ' raises EnableStopStartBtn.
                btnStop.Enabled = objJS.StopStrat()
            End If
            ShowRow(SelRow())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Try
            Dim objJS As clsJobStrat = SelStrat()
            If objJS Is Nothing Then Exit Sub
            If MsgBox("Stop the Strategy and Delete it from memory?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
            ' Any strategy not yet stopped is stopped first, including a paused one.
            If Not objJS.StratStopped Then objJS.StopStrat()
            RemoveHandler objJS.PlaceBuyOrd, AddressOf PlaceBuyOrd
            RemoveHandler objJS.PlaceSellOrd, AddressOf PlaceSellOrd
            RemoveHandler objJS.ModifyOrder, AddressOf ModifyOrder
            RemoveHandler objJS.CancelOrder, AddressOf CancelOrder
            RemoveHandler objJS.EnableStopStartBtn, AddressOf EnableStopStartBtn
            RemoveHandler objJS.UpdatedPL, AddressOf UpdatePL
            ' cfgStrat.Row is the row SelStrat returned, since the selection has not changed
            ' during this click.
            cfgStrat.Rows.Remove(cfgStrat.Row)
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgStrat_RowColChange(ByVal sender As Object, ByVal e As EventArgs) Handles cfgStrat.RowColChange
        Try
            ' ShowRow relabels Stop and Pause for the newly selected row.
            If SelRow() IsNot Nothing Then ShowRow(SelRow())
            ' Moving to any row re-enables Stop, even one whose StopStrat returned False.
            btnStop.Enabled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgStrat_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cfgStrat.KeyDown
        Try
            ' The Delete key goes through the button, so it keeps the confirmation and the
            ' unhooking.
            If e.KeyCode = Keys.Delete Then btnDelete.PerformClick()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' While logged in a user close only hides the window, so running strategies stay alive.
    ''' </summary>
    Private Sub frmSW2_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If e.CloseReason = CloseReason.UserClosing AndAlso gblVar.AppLoginStatus Then
                Me.Hide()
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region " Market data "
    ''' <summary>
    ''' This runs on the UI thread, because ProcMW has already marshalled. The LTP cell is therefore
    ''' set directly.
    ''' </summary>
    Private Sub OnTick(ByVal iToken As UInt32, ByVal dt As Date, ByVal sngRate As Single, ByVal iQty As UInt32)
        Dim oItem As C1.Win.C1FlexGrid.Row = RowOf(iToken)
        If oItem Is Nothing Then Exit Sub
        oItem(cCOLLTP) = sngRate.ToString("0.00")
        Dim objJS As clsJobStrat = DirectCast(oItem.UserData, clsJobStrat)
        ' The trade becomes one tick: Close is the last rate and Vol the last quantity.
        Dim stTick As New TechStudies.mdlStruct.TickData With {.dt = dt, .Close = sngRate, .Vol = iQty}
        ' The check runs off the UI thread, as in the tick strategy watch.
        Threading.ThreadPool.QueueUserWorkItem(Sub(state As Object)
                                                   Try
                                                       objJS.CheckStrat(stTick)
                                                   Catch ex As Exception
                                                       ErrorLog(ex)
                                                   End Try
                                               End Sub)
    End Sub

    Public Function ProcMW(ByVal stMW As MktWatch) As Boolean
        Try
            ' Invoke blocks, so the feed thread gets the UI thread's answer. True means the token
            ' is watched here.
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcMW(AddressOf ProcMW), stMW))
            ' The row is checked first, so ticks for other tokens cost only the RowOf scan.
            If RowOf(stMW.Token) Is Nothing Then Return False
            OnTick(stMW.Token, stMW.Time, stMW.LastRate, stMW.LastQty)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only the token, segment, last rate and time are copied from the touchline. LastQty is not
    ''' set, so the tick carries whatever value MktWatch starts with.
    ''' </summary>
    Public Function ProcTL(ByVal stTL As CashNSE_Trans.BSETouchline) As Boolean
        Try
            Dim stMW As New MktWatch
            stMW.Token = CUInt(stTL.Token)
            stMW.Segment = g_objScripMaster.GetSegment(stMW.Token)
            stMW.LastRate = stTL.LastRate
            stMW._Time = stTL._Time
            ' This goes through ProcMW, which does the UI-thread marshalling, so ProcTL itself may
            ' be called from any thread.
            Return ProcMW(stMW)
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Depth carries no trade, so it only tells whether the token is watched here.
    ''' </summary>
    Public Function ProcMD(ByVal stMD As MktDepth) As Boolean
        Return RowOf(stMD.Token) IsNot Nothing
    End Function
#End Region

#Region " Order events from the server "
    Public Sub OnOrdErr(ByVal stOrdConf As OrderConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnOrdConf(AddressOf OnOrdErr), stOrdConf)
                Exit Sub
            End If
            Dim objJS As clsJobStrat = StratOf(stOrdConf.Token)
            ' A confirmation for this token but another StratID is dropped as belonging to another
            ' strategy.
            If objJS Is Nothing OrElse objJS.StratID <> stOrdConf.StratID Then Exit Sub
            Select Case stOrdConf.ReqType
                Case eRequestType.Place : objJS.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID)
                ' A jobbing strategy identifies a rejected modify by order type (its side), where
                ' the stepping watch passes the broker ID.
                Case eRequestType.Modify : objJS.OnModifyReject(stOrdConf.OrderType)
                Case eRequestType.Cancel : objJS.OnCancelReject(stOrdConf.OrderType, "")
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnChkdByRMS(ByVal stOrdConf As OrderConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnOrdConf(AddressOf OnChkdByRMS), stOrdConf)
                Exit Sub
            End If
            Dim objJS As clsJobStrat = StratOf(stOrdConf.Token)
            If objJS Is Nothing OrElse objJS.StratID <> stOrdConf.StratID Then Exit Sub
            ' The shared router turns Status into success or rejection calls on the strategy.
            RouteChkdByRMS(objJS, stOrdConf)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnExchConf(ByVal stExchConf As ExchConf, ByVal MsgCd As MessageCodes)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnExchConf(AddressOf OnExchConf), stExchConf, MsgCd)
                Exit Sub
            End If
            Dim objJS As clsJobStrat = StratOf(stExchConf.Token)
            If objJS Is Nothing OrElse objJS.StratID <> stExchConf.StratID Then Exit Sub
            ' The shared router chooses the strategy call from ReqType and MsgCd.
            RouteExchConf(objJS, stExchConf, MsgCd)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnSLTrigger(ByVal stConf As TradeConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnTradeConf(AddressOf OnSLTrigger), stConf)
                Exit Sub
            End If
            Dim objJS As clsJobStrat = StratOf(stConf.Token)
            ' The exchange order ID is passed as text, as in the trade and confirmation paths.
            If objJS IsNot Nothing AndAlso objJS.StratID = stConf.StratID Then objJS.OnSLTrigger(stConf.OrderType, stConf.BrokerOrderID, stConf.ExchOrderID.ToString)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnTradeConf(ByVal stTrdConf As TradeConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnTradeConf(AddressOf OnTradeConf), stTrdConf)
                Exit Sub
            End If
            Dim oItem As C1.Win.C1FlexGrid.Row = RowOf(stTrdConf.Token)
            If oItem Is Nothing OrElse DirectCast(oItem.UserData, clsJobStrat).StratID <> stTrdConf.StratID Then Exit Sub
            ' After the fill is applied, ShowRow refreshes Posn and state, and the button captions
            ' for this row.
            DirectCast(oItem.UserData, clsJobStrat).OnTrade(stTrdConf.OrderType, stTrdConf.ExchOrderID.ToString, stTrdConf.TrdQty, stTrdConf.TrdPrice)
            ShowRow(oItem)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops every row (the server asked for all strategies to stop).
    ''' </summary>
    Public Sub StopAllStrat()
        ' This runs on the caller's thread without Invoke. Each row has its own Try, so one
        ' failure does not stop the loop.
        For Each oItem As C1.Win.C1FlexGrid.Row In DataRows()
            Try
                DirectCast(oItem.UserData, clsJobStrat).StopStrat()
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        Next
    End Sub
#End Region

#Region " Strategy events "
    Private Sub UpdatePL(ByVal iToken As UInt32, ByVal sngPL As Single)
        Try
            If Me.InvokeRequired Then
                ' BeginInvoke queues the update without blocking the pool thread that ran
                ' CheckStrat.
                Me.BeginInvoke(New dgTokenSng(AddressOf UpdatePL), iToken, sngPL)
                Exit Sub
            End If
            Dim oItem As C1.Win.C1FlexGrid.Row = RowOf(iToken)
            ' The value is shown with thousands separators; for example, -1500 shows as -1,500.00.
            If oItem IsNot Nothing Then oItem(cCOLPL) = sngPL.ToString("#,##0.00")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub EnableStopStartBtn(ByVal iToken As UInt32)
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New dgToken(AddressOf EnableStopStartBtn), iToken)
                Exit Sub
            End If
            ' Stop is re-enabled whichever row raised the event, and then that row is redrawn.
            btnStop.Enabled = True
            Dim oItem As C1.Win.C1FlexGrid.Row = RowOf(iToken)
            If oItem IsNot Nothing Then ShowRow(oItem)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlaceBuyOrd(ByVal OrdPkt As TinyOrdPkt)
        ' Buy and sell are both plain places; the side travels in the packet's order type.
        SendOrd(OrdPkt, eRequestType.Place)
    End Sub

    Private Sub PlaceSellOrd(ByVal OrdPkt As TinyOrdPkt)
        SendOrd(OrdPkt, eRequestType.Place)
    End Sub

    Private Sub ModifyOrder(ByVal OrdPkt As TinyOrdPkt)
        SendOrd(OrdPkt, eRequestType.Modify)
    End Sub

    Private Sub CancelOrder(ByVal OrdPkt As TinyOrdPkt)
        SendOrd(OrdPkt, eRequestType.Cancel)
    End Sub

    Private Sub SendOrd(ByVal OrdPkt As TinyOrdPkt, ByVal ReqTyp As eRequestType)
        ' A zero result means nothing was sent. Otherwise the local order ID is stored against the
        ' packet's leg so that later confirmations can be matched.
        Dim iLOI As Int32 = SendStratOrder(OrdPkt, ReqTyp)
        Dim objJS As clsJobStrat = StratOf(OrdPkt.Token)
        If iLOI <> 0 AndAlso objJS IsNot Nothing Then objJS.UpdLocalOrdID(OrdPkt.Leg, iLOI)
    End Sub
#End Region

#Region " Shared by the strategy watches "
    Friend Shared Function GridRows(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid) As List(Of C1.Win.C1FlexGrid.Row)
        Dim lst As New List(Of C1.Win.C1FlexGrid.Row)
        ' The loop runs from Rows.Fixed to Count - 1, so with only the header row present it
        ' returns an empty list.
        For i As Integer = cfg.Rows.Fixed To cfg.Rows.Count - 1
            lst.Add(cfg.Rows(i))
        Next
        Return lst
    End Function

    Friend Shared Function GridSelRow(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid) As C1.Win.C1FlexGrid.Row
        ' cfg.Row is -1 with no selection and below Fixed on a header, and both give Nothing.
        If cfg.Row < cfg.Rows.Fixed Then Return Nothing
        Return cfg.Rows(cfg.Row)
    End Function

    ''' <summary>
    ''' The risk check's answer to a strategy's order, given to its strategy (clsJobStrat or
    ''' clsStepStrat, whose handlers share their names): Status 0 passed, anything else is a
    ''' rejection. A stepping strategy finds a rejected modify by its broker ID, a jobbing one by its
    ''' side.
    ''' </summary>
    Friend Shared Sub RouteChkdByRMS(ByVal objStrat As Object, ByVal stOrdConf As OrderConf)
        ' A passed cancel produces no call; a strategy learns of a cancel only from the exchange
        ' answer or from a rejection.
        If stOrdConf.Status = 0 Then
            If stOrdConf.ReqType = eRequestType.Place Then
                ' At the risk-check stage there is no exchange order ID or time yet, so an empty
                ' string and 0 are passed.
                objStrat.OnPlaceSuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
            ElseIf stOrdConf.ReqType = eRequestType.Modify Then
                objStrat.OnModifySuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
            End If
        Else
            Select Case stOrdConf.ReqType
                ' A place rejected by the risk check has no broker order, so 0 is passed as the
                ' broker ID.
                Case eRequestType.Place : objStrat.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, 0UL)
                Case eRequestType.Modify
                    ' Calls on objStrat are late-bound and resolved by name at run time. A
                    ' strategy class without a matching method throws here, and the caller's Try
                    ' logs it.
                    If TypeOf objStrat Is clsStepStrat Then objStrat.OnModifyReject(stOrdConf.BrokerOrderID) Else objStrat.OnModifyReject(stOrdConf.OrderType)
                Case eRequestType.Cancel : objStrat.OnCancelReject(stOrdConf.OrderType, "")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The exchange's answer, given to the strategy as RouteChkdByRMS does: MsgCd 1105 confirms a
    ''' place or modify, 1106 is the exchange's rejection.
    ''' </summary>
    Friend Shared Sub RouteExchConf(ByVal objStrat As Object, ByVal stExchConf As ExchConf, ByVal MsgCd As MessageCodes)
        ' The exchange time and ID are read once and passed with every outcome below.
        Dim iTime As Int32 = stExchConf._ExchOrderTime
        Dim sEOI As String = stExchConf.ExchOrderID.ToString
        If stExchConf.ReqType = eRequestType.Place Then
            If MsgCd = MessageCodes.ExchConf Then
                ' -1 stands in for the local ID; from this point the order is matched by broker
                ' and exchange IDs.
                objStrat.OnPlaceSuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, sEOI, iTime)
            ElseIf MsgCd = MessageCodes.ExchRej Then
                objStrat.OnPlaceRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, sEOI, iTime)
            End If
        ElseIf stExchConf.ReqType = eRequestType.Modify Then
            If MsgCd = MessageCodes.ExchConf Then
                objStrat.OnModifySuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, sEOI, iTime)
            ElseIf MsgCd = MessageCodes.ExchRej Then
                objStrat.OnModifyRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, sEOI, iTime)
            End If
        ElseIf stExchConf.ReqType = eRequestType.Cancel Then
            ' For a cancel, MsgCd is not examined: any exchange answer reaches the strategy as
            ' OnCancelSuccess.
            objStrat.OnCancelSuccess(stExchConf.OrderType, stExchConf.BrokerOrderID, sEOI, iTime)
        End If
    End Sub

    ''' <summary>
    ''' Turns a strategy's order packet into an order request and sends it; returns the local
    ''' order ID (0 when nothing was sent). Modify and cancel name the order by its broker ID,
    ''' exchange ID and time. A limit of 0 or less is a market order, a trigger above 0 a stop-loss.
    ''' </summary>
    Friend Shared Function SendStratOrder(ByVal OrdPkt As TinyOrdPkt, ByVal ReqTyp As eRequestType) As Int32
        Try
            ' A quantity of 0 sends nothing and returns 0, so SendOrd leaves the strategy's local
            ' ID unchanged.
            If OrdPkt.OrdQty = 0 Then Return 0
            Dim OrdReq As New OrderRequest
            With OrdReq
                .ReqType = ReqTyp
                ' Modify and cancel need the existing order's identity. A place leaves these
                ' fields at their defaults.
                If ReqTyp = eRequestType.Modify OrElse ReqTyp = eRequestType.Cancel Then
                    .OldBrokerOrderID = OrdPkt.BrokerOrdID
                    .ExchOrderID = Conv2ULng(OrdPkt.ExchOrdID)
                    ._ExchOrderTime = OrdPkt.ExchTime
                    ._LastModifiedTime = OrdPkt.ExchTime
                End If
                .Segment = g_objScripMaster.GetSegment(OrdPkt.Token)
                .OrderType = OrdPkt.OrdTyp
                ' Every strategy order is sent as Delivery, after-hours off, as a client order.
                .ProdType = eProdType.Delivery
                .Token = OrdPkt.Token
                .Symbol = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                .Series = g_objScripMaster.GetSeries(OrdPkt.Token)
                ' The disclosed quantity equals the full quantity, and the whole quantity starts
                ' as pending.
                .DiscQty = OrdPkt.OrdQty
                .Qty = OrdPkt.OrdQty
                ' Negative limits are clamped to 0. For example, limit -1 and trigger 0 gives a
                ' market order with no stop-loss, while limit 101.5 and trigger 100 gives a limit
                ' order with stop-loss trigger 100.
                .LimitPrice = Math.Max(OrdPkt.LimitPrice, 0)
                .TriggerPrice = OrdPkt.TrigPrice
                .AtMarket = OrdPkt.LimitPrice <= 0
                .StopLoss = OrdPkt.TrigPrice > 0
                .IOC = OrdPkt.IOC
                .AfterHours = False
                ' An empty client code in the packet falls back to the global client code.
                .ClientCode = If(String.IsNullOrEmpty(OrdPkt.ClientCode), gblVar.ClientCode, OrdPkt.ClientCode)
                .OrderRequesterCode = gblVar.UserID
                .ProCli = eProCli.Client
                .LocalOrderTime = GetDate()
                ' CUShort throws for a StratID above 65535. The Catch below then logs the error
                ' and returns 0.
                .StratID = CUShort(OrdPkt.StratID)
                .TrdQty = 0
                .PendQty = OrdPkt.OrdQty
                .MarketLot = g_objScripMaster.GetMarketLot(OrdPkt.Token)
                .NNFField = Conv2Lng(gblVar.UserInfo(.Segment).UserInfo)
            End With
            ' The value returned is the local order ID that SendOrd stores against the leg.
            Return ReqPlaceOrd(OrdReq)
        Catch ex As Exception
            ErrorLog(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Edits the public fields of a boxed structure (numbers and text in boxes, Booleans in check
    ''' boxes, enums in lists). Returns True when the user pressed OK and every value parsed.
    ''' </summary>
    Friend Shared Function EditFields(ByRef oValue As Object, ByVal sTitle As String) As Boolean
        ' Only public instance fields are edited; properties and non-public fields keep their
        ' values.
        Dim aFlds() As Reflection.FieldInfo = oValue.GetType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        Using frm As New Form
            frm.Text = sTitle
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.CenterParent
            frm.MinimizeBox = False : frm.MaximizeBox = False
            frm.ShowInTaskbar = False
            Dim tlp As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoSize = True, .Padding = New Padding(6)}
            ' aCtl is kept parallel to aFlds, so index i ties each control to its field when
            ' reading back.
            Dim aCtl(aFlds.Length - 1) As Control
            For i As Integer = 0 To aFlds.Length - 1
                Dim fld As Reflection.FieldInfo = aFlds(i)
                Dim oVal As Object = fld.GetValue(oValue)
                ' Field i sits on table row i, with its label in column 0 and its editor in column
                ' 1.
                tlp.Controls.Add(New Label With {.Text = fld.Name, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, i)
                If fld.FieldType Is GetType(Boolean) Then
                    aCtl(i) = New CheckBox With {.Checked = CBool(oVal)}
                ElseIf fld.FieldType.IsEnum Then
                    Dim cmb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 140}
                    cmb.Items.AddRange([Enum].GetNames(fld.FieldType))
                    cmb.SelectedItem = [Enum].GetName(fld.FieldType, oVal)
                    aCtl(i) = cmb
                Else
                    ' ToString formats with the current culture, and parsing below uses the same
                    ' culture, so unchanged text reads back as the same value.
                    aCtl(i) = New TextBox With {.Text = If(oVal Is Nothing, "", oVal.ToString), .Width = 140}
                End If
                tlp.Controls.Add(aCtl(i), 1, i)
            Next
            Dim pnl As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Bottom, .Height = 34}
            Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            pnl.Controls.Add(btnCancel) : pnl.Controls.Add(btnOK)
            frm.AcceptButton = btnOK : frm.CancelButton = btnCancel
            frm.Controls.Add(tlp) : frm.Controls.Add(pnl)
            ' The height grows 28 pixels per field; for example, five fields give 5 * 28 + 50 =
            ' 190.
            frm.ClientSize = New Size(320, aFlds.Length * 28 + 50)
            ' On Cancel nothing is written, and oValue is left as passed.
            If frm.ShowDialog() <> DialogResult.OK Then Return False
            Try
                ' VB copies a boxed structure passed as Object, so the fields are set on one
                ' ValueType reference and that is handed back.
                Dim vt As ValueType = DirectCast(oValue, ValueType)
                For i As Integer = 0 To aFlds.Length - 1
                    Dim fld As Reflection.FieldInfo = aFlds(i)
                    Dim oNew As Object
                    If TypeOf aCtl(i) Is CheckBox Then
                        oNew = DirectCast(aCtl(i), CheckBox).Checked
                    ElseIf fld.FieldType.IsEnum Then
                        ' If the value had no name in the list, SelectedItem is empty, Parse
                        ' throws, and the Catch reports it.
                        oNew = [Enum].Parse(fld.FieldType, CStr(DirectCast(aCtl(i), ComboBox).SelectedItem))
                    Else
                        ' Empty or malformed text for a numeric field throws here. The edit then
                        ' ends with False, and the caller applies nothing.
                        oNew = Convert.ChangeType(aCtl(i).Text, fld.FieldType, Globalization.CultureInfo.CurrentCulture)
                    End If
                    fld.SetValue(vt, oNew)
                Next
                ' The edited value goes back through the ByRef parameter, which is how
                ' btnParams_Click receives it.
                oValue = vt
                Return True
            Catch ex As Exception
                ' Any failed conversion shows its message and returns False, so neither watch
                ' applies the parameters.
                MsgBox("Invalid value: " & ex.Message, MsgBoxStyle.Exclamation)
                Return False
            End Try
        End Using
    End Function
#End Region

End Class
