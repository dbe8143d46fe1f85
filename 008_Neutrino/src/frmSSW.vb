Imports ClassLibrary
Imports GalneVex.Custom
Imports xCharts.mdlCommon

''' <summary>
''' Stepping strategy watch: one row per scrip, each running a clsStepStrat (a ladder of entry
''' orders with one stop-loss and one take-profit). Prices come in through ProcMW, order
''' confirmations through the On* handlers.
''' </summary>
Public Class frmSSW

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
    ''' Last price per token; the ladder and square-off are priced off it.
    ''' </summary>
    Private m_htLTP As New Hashtable

    ''' <summary>
    ''' These delegates re-enter the matching method on the UI thread through Invoke or BeginInvoke,
    ''' so each one's signature must match the method it wraps.
    ''' </summary>
    Private Delegate Sub dgPopulateGrid(ByVal stSSDet() As SSDetails, ByVal bAppend As Boolean)
    Private Delegate Function dgProcMW(ByVal stMW As MktWatch) As Boolean
    Private Delegate Sub dgOnOrdConf(ByVal stOrdConf As OrderConf)
    Private Delegate Sub dgOnTradeConf(ByVal stTrdConf As TradeConf)
    Private Delegate Sub dgOnExchConf(ByVal stExchConf As ExchConf, ByVal MsgCd As MessageCodes)
    Private Delegate Sub dgTokenSng(ByVal iToken As UInt32, ByVal sngVal As Single)
    Private Delegate Sub dgToken(ByVal iToken As UInt32)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        frmSelScrip.LookupSettings(Me, rect, cfgStrat, "StepStratWatch", False)
    End Sub

    ''' <summary>
    ''' The data rows of the grid, below its header row; the strategy is each row's UserData.
    ''' </summary>
    Private Function DataRows() As List(Of C1.Win.C1FlexGrid.Row)
        ' The shared helper starts at Rows.Fixed. With one header row and three strategies, the
        ' list holds grid rows 1 to 3, and every handler below searches only these rows.
        Return frmSW2.GridRows(cfgStrat)
    End Function

    Private Function SelRow() As C1.Win.C1FlexGrid.Row
        ' This is Nothing while the cursor is on a header row or nothing is selected (cfgStrat.Row
        ' below Rows.Fixed). Every button handler therefore exits quietly in that case.
        Return frmSW2.GridSelRow(cfgStrat)
    End Function

    Public ReadOnly Property SSDetails() As SSDetails()
        Get
            Dim lRows As List(Of C1.Win.C1FlexGrid.Row) = DataRows()
            ' An array declared with upper bound Count - 1 holds Count elements. With no data rows
            ' the bound is -1, the array is empty and the loop below does not run.
            Dim aDet(lRows.Count - 1) As SSDetails
            For i As Integer = 0 To lRows.Count - 1
                Dim objSS As clsStepStrat = DirectCast(lRows(i).UserData, clsStepStrat)
                ' Only the token and the current parameters are copied; Dirty is left at its
                ' default. The entries come out in grid order.
                aDet(i).Token = objSS.Token
                aDet(i).SStoRun = objSS.StepStratToRun
            Next
            Return aDet
        End Get
    End Property

    ''' <summary>
    ''' This is a linear scan that returns the first match. PopulateGrid refuses duplicate tokens,
    ''' so at most one row can match. Every price, confirmation and strategy event pays for this
    ''' scan.
    ''' </summary>
    Private Function RowOf(ByVal iToken As UInt32) As C1.Win.C1FlexGrid.Row
        For Each oItem As C1.Win.C1FlexGrid.Row In DataRows()
            If DirectCast(oItem.UserData, clsStepStrat).Token = iToken Then Return oItem
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Callers rely on Nothing for a token not in this watch, and use it to drop messages meant for
    ''' other windows.
    ''' </summary>
    Private Function StratOf(ByVal iToken As UInt32) As clsStepStrat
        Dim oItem As C1.Win.C1FlexGrid.Row = RowOf(iToken)
        If oItem Is Nothing Then Return Nothing
        Return DirectCast(oItem.UserData, clsStepStrat)
    End Function

    Private Function SelStrat() As clsStepStrat
        ' SelRow is read twice, and both reads take cfgStrat's current row, so they give the same
        ' row within one UI event.
        If SelRow() Is Nothing Then Return Nothing
        Return DirectCast(SelRow().UserData, clsStepStrat)
    End Function

    ''' <summary>
    ''' Returns 0 until ProcMW has stored a price for the token. Start or Square-off pressed before
    ''' the first tick therefore hands 0 to the strategy.
    ''' </summary>
    Private Function LTP(ByVal iToken As UInt32) As Single
        ' CSng unboxes the Single that ProcMW stored from LastRate.
        If m_htLTP.Contains(iToken) Then Return CSng(m_htLTP(iToken))
        Return 0
    End Function

    ''' <summary>
    ''' Every loaded strategy waits for Start; a token already in the watch is skipped.
    ''' </summary>
    Public Sub PopulateGrid(ByVal stSSDet() As SSDetails, Optional ByVal bAppend As Boolean = False)
        Try
            ' Invoke blocks the calling thread until the rows are added, so a caller loading a
            ' workspace sees the rows in place once this call returns.
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopulateGrid(AddressOf PopulateGrid), New Object() {stSSDet, bAppend})
                Exit Sub
            End If
            For Each stDet As SSDetails In stSSDet
                ' Token 0 marks an empty entry, and a token already present is skipped so that
                ' RowOf stays unambiguous. For example, loading tokens 5, 0 and 5 adds one row.
                If stDet.Token = 0 OrElse RowOf(stDet.Token) IsNot Nothing Then Continue For
                Dim objSS As New clsStepStrat(stDet.SStoRun, stDet.Token)
                ' Buy and sell events both go to PlaceOrd, because the packet carries its own
                ' order type. This set of handlers is removed one for one in btnDelete_Click, so
                ' the two lists must change together.
                AddHandler objSS.PlaceBuyOrd, AddressOf PlaceOrd
                AddHandler objSS.PlaceSellOrd, AddressOf PlaceOrd
                AddHandler objSS.ModifyOrder, AddressOf ModifyOrd
                AddHandler objSS.CancelOrder, AddressOf CancelOrd
                AddHandler objSS.UpdatedPL, AddressOf UpdatePL
                AddHandler objSS.UpdPosn, AddressOf UpdPosn
                AddHandler objSS.TrigStopStrat, AddressOf OnTrigStopStrat
                AddHandler objSS.EnableStopStartBtn, AddressOf RefreshRow
                AddHandler objSS.OnContinue, AddressOf RefreshRow
                ' The strategy is paused before its row exists, so ProcMW keeps OnNewPrice from
                ' it, and ShowRow labels the row Not started.
                objSS.Pause = True
                Dim oItem As C1.Win.C1FlexGrid.Row = cfgStrat.Rows.Add()
                oItem.UserData = objSS
                oItem(cCOLSYMBOL) = g_objScripMaster.GetSymbol(stDet.Token, "L")
                ShowRow(oItem)
                ' The broadcast is requested per token so that ProcMW starts receiving its prices.
                ' The LTP cell stays empty until the first one arrives.
                RequestBCastData(stDet.Token)
            Next
            ' The count is taken after the loop, so skipped duplicates and zero tokens are not
            ' counted.
            Me.Text = "Stepping Strategy Watch :: [" & DataRows().Count & " Scrips]"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pause is tested before StratStopped, so a paused strategy shows Not started whatever its
    ''' stopped flag says. Only the dark-green Running row gets white text.
    ''' </summary>
    Private Sub ShowRow(ByVal oItem As C1.Win.C1FlexGrid.Row)
        Dim objSS As clsStepStrat = DirectCast(oItem.UserData, clsStepStrat)
        oItem(cCOLPOSN) = objSS.Posn.ToString
        ' The multi-line parameter text is folded into one cell. For example, two lines A and B
        ' show as "A; B".
        oItem(cCOLPARAMS) = objSS.StepStratToRun.Text.Replace(vbNewLine, "; ")
        If objSS.Pause Then
            oItem(cCOLSTATE) = "Not started"
            oItem.StyleNew.BackColor = Color.Yellow
        ElseIf objSS.StratStopped Then
            oItem(cCOLSTATE) = "Stopped"
            oItem.StyleNew.BackColor = Color.Orange
        Else
            oItem(cCOLSTATE) = "Running"
            oItem.StyleNew.BackColor = Color.DarkGreen
        End If
        oItem.StyleNew.ForeColor = If(oItem.StyleNew.BackColor = Color.DarkGreen, Color.White, Color.Black)
    End Sub

    ''' <summary>
    ''' Strategy events can arrive off the UI thread. BeginInvoke queues the refresh without
    ''' blocking the strategy, and the row is looked up again on the UI thread because it may have
    ''' been deleted in between.
    ''' </summary>
    Private Sub RefreshRow(ByVal iToken As UInt32)
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New dgToken(AddressOf RefreshRow), iToken)
                Exit Sub
            End If
            Dim oItem As C1.Win.C1FlexGrid.Row = RowOf(iToken)
            If oItem IsNot Nothing Then ShowRow(oItem)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Try
            ' The picker starts with no segment permitted. Each segment value from 0 to 17 is then
            ' enabled only if ExchAllowed allows it for index 0.
            Dim objfrmT As New frmSelScrip(New Rectangle(0, 0, 0, 0), -1)
            objfrmT.SegPermitNone()
            For iSeg As Int32 = 0 To 17
                If gblVar.ExchAllowed(0, CType(iSeg, ExchSegment)) Then objfrmT.SegPermit(CType(iSeg, ExchSegment)) = True
            Next
            ' ShowDialog blocks until the picker closes; a chosen scrip comes back through
            ' OnAddScrip while the dialog is still open.
            AddHandler objfrmT.AddScrip, AddressOf OnAddScrip
            objfrmT.ShowInTaskbar = False
            objfrmT.ShowDialog()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnAddScrip(ByVal sender As Object, ByVal iToken As UInt32, ByVal iRowID As Integer)
        Try
            ' The picker is closed first, so each dialog adds at most one scrip.
            DirectCast(sender, Form).Close()
            Dim stDet(0) As SSDetails
            stDet(0).Token = iToken
            ' The new row starts with default parameters apart from the client code, so Start
            ' refuses it until Qty, StepValue and QtyChk are set.
            stDet(0).SStoRun.ClientCode = gblVar.ClCdForOrder
            stDet(0).Dirty = True
            PopulateGrid(stDet, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A running strategy takes the new parameters through OnParamChange, which moves its ladder
    ''' and its stop-loss and take-profit orders.
    ''' </summary>
    Private Sub btnParams_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnParams.Click, cfgStrat.DoubleClick
        Try
            Dim objSS As clsStepStrat = SelStrat()
            If objSS Is Nothing Then Exit Sub
            ' The parameters are boxed into an Object for EditFields. The strategy's own copy
            ' changes only when the edit returns True and the result is assigned back below.
            Dim oParams As Object = objSS.StepStratToRun
            If frmSW2.EditFields(oParams, "Stepping Parameters - " & CStr(SelRow()(cCOLSYMBOL))) Then
                ' A strategy that is not started simply takes the new values. A running one goes
                ' through OnParamChange so that it can adjust its working orders.
                If objSS.Pause Then
                    objSS.StepStratToRun = DirectCast(oParams, SSToRun)
                Else
                    objSS.OnParamChange(DirectCast(oParams, SSToRun))
                End If
                ShowRow(SelRow())
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Start places the entry ladder; it needs a quantity, a positive step and a price.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        Try
            Dim objSS As clsStepStrat = SelStrat()
            If objSS Is Nothing Then Exit Sub
            Dim stRun As SSToRun = objSS.StepStratToRun
            ' All three values must be above zero. For example, Qty 10 with StepValue 0 is refused
            ' before any order is attempted.
            If stRun.Qty <= 0 OrElse stRun.StepValue <= 0 OrElse stRun.QtyChk <= 0 Then
                MsgBox("Either parameters are not defined or parameters are incorrect. Please check", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' The connection is checked after the parameters, so a bad parameter set is reported
            ' first even when disconnected.
            If Not gblVar.RCConnected Then
                MsgBox("Interactive Server is not connected. Please reconnect before placing order", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' The last stored price, or 0 if none has arrived, becomes the reference price for
            ' StartStrat.
            objSS.StartStrat(LTP(objSS.Token))
            ShowRow(SelRow())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        Try
            Dim objSS As clsStepStrat = SelStrat()
            If objSS Is Nothing Then Exit Sub
            ' Unlike Square-off and Delete, Stop asks for no confirmation.
            objSS.StopStrat()
            ShowRow(SelRow())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnSqOff_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSqOff.Click
        Try
            Dim objSS As clsStepStrat = SelStrat()
            If objSS Is Nothing Then Exit Sub
            If MsgBox("Square off the position of this strategy?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' The strategy is stopped before SqOff is called, so the square-off order goes out
                ' from a strategy that is no longer running.
                objSS.StopStrat()
                objSS.SqOff(LTP(objSS.Token))
                ShowRow(SelRow())
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Try
            Dim objSS As clsStepStrat = SelStrat()
            If objSS Is Nothing Then Exit Sub
            If MsgBox("Stop the Strategy and Delete it from memory?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
            ' StopStrat is called only for a running strategy: one that is neither paused (never
            ' started) nor already stopped.
            If Not objSS.Pause AndAlso Not objSS.StratStopped Then objSS.StopStrat()
            ' Removing every handler that PopulateGrid added keeps a deleted strategy's later
            ' events, such as a late confirmation, from reaching this form.
            RemoveHandler objSS.PlaceBuyOrd, AddressOf PlaceOrd
            RemoveHandler objSS.PlaceSellOrd, AddressOf PlaceOrd
            RemoveHandler objSS.ModifyOrder, AddressOf ModifyOrd
            RemoveHandler objSS.CancelOrder, AddressOf CancelOrd
            RemoveHandler objSS.UpdatedPL, AddressOf UpdatePL
            RemoveHandler objSS.UpdPosn, AddressOf UpdPosn
            RemoveHandler objSS.TrigStopStrat, AddressOf OnTrigStopStrat
            RemoveHandler objSS.EnableStopStartBtn, AddressOf RefreshRow
            RemoveHandler objSS.OnContinue, AddressOf RefreshRow
            ' The row removed is cfgStrat.Row, the same row SelStrat returned above, because the
            ' selection has not moved during this click.
            cfgStrat.Rows.Remove(cfgStrat.Row)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgStrat_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cfgStrat.KeyDown
        Try
            ' The Delete key goes through the button, so it gets the same confirmation and
            ' unhooking as a click.
            If e.KeyCode = Keys.Delete Then btnDelete.PerformClick()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmSSW_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' While logged in, a user close only hides the window and the strategies keep
            ' receiving prices. Any other close reason, or a logged-out state, lets the form
            ' close.
            If e.CloseReason = CloseReason.UserClosing AndAlso gblVar.AppLoginStatus Then
                Me.Hide()
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The price goes to the strategy for its mark-to-market and loss limit.
    ''' </summary>
    Public Function ProcMW(ByVal stMW As MktWatch) As Boolean
        Try
            ' Invoke blocks, so the Boolean from the UI-thread call is returned to the feed
            ' thread. True means this watch holds the token.
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcMW(AddressOf ProcMW), stMW))
            Dim oItem As C1.Win.C1FlexGrid.Row = RowOf(stMW.Token)
            If oItem Is Nothing Then Return False
            ' The price is stored before the strategy sees it, so a Start or Square-off after this
            ' tick uses it.
            m_htLTP(stMW.Token) = stMW.LastRate
            oItem(cCOLLTP) = stMW.LastRate.ToString("0.00")
            Dim objSS As clsStepStrat = DirectCast(oItem.UserData, clsStepStrat)
            ' A strategy that is not started still shows its LTP but gets no OnNewPrice.
            If Not objSS.Pause Then objSS.OnNewPrice(stMW.LastRate)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

