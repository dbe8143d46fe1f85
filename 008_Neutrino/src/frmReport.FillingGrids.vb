Imports C1.Win.C1FlexGrid
Imports GalneVex.Custom
Imports ClassLibrary
Imports ClassLibrary.mdlCommon

''' <summary>
''' The members the books' callers use that the other slices of frmReport lack: filling each grid
''' from its book, adding and clearing rows, download progress, filters and the summary line.
''' </summary>
Partial Public Class frmReport

    ''' <summary>
    ''' These delegates let the public methods be called from another thread: each method calls
    ''' itself again through Me.Invoke or Me.BeginInvoke with its matching delegate, so grid work
    ''' runs on the form's thread. UpdTrdConf uses dgUpdProdType because that signature, a Sub
    ''' taking one DataRow, matches its own.
    ''' </summary>
    Private Delegate Sub dgUpdProdType(ByVal dr As DataRow)
    Private Delegate Sub dgUpdSLTrgrd(ByVal dr As DataRow)
    Private Delegate Function dgAddTrade(ByVal TrdPkt As TradeConf, ByVal bSpdOrd As Boolean) As Boolean
    Private Delegate Function dgProcessLR(ByVal aNPs() As mdlCommon1.NetPosn) As Boolean
    Private Delegate Function dgUpdConf(ByVal dr As DataRow) As Boolean
    Private Delegate Sub dgAddSpdOrder(ByVal OrdPkt As GalneVex.Custom.SPDOrderRequest)
    Private Delegate Sub dgDisplayRows(ByVal dr() As DataRow)
    Private Delegate Sub dgNoArgs()
    Private Delegate Sub dgUpdProgress(ByVal RepType As eRepType, ByVal iProgress As Integer)
    Private Delegate Sub dgAddOrder(ByVal ord As OrderRequest)
    Private Delegate Sub dgUpdateClCdColl(ByVal acsClCds() As clsValDescPair)

    ''' <summary>The colour a trade row takes is that of an order of the terminal itself.</summary>
    Private Enum TradesRowType As Integer
        ''' <summary>
        ''' The member equals the terminal's own application ID, so it can be passed as the AppID
        ''' argument of SetBackColor, and trade rows then take the colour of the terminal's own
        ''' orders.
        ''' </summary>
        Orders = GalneVex.Custom.eAppID.Neutrino
    End Enum

