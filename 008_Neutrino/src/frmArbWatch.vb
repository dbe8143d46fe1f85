Imports ClassLibrary
Imports GalneVex.Custom
Imports xCharts.mdlCommon

''' <summary>
''' Arbitrage strategy watch: one row per NSE/BSE pair, each running a clsArb. Quotes of either
''' leg (market watch, best bid/offer, depth, touchline) are fed to the strategy as a MktWatch;
''' order confirmations come in through the On* handlers. Parameters are edited in frmArb.
''' </summary>
Public Class frmArbWatch

    ''' <summary>
    ''' Column keys of cfgStrat; cells are read and written by these names.
    ''' </summary>
    Private Const cCOLNSE As String = "NSE"
    Private Const cCOLBSE As String = "BSE"
    Private Const cCOLDIFF As String = "Diff"
    Private Const cCOLPOSN As String = "Posn"
    Private Const cCOLPL As String = "PL"
    Private Const cCOLSTATE As String = "State"
    Private Const cCOLPARAMS As String = "Params"

    ''' <summary>
    ''' Last quote per token, so a depth or touchline update can be turned into a full quote.
    ''' </summary>
    Private m_htQuotes As New Hashtable

    ''' <summary>
    ''' Used to rerun each public entry point on the window's thread when it is called from another
    ''' thread.
    ''' </summary>
    Private Delegate Sub dgPopulateGrid(ByVal stArbDet() As ArbDetails, ByVal bAppend As Boolean)
    Private Delegate Function dgProcessMW(ByVal stMW As MktWatch) As Boolean
    Private Delegate Sub dgOnOrdConf(ByVal stOrdConf As OrderConf)
    Private Delegate Sub dgOnTradeConf(ByVal stTrdConf As TradeConf)
    Private Delegate Sub dgOnExchConf(ByVal stExchConf As ExchConf)
    Private Delegate Sub dgOnMkt2Lmt(ByVal stM2L As MkttoLimit)
    Private Delegate Sub dgIDSng(ByVal iStratID As Integer, ByVal sngVal As Single)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        ' The grid and the requested rectangle go to frmSelScrip.LookupSettings under the key
        ' "ArbWatch".
        frmSelScrip.LookupSettings(Me, rect, cfgStrat, "ArbWatch", False)
    End Sub

    ''' <summary>
    ''' The data rows of the grid, below its header row; the strategy is each row's UserData.
    ''' </summary>
    Private Function DataRows() As List(Of C1.Win.C1FlexGrid.Row)
        Return frmSW2.GridRows(cfgStrat)
    End Function

    Private Function SelRow() As C1.Win.C1FlexGrid.Row
        Return frmSW2.GridSelRow(cfgStrat)
    End Function

    Public ReadOnly Property ArbDetails() As ArbDetails()
        Get
            ' One entry per data row, in grid order. With no rows the upper bound is -1, so the
            ' array is empty. Dirty is left at its default.
            Dim lRows As List(Of C1.Win.C1FlexGrid.Row) = DataRows()
            Dim aDet(lRows.Count - 1) As ArbDetails
            For i As Integer = 0 To lRows.Count - 1
                Dim objArb As clsArb = DirectCast(lRows(i).UserData, clsArb)
                aDet(i).NSEToken = objArb.NSEToken
                aDet(i).BSEToken = objArb.BSEToken
                aDet(i).ArbToRun = objArb.ArbStratToRun
            Next
            Return aDet
        End Get
    End Property

    ''' <summary>
    ''' Rows whose NSE or BSE leg is this token.
    ''' </summary>
    Private Function RowsOf(ByVal iToken As UInt32) As List(Of C1.Win.C1FlexGrid.Row)
        ' A token can be a leg of several pairs, so every matching row is returned.
        Dim lst As New List(Of C1.Win.C1FlexGrid.Row)
        For Each oItem As C1.Win.C1FlexGrid.Row In DataRows()
            Dim objArb As clsArb = DirectCast(oItem.UserData, clsArb)
            If objArb.NSEToken = iToken OrElse objArb.BSEToken = iToken Then lst.Add(oItem)
        Next
        Return lst
    End Function

    Private Function SelArb() As clsArb
        If SelRow() Is Nothing Then Return Nothing
        Return DirectCast(SelRow().UserData, clsArb)
    End Function

    Public Sub PopulateGrid(ByVal stArbDet() As ArbDetails, Optional ByVal bAppend As Boolean = False)
        Try
            If Me.InvokeRequired Then
                ' Invoke waits for the UI thread, so the rows exist by the time the call returns.
                Me.Invoke(New dgPopulateGrid(AddressOf PopulateGrid), New Object() {stArbDet, bAppend})
                Exit Sub
            End If
            For Each stDet As ArbDetails In stArbDet
                ' The row's tokens are written into the run parameters before clsArb is built from
                ' them.
                Dim stRun As ArbToRun = stDet.ArbToRun
                stRun.NSEToken = stDet.NSEToken
                stRun.BSEToken = stDet.BSEToken
                Dim objArb As New clsArb(stRun)
                ' Its legs carry this ID (0 would keep their confirmations from the strategy windows).
                g_iStratID += 1 : objArb.StratID = g_iStratID
                ' Buy and sell requests share one handler, PlaceOrd.
                AddHandler objArb.PlaceBuyOrd, AddressOf PlaceOrd
                AddHandler objArb.PlaceSellOrd, AddressOf PlaceOrd
                AddHandler objArb.ModifyOrder, AddressOf ModifyOrd
                AddHandler objArb.UpdatedPL, AddressOf UpdatePL
                ' Every new pair starts paused. It trades only after Continue, which first checks
                ' its MaxQty and MaxDiff.
                objArb.Pause = True
                Dim sName As String = g_objScripMaster.GetSymbol(stDet.NSEToken, "L")
                ' If the NSE token has no symbol, the BSE leg names the row.
                If sName = String.Empty Then sName = g_objScripMaster.GetSymbol(stDet.BSEToken, "L")
                Dim oItem As C1.Win.C1FlexGrid.Row = cfgStrat.Rows.Add()
                oItem.UserData = objArb
                oItem("Scrip") = sName
                ShowRow(oItem)
                ' Broadcast data is requested only for legs with a nonzero token.
                If stDet.NSEToken <> 0 Then RequestBCastData(stDet.NSEToken)
                If stDet.BSEToken <> 0 Then RequestBCastData(stDet.BSEToken)
            Next
            ' The title counts all pairs, not just those added in this call.
            Me.Text = "Arbitrage Watch :: [" & DataRows().Count & " Scrips]"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ShowRow(ByVal oItem As C1.Win.C1FlexGrid.Row)
        Dim objArb As clsArb = DirectCast(oItem.UserData, clsArb)
        oItem(cCOLPOSN) = objArb.Posn.ToString
        oItem(cCOLPARAMS) = objArb.ArbStratToRun.Text.Replace(vbCrLf, "; ")
        ' Paused takes precedence over Stopped, so a pair that is both shows as Paused in yellow.
        ' Stopped is orange and Running is dark green.
        oItem(cCOLSTATE) = If(objArb.Pause, "Paused", If(objArb.StratStopped, "Stopped", "Running"))
        oItem.StyleNew.BackColor = If(objArb.Pause, Color.Yellow, If(objArb.StratStopped, Color.Orange, Color.DarkGreen))
        ' White text goes on the dark green rows and black text on the others.
        oItem.StyleNew.ForeColor = If(oItem.StyleNew.BackColor = Color.DarkGreen, Color.White, Color.Black)
        ' The buttons describe only the selected pair, so other rows stop here.
        If oItem IsNot SelRow() Then Exit Sub
        btnPause.Text = If(objArb.Pause, "Continue", "Pause")
        btnStop.Text = If(objArb.StratStopped, "Restart", "Stop Algo")
    End Sub

    ''' <summary>
    ''' A pair is added by picking the NSE and then the BSE scrip.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Try
            Dim iNSE As UInt32 = PickScrip(ExchSegment.NSECash, "NSE scrip")
            ' Closing either picker without a choice leaves 0, and nothing is added.
            If iNSE = 0 Then Exit Sub
            Dim iBSE As UInt32 = PickScrip(ExchSegment.BSECash, "BSE scrip")
            If iBSE = 0 Then Exit Sub
            Dim stDet(0) As ArbDetails
            stDet(0).NSEToken = iNSE
            stDet(0).BSEToken = iBSE
            ' The new pair is marked Dirty and appended to the rows already shown.
            stDet(0).Dirty = True
            PopulateGrid(stDet, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Written by OnAddScrip while PickScrip's modal picker is open, and returned once the picker
    ''' closes.
    ''' </summary>
    Private m_iPicked As UInt32

    Private Function PickScrip(ByVal Seg As ExchSegment, ByVal sTitle As String) As UInt32
        ' Reset first, so a picker closed without a choice returns 0.
        m_iPicked = 0
        Dim objfrmT As New frmSelScrip(New Rectangle(0, 0, 0, 0), -1)
        ' Only the one segment asked for can be picked.
        objfrmT.SegPermitNone()
        objfrmT.SegPermit(Seg) = True
        objfrmT.Text = sTitle
        AddHandler objfrmT.AddScrip, AddressOf OnAddScrip
        objfrmT.ShowInTaskbar = False
        ' ShowDialog blocks until either OnAddScrip or the user closes the picker.
        objfrmT.ShowDialog()
        Return m_iPicked
    End Function

    Private Sub OnAddScrip(ByVal sender As Object, ByVal iToken As UInt32, ByVal iRowID As Integer)
        Try
            m_iPicked = iToken
            ' The first scrip added ends the pick; sender is the picker form.
            DirectCast(sender, Form).Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnParams_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnParams.Click, cfgStrat.DoubleClick
        Try
            Dim objArb As clsArb = SelArb()
            If objArb Is Nothing Then Exit Sub
            Dim ofrmArb As New frmArb(New Rectangle(0, 0, 0, 0))
            ' frmArb edits the current parameters, and they are taken back only on OK.
            ofrmArb.ArbToRun = objArb.ArbStratToRun
            If ofrmArb.ShowDialog() = DialogResult.OK Then
                objArb.ArbStratToRun = ofrmArb.ArbToRun
                ShowRow(SelRow())
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnPause_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPause.Click
        Try
            Dim objArb As clsArb = SelArb()
            If objArb Is Nothing Then Exit Sub
            ' The check applies only when resuming, so pausing a running pair is always allowed. A
            ' MaxQty or MaxDiff of 0 or less keeps the pair paused.
            If objArb.Pause AndAlso (objArb.ArbStratToRun.MaxQty <= 0 OrElse objArb.ArbStratToRun.MaxDiff <= 0) Then
                MsgBox("Either parameters are not defined or parameters are incorrect. Please check", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            objArb.Pause = Not objArb.Pause
            ShowRow(SelRow())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stop squares off what the pair holds on each exchange; Restart lets it trade again.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        Try
            Dim objArb As clsArb = SelArb()
            If objArb Is Nothing Then Exit Sub
            ' The same button stops a running pair and restarts a stopped one, and ShowRow then
            ' relabels it.
            If objArb.StratStopped Then
                objArb.ReStartStrat()
            Else
                objArb.StopStrat()
            End If
            ShowRow(SelRow())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Try
            Dim objArb As clsArb = SelArb()
            If objArb Is Nothing Then Exit Sub
            If MsgBox("Stop the Strategy and Delete it from memory?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
            ' The strategy is stopped while its handlers are still attached, so any orders
            ' StopStrat raises during the call still reach PlaceOrd.
            objArb.StopStrat()
            RemoveHandler objArb.PlaceBuyOrd, AddressOf PlaceOrd
            RemoveHandler objArb.PlaceSellOrd, AddressOf PlaceOrd
            RemoveHandler objArb.ModifyOrder, AddressOf ModifyOrd
            RemoveHandler objArb.UpdatedPL, AddressOf UpdatePL
            ' cfgStrat.Row is the cursor row, the same row SelArb returned.
            cfgStrat.Rows.Remove(cfgStrat.Row)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgStrat_RowColChange(ByVal sender As Object, ByVal e As EventArgs) Handles cfgStrat.RowColChange
        Try
            If SelRow() IsNot Nothing Then ShowRow(SelRow())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgStrat_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cfgStrat.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then btnDelete.PerformClick()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmArbWatch_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' While the user is logged in, closing only hides the window, so the pairs and their
            ' handlers live on. Any other close reason closes it.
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
    ''' Stores the quote, shows both legs and the gap, and hands the quote to every pair holding
    ''' the token. Returns True when a pair holds it.
    ''' </summary>
    Public Function ProcessMW(ByVal stMW As MktWatch) As Boolean
        Try
            ' Invoke is used rather than BeginInvoke so the Boolean result can be handed back to
            ' the caller.
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessMW(AddressOf ProcessMW), stMW))
            Dim lstRows As List(Of C1.Win.C1FlexGrid.Row) = RowsOf(stMW.Token)
            ' Quotes for tokens that no pair holds are not stored.
            If lstRows.Count = 0 Then Return False
            m_htQuotes(stMW.Token) = stMW
            For Each oItem As C1.Win.C1FlexGrid.Row In lstRows
                Dim objArb As clsArb = DirectCast(oItem.UserData, clsArb)
                Dim sQuote As String = stMW.BidRate.ToString("0.00") & " / " & stMW.OffRate.ToString("0.00")
                ' The quote goes to the NSE column when it is that row's NSE leg, and to the BSE
                ' column otherwise.
                If stMW.Token = objArb.NSEToken Then oItem(cCOLNSE) = sQuote Else oItem(cCOLBSE) = sQuote
                ' The gap needs both legs' last quotes, so it stays blank until each leg has been
                ' seen once.
                If m_htQuotes.Contains(objArb.NSEToken) AndAlso m_htQuotes.Contains(objArb.BSEToken) Then
                    Dim stN As MktWatch = DirectCast(m_htQuotes(objArb.NSEToken), MktWatch)
                    Dim stB As MktWatch = DirectCast(m_htQuotes(objArb.BSEToken), MktWatch)
                    ' The better of the two crossings is shown: NSE bid minus BSE offer, or BSE
                    ' bid minus NSE offer. NSE 101.00/101.50 and BSE 100.20/100.40 give max(0.60,
                    ' -1.30) = 0.60.
                    oItem(cCOLDIFF) = Math.Max(stN.BidRate - stB.OffRate, stB.BidRate - stN.OffRate).ToString("0.00")
                End If
                ' The strategy gets the quote that just arrived, not the other leg's.
                objArb.CheckStrat(stMW)
            Next
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Private Function LastQuote(ByVal iToken As UInt32) As MktWatch
        ' Without a stored quote, a blank one is built that carries just the token and its
        ' segment, with all other fields at zero.
        If m_htQuotes.Contains(iToken) Then Return DirectCast(m_htQuotes(iToken), MktWatch)
        Dim stMW As New MktWatch
        stMW.Token = iToken
        stMW.Segment = g_objScripMaster.GetSegment(iToken)
        Return stMW
    End Function

    ''' <summary>
    ''' The best bid and offer from a depth list (Buy entries are bids, Sell entries offers).
    ''' </summary>
    Private Function ApplyDepth(ByVal iToken As UInt32, ByVal aData() As MDDetails, ByVal iTime As UInt32) As Boolean
        If RowsOf(iToken).Count = 0 Then Return False
        Dim stMW As MktWatch = LastQuote(iToken)
        Dim bBid, bOff As Boolean
        If aData IsNot Nothing Then
            For Each stDet As MDDetails In aData
                ' Entries with no quantity are skipped. The first Buy and first Sell left are
                ' taken, in the order the list gives them.
                If stDet.Qty <= 0 Then Continue For
                If stDet.OrdType = eOrderType.Buy AndAlso Not bBid Then
                    ' A side missing from the list keeps its rate and quantity from the last
                    ' quote.
                    stMW.BidRate = stDet.Price : stMW.BidQty = CUInt(stDet.Qty) : bBid = True
                ElseIf stDet.OrdType = eOrderType.Sell AndAlso Not bOff Then
                    stMW.OffRate = stDet.Price : stMW.OffQty = CUInt(stDet.Qty) : bOff = True
                End If
            Next
        End If
        ' The quote is stamped with the time and passed through ProcessMW, which stores it as the
        ' base for the next depth or touchline update.
        stMW._Time = iTime
        Return ProcessMW(stMW)
    End Function

    Public Function ProcBBO(ByVal stBBO As BestBidOff) As Boolean
        Try
            ' Best bid/offer and market depth updates both go through ApplyDepth.
            Return ApplyDepth(stBBO.Token, stBBO.Data, stBBO._Time)
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Public Function ProcMD(ByVal stMD As MktDepth) As Boolean
        Try
            Return ApplyDepth(stMD.Token, stMD.Data, stMD._Time)
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Public Function ProcTL(ByVal stTL As CashNSE_Trans.BSETouchline) As Boolean
        Try
            ' CUInt throws on a negative token, which ends in the Catch and returns False.
            Dim iToken As UInt32 = CUInt(stTL.Token)
            If RowsOf(iToken).Count = 0 Then Return False
            Dim stMW As MktWatch = LastQuote(iToken)
            ' The touchline overwrites the last rate and the top of book. All other fields carry
            ' over from the last quote.
            stMW.LastRate = stTL.LastRate
            stMW.BidRate = stTL.BidRate : stMW.BidQty = stTL.BidQty
            stMW.OffRate = stTL.OffRate : stMW.OffQty = stTL.OffQty
            stMW._Time = stTL._Time
            Return ProcessMW(stMW)
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function
#End Region

#Region " Order events from the server "
    ''' <summary>
    ''' Order events are matched to a pair by strategy ID, since both legs' tokens may be shared: the
    ''' pair whose legs carry it.
    ''' </summary>
    Private Function ArbOf(ByVal iStratID As Integer, ByVal iToken As UInt32) As clsArb
        ' Returns the first pair that holds the token and answers HasStratID for this ID, or
        ' Nothing if there is none.
        For Each oItem As C1.Win.C1FlexGrid.Row In DataRows()
            Dim objArb As clsArb = DirectCast(oItem.UserData, clsArb)
            If objArb.NSEToken = iToken OrElse objArb.BSEToken = iToken Then
                If objArb.HasStratID(iStratID) Then Return objArb
            End If
        Next
        Return Nothing
    End Function

    Public Sub OnOrdErr(ByVal stOrdConf As OrderConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnOrdConf(AddressOf OnOrdErr), stOrdConf)
                Exit Sub
            End If
            Dim objArb As clsArb = ArbOf(stOrdConf.StratID, stOrdConf.Token)
            ' Only rejects of new orders are relayed; errors on modifications or cancels are not
            ' passed on here.
            If objArb IsNot Nothing AndAlso stOrdConf.ReqType = eRequestType.Place Then objArb.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID)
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
            Dim objArb As clsArb = ArbOf(stOrdConf.StratID, stOrdConf.Token)
            If objArb Is Nothing OrElse stOrdConf.ReqType <> eRequestType.Place Then Exit Sub
            ' Status 0 counts as accepted and passes on the local and broker IDs, with no exchange
            ' ID or time yet. Any other status is a reject.
            If stOrdConf.Status = 0 Then
                objArb.OnPlaceSuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
            Else
                objArb.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A place confirmation links the exchange order ID; a cancel by the exchange (the unfilled
    ''' rest of an IOC order) goes to OnCancelConf.
    ''' </summary>
    Public Sub OnExchConf(ByVal stExchConf As ExchConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnExchConf(AddressOf OnExchConf), stExchConf)
                Exit Sub
            End If
            Dim objArb As clsArb = ArbOf(stExchConf.StratID, stExchConf.Token)
            If objArb Is Nothing Then Exit Sub
            Dim sEOI As String = stExchConf.ExchOrderID.ToString
            If stExchConf.ReqType = eRequestType.Place Then
                ' Here the exchange order ID and its time are passed along with the broker order
                ' ID.
                objArb.OnPlaceSuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, sEOI, stExchConf._ExchOrderTime)
            ElseIf stExchConf.ReqType = eRequestType.Cancel Then
                ' The quantity passed is what was cancelled unfilled: an order of 100 with 40
                ' traded gives 60.
                objArb.OnCancelConf(stExchConf.Qty - stExchConf.TrdQty, stExchConf.OrderType, stExchConf.BrokerOrderID, sEOI, stExchConf._ExchOrderTime)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnMkt2Lmt(ByVal stM2L As MkttoLimit)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnMkt2Lmt(AddressOf OnMkt2Lmt), stM2L)
                Exit Sub
            End If
            ' Market-to-limit conversions go to every pair holding the token, with no strategy ID
            ' check.
            For Each oItem As C1.Win.C1FlexGrid.Row In RowsOf(stM2L.Token)
                DirectCast(oItem.UserData, clsArb).OnMkt2Lmt(stM2L.BrokerOrderID, stM2L.ExchOrderID.ToString, stM2L.TrdPrice)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The arbitrage places no stop-loss orders, so a trigger only lands here to be ignored.
    ''' </summary>
    Public Sub OnSLTrigger(ByVal stConf As TradeConf)
    End Sub

    Public Sub OnTradeConf(ByVal stTrdConf As TradeConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnTradeConf(AddressOf OnTradeConf), stTrdConf)
                Exit Sub
            End If
            For Each oItem As C1.Win.C1FlexGrid.Row In RowsOf(stTrdConf.Token)
                ' Pairs that merely share the token are skipped unless they hold the trade's
                ' strategy ID.
                If Not DirectCast(oItem.UserData, clsArb).HasStratID(stTrdConf.StratID) Then Continue For
                DirectCast(oItem.UserData, clsArb).OnTrade(stTrdConf.OrderType, stTrdConf.ExchOrderID.ToString, stTrdConf.TrdQty, stTrdConf.TrdPrice)
                ' The row is redrawn so the new position shows.
                ShowRow(oItem)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub StopAllStrat()
        For Each oItem As C1.Win.C1FlexGrid.Row In DataRows()
            ' Each pair is stopped inside its own Try, so one failure does not stop the loop from
            ' reaching the rest.
            Try
                DirectCast(oItem.UserData, clsArb).StopStrat()
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        Next
    End Sub