#Region " Order events from the server "
    Public Sub OnOrdErr(ByVal stOrdConf As OrderConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnOrdConf(AddressOf OnOrdErr), stOrdConf)
                Exit Sub
            End If
            Dim objSS As clsStepStrat = StratOf(stOrdConf.Token)
            ' A confirmation for the same token but another StratID belongs to some other
            ' strategy, and is dropped.
            If objSS Is Nothing OrElse objSS.StratID <> stOrdConf.StratID Then Exit Sub
            Select Case stOrdConf.ReqType
                ' A rejected place is matched by local and broker IDs. A rejected modify on a
                ' stepping strategy is matched by broker ID, and a cancel rejection passes an
                ' empty exchange ID.
                Case eRequestType.Place : objSS.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID)
                Case eRequestType.Modify : objSS.OnModifyReject(stOrdConf.BrokerOrderID)
                Case eRequestType.Cancel : objSS.OnCancelReject(stOrdConf.OrderType, "")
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
            Dim objSS As clsStepStrat = StratOf(stOrdConf.Token)
            If objSS Is Nothing OrElse objSS.StratID <> stOrdConf.StratID Then Exit Sub
            ' The routing is shared with the jobbing watch. There, a Status of 0 means the risk
            ' check passed.
            frmSW2.RouteChkdByRMS(objSS, stOrdConf)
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
            Dim objSS As clsStepStrat = StratOf(stExchConf.Token)
            If objSS Is Nothing OrElse objSS.StratID <> stExchConf.StratID Then Exit Sub
            frmSW2.RouteExchConf(objSS, stExchConf, MsgCd)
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
            Dim objSS As clsStepStrat = StratOf(stConf.Token)
            ' The exchange order ID is handed over as text, the form the strategy keeps for its
            ' orders.
            If objSS IsNot Nothing AndAlso objSS.StratID = stConf.StratID Then objSS.OnSLTrigger(stConf.OrderType, stConf.BrokerOrderID, stConf.ExchOrderID.ToString)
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
            If oItem Is Nothing OrElse DirectCast(oItem.UserData, clsStepStrat).StratID <> stTrdConf.StratID Then Exit Sub
            ' After the fill is applied, ShowRow re-reads Posn, so the position cell reflects this
            ' trade.
            DirectCast(oItem.UserData, clsStepStrat).OnTrade(stTrdConf.OrderType, stTrdConf.ExchOrderID.ToString, stTrdConf.TrdQty, stTrdConf.TrdPrice)
            ShowRow(oItem)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub StopAllStrat()
        ' The loop runs on the caller's thread with no Invoke. Each row has its own Try, so one
        ' failing StopStrat does not keep the rest from stopping.
        For Each oItem As C1.Win.C1FlexGrid.Row In DataRows()
            Try
                DirectCast(oItem.UserData, clsStepStrat).StopStrat()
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
                ' BeginInvoke does not block, so the strategy thread is not held while the grid
                ' repaints.
                Me.BeginInvoke(New dgTokenSng(AddressOf UpdatePL), iToken, sngPL)
                Exit Sub
            End If
            Dim oItem As C1.Win.C1FlexGrid.Row = RowOf(iToken)
            ' The value is shown with thousands separators; for example, 12345.6 shows as
            ' 12,345.60.
            If oItem IsNot Nothing Then oItem(cCOLPL) = sngPL.ToString("#,##0.00")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub UpdPosn(ByVal iToken As UInt32, ByVal iPosn As Integer)
        ' iPosn is not used; RefreshRow reads Posn from the strategy again.
        RefreshRow(iToken)
    End Sub

    ''' <summary>
    ''' The loss limit was hit: the strategy squared off, so its remaining entries are cancelled.
    ''' </summary>
    Private Sub OnTrigStopStrat(ByVal iToken As UInt32)
        Try
            ' This handler is not marshalled, so StopStrat runs on the thread that raised the
            ' event; only the row refresh is moved to the UI thread.
            Dim objSS As clsStepStrat = StratOf(iToken)
            If objSS IsNot Nothing Then objSS.StopStrat()
            RefreshRow(iToken)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlaceOrd(ByVal OrdPkt As TinyOrdPkt)
        SendOrd(OrdPkt, eRequestType.Place)
    End Sub

    Private Sub ModifyOrd(ByVal OrdPkt As TinyOrdPkt)
        SendOrd(OrdPkt, eRequestType.Modify)
    End Sub

    Private Sub CancelOrd(ByVal OrdPkt As TinyOrdPkt)
        SendOrd(OrdPkt, eRequestType.Cancel)
    End Sub

    Private Sub SendOrd(ByVal OrdPkt As TinyOrdPkt, ByVal ReqTyp As eRequestType)
        ' SendStratOrder returns 0 when nothing was sent. A nonzero local order ID is stored
        ' against the packet's leg, so that later confirmations carrying that ID can be matched to
        ' the order.
        Dim iLOI As Int32 = frmSW2.SendStratOrder(OrdPkt, ReqTyp)
        Dim objSS As clsStepStrat = StratOf(OrdPkt.Token)
        If iLOI <> 0 AndAlso objSS IsNot Nothing Then objSS.UpdLocalOrdID(OrdPkt.Leg, iLOI)
    End Sub
#End Region

End Class