#Region " Filters "

    ''' <summary>
    ''' A running algo's window (View Running Algos) shows only the orders and trades that carry its
    ''' AlgoID as StratID, and the position they make; 0 shows every one.
    ''' </summary>
    Public StratID As Integer

    ''' <summary>
    ''' True when the row passes the filters of the window: checked segments, the chosen
    ''' instrument, buy/sell, status (orders), product type (orders) and client code.
    ''' sKind is ORDER, SPDORDER, TRADE or NETPOSN.
    ''' </summary>
    Private Function ShowRow(ByVal gr As Row, ByVal sKind As String) As Boolean
        Try
            ' The grid whose columns are checked follows sKind; ORDER, and any other value, falls
            ' back to the orders grid.
            Dim cfg As C1FlexGrid = cfgOrders
            Select Case sKind
                Case "SPDORDER" : cfg = cfgSpdOrders
                Case "TRADE" : cfg = cfgTrades
                Case "NETPOSN" : cfg = cfgNetPosn
            End Select
            ' The algo filter reads the object stored in UserData, so that object must be on the
            ' row before this runs. Rows whose UserData is neither an OrderRequest nor a TradeConf
            ' are not filtered by StratID.
            If StratID <> 0 AndAlso TypeOf gr.UserData Is OrderRequest AndAlso CType(gr.UserData, OrderRequest).StratID <> StratID Then Return False
            If StratID <> 0 AndAlso TypeOf gr.UserData Is TradeConf AndAlso CType(gr.UserData, TradeConf).StratID <> StratID Then Return False
            ' An empty segment list filters nothing, and neither does a list with every item
            ' checked. With 5 items and 2 checked, the row's segment text must equal one of the 2
            ' checked values, which PopCcbSegment builds from the ExchSegment names.
            If cfg.Cols.Contains(cSegment) AndAlso ccbSegment.Properties.GetItems.Count > 0 Then
                Dim bAllSeg As Boolean = ccbSegment.Properties.GetItems.Count = ccbSegment.Properties.GetItems.GetCheckedValues.Count
                If Not bAllSeg AndAlso Not ccbSegment.Properties.GetItems.GetCheckedValues.Contains(Conv2Str(gr(cSegment))) Then Return False
            End If
            ' Spread orders are matched on their first leg's token.
            Dim sTokCol As String = IIf(sKind = "SPDORDER", cLeg1Token, cToken).ToString
            ' Index 0 is the all-instruments entry, so only a later selection filters. Token
            ' values are compared as strings.
            If cmbInstSymbol.SelectedIndex > 0 AndAlso TypeOf cmbInstSymbol.SelectedItem Is clsValDescPair AndAlso cfg.Cols.Contains(sTokCol) Then
                If Conv2Str(CType(cmbInstSymbol.SelectedItem, clsValDescPair).Value) <> Conv2Str(gr(sTokCol)) Then Return False
            End If
            ' Net positions have no buy/sell filter. In the other grids the match ignores case.
            If sKind <> "NETPOSN" AndAlso cfg.Cols.Contains(cBuySell) AndAlso IsOptChosen(cmbBuySell.Text) Then
                If String.Compare(Conv2Str(gr(cBuySell)), cmbBuySell.Text, True) <> 0 Then Return False
            End If
            ' Status is matched through CompareStatus rather than by plain text equality.
            If (sKind = "ORDER" OrElse sKind = "SPDORDER") AndAlso cfg.Cols.Contains(cStatus) AndAlso IsOptChosen(cmbStatus.Text) Then
                If Not CompareStatus(Conv2Str(gr(cStatus)), cmbStatus.Text) Then Return False
            End If
            If sKind = "ORDER" AndAlso cfg.Cols.Contains(cProdType) AndAlso IsOptChosen(cmbProdType.Text) Then
                If String.Compare(Conv2Str(gr(cProdType)), cmbProdType.Text, True) <> 0 Then Return False
            End If
            If cfg.Cols.Contains(cClientCode) Then
                ' Net positions take the client from the combo box and the other grids from the
                ' text box. Only the part before the first pipe is compared, ignoring case and
                ' surrounding spaces, so "AB12|Some Name" matches a row whose client code is
                ' "ab12". Empty text, cALLCLIENTS or cALLOPT leaves the row in.
                Dim sClCd As String = IIf(sKind = "NETPOSN", cmbClientCode.Text, txtClientCode.Text).ToString.Trim
                If sClCd <> String.Empty AndAlso sClCd <> cALLCLIENTS AndAlso sClCd <> cALLOPT AndAlso _
                   String.Compare(Conv2Str(gr(cClientCode)).Trim, sClCd.Split("|"c)(0), True) <> 0 Then Return False
            End If
            Return True
        Catch ex As Exception
            ' On any error the row is shown, so a failing filter hides nothing.
            ErrorLog(ex)
            Return True
        End Try
    End Function

    Private Function IsOptChosen(ByVal sText As String) As Boolean
        ' Empty text or the all option means no choice. The text is upper-cased before it is
        ' compared with cALLOPT.
        Return sText <> String.Empty AndAlso sText.ToUpper <> cALLOPT
    End Function

    ''' <summary>Lists the exchange segments, all checked.</summary>
    Private Sub PopCcbSegment()
        Try
            Dim items As DevExpress.XtraEditors.Controls.CheckedListBoxItemCollection = ccbSegment.Properties.GetItems
            ' Clearing first keeps repeated calls from listing the segments twice.
            items.Clear()
            ' Every value from NSECash up to and including Last is listed. Each item's value is
            ' the enum name, which trade rows also carry in their segment column.
            For Seg As ExchSegment = ExchSegment.NSECash To ExchSegment.Last
                Dim oItem As New DevExpress.XtraEditors.Controls.CheckedListBoxItem(Seg.ToString)
                oItem.CheckState = CheckState.Checked
                items.Add(oItem)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>1 while the segment is in its pre-open session, as the exchange last told.</summary>
    Private Function GetPreMktStatus(ByVal Seg As ExchSegment) As Byte
        Try
            ' Errors are logged and read as not pre-open, so the method returns 0.
            If g_MktStatus.PreOpen(Seg) Then Return 1
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return 0
    End Function