#End Region

#Region " Strategy events "
    Private Sub UpdatePL(ByVal iStratID As Integer, ByVal sngPL As Single)
        Try
            If Me.InvokeRequired Then
                ' BeginInvoke lets the strategy carry on without waiting for the grid.
                Me.BeginInvoke(New dgIDSng(AddressOf UpdatePL), iStratID, sngPL)
                Exit Sub
            End If
            For Each oItem As C1.Win.C1FlexGrid.Row In DataRows()
                ' Rows are matched by the pair's own StratID.
                If DirectCast(oItem.UserData, clsArb).StratID = iStratID Then oItem(cCOLPL) = sngPL.ToString("#,##0.00")
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlaceOrd(ByVal OrdPkt As TinyOrdPkt)
        ' Places and modifications take the same path and differ only in request type.
        SendOrd(OrdPkt, eRequestType.Place)
    End Sub

    Private Sub ModifyOrd(ByVal OrdPkt As TinyOrdPkt)
        SendOrd(OrdPkt, eRequestType.Modify)
    End Sub

    ''' <summary>
    ''' Arbitrage legs go out as IOC orders where the strategy asks; the local order ID goes back
    ''' to the pair that placed the leg.
    ''' </summary>
    Private Sub SendOrd(ByVal OrdPkt As TinyOrdPkt, ByVal ReqTyp As eRequestType)
        ' frmSW2.SendStratOrder returns the local order ID. A result of 0 means no ID came back,
        ' and nothing is recorded.
        Dim iLOI As Int32 = frmSW2.SendStratOrder(OrdPkt, ReqTyp)
        If iLOI = 0 Then Exit Sub
        Dim objArb As clsArb = ArbOf(OrdPkt.StratID, OrdPkt.Token)
        ' The ID is handed, with the packet's leg, to the pair that placed the order.
        If objArb IsNot Nothing Then objArb.UpdLocalOrdID(OrdPkt.Leg, iLOI)
    End Sub
#End Region

End Class