#End Region

#Region " Filling the grids "

    Public Sub ShowOrders()
        ' Nothing to fill before the grid settings name the columns (Shown, AfterFormLoad).
        If m_RepType = eRepType.SPDOrderBook Then ShowSpdOrders() : Exit Sub
        If Not cfgOrders.Cols.Contains(cExchTime) Then Exit Sub
        ' A window opened for one client's query shows the query book; otherwise the terminal's
        ' order book is shown.
        If m_sQryClCd = String.Empty Then DisplayOrdBook(g_objOrderBook.GetAllOrders) Else DisplayOrdBook(g_QryOrdBk.GetAllOrders)
    End Sub

    Private Sub ShowSpdOrders()
        DisplaySPDOrdBook(g_objSpdOrderBook.GetAllOrders)
    End Sub

    Public Sub ShowTrades()
        ' As ShowOrders: nothing to fill before the grid settings name the columns.
        If Not cfgTrades.Cols.Contains(cClientCode) Then Exit Sub
        DisplayTrdBook(g_objTradeBook.GetAllTrades)
    End Sub

    Public Sub ShowNetPosn()
        DisplayNetPosn(g_objNetPosn.GetAllNetPosn)
    End Sub

    ''' <summary>The combined window: net position with its trades and orders.</summary>
    Public Sub ShowNPTrdOrd()
        ShowNetPosn()
        ShowTrades()
        ShowOrders()
    End Sub

    Public Sub DisplayTrdBook(ByVal dr() As DataRow)
        ' Invoke waits for the form's thread, so the caller returns only after the grid is filled.
        If Me.InvokeRequired Then
            Me.Invoke(New dgDisplayRows(AddressOf DisplayTrdBook), New Object() {dr})
            Exit Sub
        End If
        ' The flag is raised for the whole fill and is cleared in Finally, even when an error is
        ' logged.
        m_bTrdBkWIP = True
        Try
            pnlMsgTB.Visible = False
            ' Redraw stays off while rows are added, so the grid repaints once at the end; Finally
            ' turns it back on in every case.
            cfgTrades.Redraw = False
            ' Setting the count to the fixed count drops every data row and keeps the header rows.
            cfgTrades.Rows.Count = cfgTrades.Rows.Fixed
            Dim iShown As Integer = 0
            For j As Integer = 0 To dr.Length - 1
                ' Book rows without a TradeConf in UserData are skipped and not counted.
                If TypeOf dr(j)("UserData") Is TradeConf Then
                    Dim gr As Row = cfgTrades.Rows.Add()
                    FillTradeRow(gr, CType(dr(j)("UserData"), TradeConf), dr(j))
                    If gr.Visible Then iShown += 1
                End If
                ' The abort flag is checked after each row. When set, the grid is emptied and the
                ' flag is reset so the next fill starts normally.
                If m_bAbortTrdBk Then
                    cfgTrades.Rows.Count = cfgTrades.Rows.Fixed
                    m_bAbortTrdBk = False
                    Exit For
                End If
            Next
            ' Sorting happens once, after all rows are added, and puts the newest trade time
            ' first.
            If cfgTrades.Cols.Contains(cTradeTime) Then cfgTrades.Sort(SortFlags.Descending, cfgTrades.Cols(cTradeTime).Index)
            ShowTurnover()
            ' Only rows left visible by the filters are counted: 10 trades with 3 filtered out
            ' give "7 Trades".
            lblCount.Text = iShown.ToString & " Trades"
        Catch ex As Exception
            ErrorLog(ex)
        Finally
            cfgTrades.Redraw = True
            m_bTrdBkWIP = False
        End Try
    End Sub

    Private Sub FillTradeRow(ByVal gr As Row, ByVal tc As TradeConf, ByVal dr As DataRow)
        ' The contract details from the scrip master supply the name and market lot. The
        ' lots-or-units preference is read per segment.
        Dim cd As mdlCommon1.ContDetails = g_objScripMaster.GetContDetails(tc.Token)
        Dim bTrdQty As Boolean = gblPref.QtyType(tc.Segment)
        gr(cClientCode) = tc.ClientCode
        gr(cSegment) = tc.Segment.ToString
        gr(cToken) = tc.Token
        gr(cName) = cd.Name
        ' Buy/sell, exchange order ID, broker order ID and the market and stop-loss flags come
        ' from the book row, not from the TradeConf.
        gr(cBuySell) = Conv2Str(dr("BS"))
        gr(cQty) = GetQty(tc.TrdQty, bTrdQty, cd.MktLot)
        ' The rate is written through Display with the trade's segment rather than by a plain cell
        ' assignment.
        Display(cfgTrades, gr.Index, cfgTrades.Cols.IndexOf(cRate), tc.TrdPrice, tc.Segment)
        gr(cExchangeOrderID) = Conv2Str(dr("ExchOrderID"))
        gr(cExchTradeID) = tc.ExchTradeID
        gr(cTradeTime) = tc.ExchTradeTime
        gr(cBrokerOrderID) = dr("BrokerOrderID")
        gr(cAtMarket) = Conv2Str(dr("AtMarket"))
        gr(cWithSL) = Conv2Str(dr("WithSL"))
        If cfgTrades.Cols.Contains(cProdType) Then gr(cProdType) = tc.ProdType.ToString
        If cfgTrades.Cols.Contains(cOrdReqCode) Then gr(cOrdReqCode) = tc.OrderRequesterCode
        ' UserData is set before ShowRow runs because ShowRow's algo filter reads it.
        gr.UserData = tc
        SetBackColor(cfgTrades, Conv2Str(dr("BS")), gr.Index)
        UpdateFilter(gr, cfgTrades)
        ' Visibility is decided last, once every cell ShowRow reads (segment, token, buy/sell,
        ' product type and client code) has been filled.
        gr.Visible = ShowRow(gr, "TRADE")
    End Sub

    Public Sub DisplayNetPosn(ByVal dr() As DataRow)
        If Me.InvokeRequired Then
            Me.Invoke(New dgDisplayRows(AddressOf DisplayNetPosn), New Object() {dr})
            Exit Sub
        End If
        ' In an algo's window the rows passed in are ignored. They are replaced by a net position
        ' built afresh from the trade book, using only the trades whose StratID matches.
        If StratID <> 0 Then
            ' The algo's own position: its trades taken into a net position as the book takes them.
            Dim objNP As New clsNetPosn
            For Each drTrd As DataRow In g_objTradeBook.GetAllTrades
                If TypeOf drTrd("UserData") Is TradeConf AndAlso CType(drTrd("UserData"), TradeConf).StratID = StratID Then objNP.AddUpdateOnTrdConf(CType(drTrd("UserData"), TradeConf))
            Next
            dr = objNP.GetAllNetPosn
        End If
        ' The flag stays raised for the whole fill, and UpdNetPosn skips its refresh while it is
        ' set.
        m_bNetPosnWIP = True
        Try
            pnlMsgNP.Visible = False
            cfgNetPosn.Redraw = False
            cfgNetPosn.Rows.Count = cfgNetPosn.Rows.Fixed
            For j As Integer = 0 To dr.Length - 1
                Dim gr As Row = cfgNetPosn.Rows.Add()
                ' This overload, which takes the grid row and the book row, fills the cells of
                ' that one row.
                UpdNetPosn(gr, dr(j), gr.Index)
                If m_bAbortNetPosn Then
                    cfgNetPosn.Rows.Count = cfgNetPosn.Rows.Fixed
                    m_bAbortNetPosn = False
                    Exit For
                End If
            Next
            ' Totals are recomputed once, after all rows are in.
            m_objGS_NP.UpdateTotals(0)
        Catch ex As Exception
            ErrorLog(ex)
        Finally
            cfgNetPosn.Redraw = True
            m_bNetPosnWIP = False
        End Try
    End Sub

    ''' <summary>
    ''' The net position shown again from the book after a trade. True when it could not be (the
    ''' caller then reopens the window and tries again).
    ''' </summary>
    Public Function UpdNetPosn() As Boolean
        Try
            ' Invoke returns the Boolean boxed as an Object, hence the CBool.
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New Func(Of Boolean)(AddressOf UpdNetPosn)))
            ' A fill that is already running is left to finish; the call returns False without
            ' refreshing.
            If m_bNetPosnWIP Then Return False
            DisplayNetPosn(g_objNetPosn.GetAllNetPosn)
            Return False
        Catch ex As Exception
            ErrorLog(ex)
            ' Only a logged exception makes the method return True.
            Return True
        End Try
    End Function

    Public Sub DisplaySPDOrdBook(ByVal dr() As DataRow)
        If Me.InvokeRequired Then
            Me.Invoke(New dgDisplayRows(AddressOf DisplaySPDOrdBook), New Object() {dr})
            Exit Sub
        End If
        Try
            lblMsgSPDOB.Visible = False
            ' Only the header rows are kept; the loop then rebuilds the data rows from the book.
            cfgSpdOrders.Rows.Count = cfgSpdOrders.Rows.Fixed
            For j As Integer = 0 To dr.Length - 1
                ' A row is added as a new order, then takes the book's status, numbers and times.
                If TypeOf dr(j)("UserData") Is SPDOrderRequest Then AddSpdOrder(CType(dr(j)("UserData"), SPDOrderRequest)) : UpdConfSpd(dr(j))
            Next
            ' Button states and the summary line are worked out once, after the whole book is in.
            EnableModifyCancelButtonSpd()
            ShowOrdSumm()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Exercise book rows: one grid row per book row, cells matched by column name.</summary>
    Private Sub DisplayExerBook(ByVal dr() As DataRow)
        Try
            cfgExerBook.Redraw = False
            cfgExerBook.Rows.Count = cfgExerBook.Rows.Fixed
            For j As Integer = 0 To dr.Length - 1
                Dim gr As Row = cfgExerBook.Rows.Add()
                ' Only book columns whose name is also a grid column are copied; the others are
                ' dropped.
                For Each dc As DataColumn In dr(j).Table.Columns
                    If cfgExerBook.Cols.Contains(dc.ColumnName) Then gr(dc.ColumnName) = dr(j)(dc)
                Next
                ' The segment and quantity are then worked out from the scrip code and overwrite
                ' any copied cells of those names. This way the quantity follows the lots-or-units
                ' preference as in the other grids.
                Dim Seg As ExchSegment = g_objScripMaster.GetSegment(Conv2UInt(dr(j)("ScripCode")))
                gr(cSegment) = GetSegmentName(GetExch(Seg), GetExchType(Seg), g_sSegmentFormat)
                gr(cQty) = GetQty(Conv2Int(dr(j)("OrderQty")), gblPref.QtyType(Seg), g_objScripMaster.GetMarketLot(Conv2UInt(dr(j)("ScripCode"))))
            Next
        Catch ex As Exception
            ErrorLog(ex)
        Finally
            cfgExerBook.Redraw = True
        End Try
    End Sub

    ''' <summary>A new or changed order: the book is shown again with it.</summary>
    Public Sub AddOrder(ByVal ord As OrderRequest)
        If Me.InvokeRequired Then
            ' BeginInvoke does not wait, so the caller carries on before the grid is refilled.
            Me.BeginInvoke(New dgAddOrder(AddressOf AddOrder), New Object() {ord})
            Exit Sub
        End If
        Try
            ' In a one-client query window, or while a fill is already running, the grid is left
            ' as it is.
            If m_sQryClCd <> String.Empty OrElse m_bOrdBkWIP Then Exit Sub
            ' The whole book is shown again, not only this order, and only when the window shows
            ' orders.
            If m_RepType = eRepType.OrderBook OrElse m_RepType = eRepType.All Then ShowOrders()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>A trade confirmation stored in the trade book (dr holds it in UserData).</summary>
    Public Sub UpdTrdConf(ByVal dr As DataRow)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdProdType(AddressOf UpdTrdConf), New Object() {dr})
            ElseIf TypeOf dr("UserData") Is TradeConf Then
                Dim gr As Row = cfgTrades.Rows.Add()
                FillTradeRow(gr, CType(dr("UserData"), TradeConf), dr)
                ShowTurnover()
                lblCount.Text = (cfgTrades.Rows.Count - cfgTrades.Rows.Fixed).ToString & " Trades"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Trades moved to another client: the trade book is shown again.</summary>
    Public Sub UpdateTrdModf(ByVal drTrade As DataRow, ByVal sOldClientCode As String)
        ' The whole trade book is read again, and only when the window shows trades.
        If m_RepType = eRepType.TradeBook OrElse m_RepType = eRepType.All Then ShowTrades()
    End Sub

    ''' <summary>Trades moved to another client: the net position is shown again.</summary>
    Public Sub UpdNPonTrdModf(ByVal drTrades() As DataRow)
        ' The whole net position is read again, and only when the window shows it.
        If m_RepType = eRepType.NetPosn OrElse m_RepType = eRepType.All Then ShowNetPosn()
    End Sub

    Public Sub ClearOrderBook()
        ClearGrid(cfgOrders)
    End Sub

    Public Sub ClearTradeBook()
        ClearGrid(cfgTrades)
    End Sub

    Public Sub ClearNetPosn()
        ClearGrid(cfgNetPosn)
    End Sub

    Private Delegate Sub dgClearGrid(ByVal cfg As C1FlexGrid)
    Private Sub ClearGrid(ByVal cfg As C1FlexGrid)
        If Me.InvokeRequired Then
            Me.Invoke(New dgClearGrid(AddressOf ClearGrid), New Object() {cfg})
            Exit Sub
        End If
        ' Header rows stay. The count label is cleared whichever grid is cleared.
        cfg.Rows.Count = cfg.Rows.Fixed
        lblCount.Text = String.Empty
    End Sub

    ''' <summary>Quantities are shown in lots or units as set in the preferences: show them again.</summary>
    Public Sub OnQtyTypeChg()
        If Me.InvokeRequired Then
            Me.Invoke(New dgNoArgs(AddressOf OnQtyTypeChg))
            Exit Sub
        End If
        Try
            ' Only grids that hold data rows are refilled, so an empty grid stays empty after the
            ' preference changes.
            If cfgOrders.Rows.Count > cfgOrders.Rows.Fixed Then ShowOrders()
            If cfgTrades.Rows.Count > cfgTrades.Rows.Fixed Then ShowTrades()
            If cfgNetPosn.Rows.Count > cfgNetPosn.Rows.Fixed Then ShowNetPosn()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>The client chosen in the terminal changed: the filter takes it.</summary>
    Public Sub OnClientCodeChanged()
        If Me.InvokeRequired Then
            Me.Invoke(New dgNoArgs(AddressOf OnClientCodeChanged))
            Exit Sub
        End If
        Try
            ' Users of any type other than Client get the terminal's chosen code in the filter
            ' box. All three grids are then filtered again.
            If gblVar.ClientType <> ClientTypes.Client Then txtClientCode.Text = gblVar.ClientCode
            ApplyFilter2OrdersGrid()
            ApplyFilter2TradesGrid()
            ApplyFilter2NetPosnGrid()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub UpdateClCdColl(ByVal acsClCds() As clsValDescPair)
        If Me.InvokeRequired Then
            Me.Invoke(New dgUpdateClCdColl(AddressOf UpdateClCdColl), New Object() {acsClCds})
            Exit Sub
        End If
        Try
            ' Both lists are rebuilt from scratch, so codes missing from the new array disappear.
            m_acsClientCodes.Clear()
            cmbClientCode.Items.Clear()
            ' The combo box starts with the all-clients entry, while the autocomplete collection
            ' holds only the codes themselves.
            cmbClientCode.Items.Add(cALLCLIENTS)
            For Each cs As clsValDescPair In acsClCds
                m_acsClientCodes.Add(Conv2Str(cs.Value))
                cmbClientCode.Items.Add(Conv2Str(cs.Value))
            Next
            ' The text box uses the same collection object as m_acsClientCodes.
            txtClientCode.AutoCompleteCustomSource = m_acsClientCodes
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Download progress of a book: iProgress rows received so far.</summary>
    Public Sub UpdProgress(ByVal RepType As eRepType, ByVal iProgress As Integer)
        Try
            If Me.InvokeRequired Then
                ' BeginInvoke keeps the downloading thread from waiting on the form's thread.
                Me.BeginInvoke(New dgUpdProgress(AddressOf UpdProgress), New Object() {RepType, iProgress})
                Exit Sub
            End If
            Select Case RepType
                ' Spread order book progress shares the order book message. Other report types
                ' show nothing.
                Case eRepType.OrderBook, eRepType.SPDOrderBook : ShowMsgOB("Downloading Order Book..... " & iProgress.ToString)
                Case eRepType.TradeBook : ShowMsgTB("Downloading Trade Book..... " & iProgress.ToString)
                Case eRepType.NetPosn : ShowMsgNP("Downloading Net Position..... " & iProgress.ToString)
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Tokens of the scrips the window shows, for the broadcast requests.</summary>
    Public Function GetTokens() As UInt32()
        ' An upper bound of Count - 1 gives exactly Count slots, and an empty list gives an empty
        ' array.
        Dim aTokens(m_alTokens.Count - 1) As UInt32
        m_alTokens.CopyTo(aTokens)
        Return aTokens
    End Function

#End Region

#Region " Summary line "

    Private Sub DisplayOrdSumm()
        ' With a buy quantity of 100, 40 pending and a value of 12345.678, the buy half reads "Buy
        ' Qty: 100 (Pending 40)  Value: 12345.68".
        lblTradDet.Text = String.Format("Buy Qty: {0} (Pending {1})  Value: {2:0.00}    Sell Qty: {3} (Pending {4})  Value: {5:0.00}", _
                                        m_iBQ, m_iPBQ, m_dblBVal, m_iSQ, m_iPSQ, m_dblSVal)
        pnlTrdDet.Visible = True
    End Sub

    Private Sub DisplayTrdSumm()
        ' Turnover is the buy value plus the sell value, so 1000.5 and 2000.25 give 3000.75.
        lblTradDet.Text = String.Format("Bought: {0}  Value: {1:0.00}    Sold: {2}  Value: {3:0.00}    Turnover: {4:0.00}", _
                                        m_iBQ, m_dblBVal, m_iSQ, m_dblSVal, m_dblBVal + m_dblSVal)
        pnlTrdDet.Visible = True
    End Sub

#End Region

End Class
