' Fills and refreshes the report form's grids: the order book grid (cfgOrders) is rebuilt from
' order data rows, and profit-and-loss cells in the net position grid (cfgNetPosn) are updated in
' place. ProcessLR and DisplayOrdBook can be called from any thread, because each re-invokes
' itself on the form's UI thread. Both route numeric cells through Display, which applies the
' currency style and the profit or loss colour. DisplayOrdBook keeps m_bOrdBkWIP set while it
' runs, polls m_bAbortOrdBk after each row, and hands off to AbortOrdBkDisp to empty the grid when
' an abort is requested.
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports ClassLibrary
Imports GalneVex

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Sets the client selection from the display-books preference, then reapplies the grid
    ''' filters. Returns 0 on success and -1 if an exception was logged.
    ''' </summary>
    Private Function SelectClient() As Integer
        Try
            If gblPref.DispBooks = mdlCommon1.eDefDispBooks.One Then
                If m_RepType = eRepType.SquareOff OrElse m_RepType = eRepType.All Then
                    ' m_bFromCode is true only while the combo selection is changed here, so that
                    ' code elsewhere can tell a programmatic change from a user one.
                    m_bFromCode = True
                    ' Stays -1 when no client code is set, which clears the selection. FindString
                    ' also returns -1 when nothing matches.
                    Dim ClientCode As Integer = -1
                    If gblVar.ClientCode.Trim <> String.Empty Then _
                        ClientCode = cmbClientCode.FindString(gblVar.ClientCode.Trim, -1)
                    cmbClientCode.SelectedIndex = ClientCode
                    m_bFromCode = False
                End If
                txtClientCode.Text = gblVar.ClientCode.Trim
            ElseIf gblPref.DispBooks = mdlCommon1.eDefDispBooks.All Then
                If m_RepType = eRepType.SquareOff OrElse m_RepType = eRepType.All Then
                    m_bFromCode = True
                    cmbClientCode.SelectedIndex = cmbClientCode.FindString(cALLOPT, 0)
                    m_bFromCode = False
                End If
                txtClientCode.Text = cALLCLIENTS
            End If
            ' Filters and the intraday/BOD view are refreshed for every client type except the
            ' dealer's account.
            If gblVar.ClientType <> clsClientType.DealersAccount Then
                ApplyFilter2NetPosnGrid()
                ApplyFilter2TradesGrid()
                ApplyFilter2OrdersGrid()
                ApplyFilter2SPDOrdersGrid()
                ShowWithBOD(chkIntradayOnly.Checked)
            Else
            End If
            Return 0
        Catch Excp As Exception
            ErrorLog(Excp)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Passes the token to the shared market depth routine with a new MktWatch and an all-zero
    ''' rectangle.
    ''' </summary>
    Private Sub OpenMarketDepth(ByVal iToken As UInteger)
        Try
            Dim Token As UInteger, MW As Custom.MktWatch, Loc As Rectangle
            Token = iToken
            MW = New Custom.MktWatch
            Loc = New Rectangle(0, 0, 0, 0)
            mdlCommon1.OpenMarketDepth(Token, MW, Loc)
        Catch Excp As Exception
            ErrorLog(Excp)
        End Try
    End Sub

    ''' <summary>
    ''' Counts visible selected rows but stops once the count passes 1. Callers can therefore only
    ''' tell none, one, or more than one apart. A row that is selected but hidden is never counted.
    ''' </summary>
    Private Function NoOfRowsSelected(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid) As Integer
        NoOfRowsSelected = 0
        Try
            Dim r As C1.Win.C1FlexGrid.Row, i As Integer
            For i = cfg.Rows.Fixed To cfg.Rows.Count - 1
                r = cfg.Rows(i)
                If r.Visible Then
                    If r.Selected Then
                        NoOfRowsSelected += 1
                    End If
                End If
                If NoOfRowsSelected > 1 Then
                    Exit For
                End If
            Next i
        Catch Excp As Exception
            ErrorLog(Excp)
        End Try
    End Function

    ''' <summary>
    ''' Updates rate and P&amp;L cells for positions already in the grid and then refreshes the
    ''' totals. Rows are never added here. It returns True after a non-empty update, and False for
    ''' an empty array or after an exception.
    ''' </summary>
    Public Function ProcessLR(ByVal aNPs() As mdlCommon1.NetPosn) As Boolean
        Dim StpNo As Integer = 0, StpNo1 As Integer = 0, i As Integer, j As Integer, r As C1.Win.C1FlexGrid.Row, iFndRow As Integer
        Dim objSegment As Custom.ExchSegment
        Try
            If Me.InvokeRequired Then
                ' Called from a worker thread, it re-runs itself synchronously on the UI thread
                ' and returns that call's result.
                Return CBool(Me.Invoke(New dgProcessLR(AddressOf ProcessLR), New Object() {aNPs}))
            Else
                ' StpNo and StpNo1 only mark progress, so the error log can show which step failed
                ' and at which position index j.
                StpNo += 1
                If aNPs.Length > 0 Then
                    i = cfgNetPosn.Rows.Fixed
                    StpNo += 1
                    ' Redraw stays off during the batch. The catch block turns it back on, so the
                    ' grid is not left frozen after an error.
                    cfgNetPosn.Redraw = False
                    StpNo += 1
                    Dim NewCode As String
                    For j = 0 To aNPs.Length - 1
                        ' Builds the same key the grid holds in its NewCode column: client, token
                        ' and the product-type enum name. For example, client "C1" with token 1234
                        ' gives "C1_1234_" followed by that name.
                        NewCode = aNPs(j).ClientCode + "_" + CStr(aNPs(j).Token) + "_" + CType(CType(aNPs(j).ProdType, Short), Custom.eProdType).ToString
                        StpNo += 1
                        iFndRow = cfgNetPosn.FindRow(NewCode, i, cfgNetPosn.Cols("NewCode").Index, False)
                        StpNo += 1
                        If iFndRow <> -1 Then
                            StpNo1 = 0
                            r = cfgNetPosn.Rows(iFndRow)
                            StpNo1 += 1
                            ' The segment is read from the row's own token cell, not from the
                            ' incoming position, and decides whether the currency style applies.
                            objSegment = g_objScripMaster.GetSegment(Conv2UInt(r.Item(cToken)))
                            StpNo1 += 1
                            Display(cfgNetPosn, iFndRow, cfgNetPosn.Cols.IndexOf(cCurrRate), aNPs(j).CurrRate, objSegment)
                            StpNo1 += 1
                            Display(cfgNetPosn, iFndRow, cfgNetPosn.Cols.IndexOf(cMtmPL), aNPs(j).MTMPL, objSegment, True)
                            StpNo1 += 1
                            ' After each P&L cell is written, Cell2UserData is also called for
                            ' that cell when the row is hidden.
                            If Not r.Visible Then Cell2UserData(iFndRow, cMtmPL, objSegment)
                            StpNo1 += 1
                            Display(cfgNetPosn, iFndRow, cfgNetPosn.Cols.IndexOf(cIDMTMPL), aNPs(j).IDMTMPL, objSegment, True)
                            StpNo1 += 1
                            If Not r.Visible Then Cell2UserData(iFndRow, cIDMTMPL, objSegment)
                            StpNo1 += 1
                            Display(cfgNetPosn, iFndRow, cfgNetPosn.Cols.IndexOf(cBookedPL), aNPs(j).BkdPL, objSegment, True)
                            StpNo1 += 1
                            If Not r.Visible Then Cell2UserData(iFndRow, cBookedPL, objSegment)
                            StpNo1 += 1
                            Display(cfgNetPosn, iFndRow, cfgNetPosn.Cols.IndexOf(cIDBookedPL), aNPs(j).IDBkdPL, objSegment, True)
                            StpNo1 += 1
                            If Not r.Visible Then Cell2UserData(iFndRow, cIDBookedPL, objSegment)
                            StpNo1 += 1
                        End If
                        ' The next search starts just after the last match, so positions that
                        ' arrive in grid order are found without rescanning earlier rows. When no
                        ' match is found, iFndRow is -1 and the next search starts at row 0.
                        i = iFndRow + 1
                        StpNo += 1
                    Next j
                    m_objGS_NP.UpdateTotals(0)
                    StpNo += 1
                    cfgNetPosn.Redraw = True
                    StpNo += 1
                    Return True
                End If
            End If
        Catch Excp As Exception
            cfgNetPosn.Redraw = True
            ErrorLogNew(Excp, "LnNo=" & StpNo & "; LnNo1=" & StpNo1 & "; iCnt=" & j)
        End Try
    End Function

    ''' <summary>
    ''' Writes a value into a grid cell, or does nothing when the column index is -1 (column not
    ''' present). For NSE or BSE currency segments it applies the currency style unless the column
    ''' is excluded. For P&amp;L amounts, when the preference is on, it sets the profit or loss
    ''' colour.
    ''' </summary>
    Private Sub Display(ByVal cfgGrid As C1.Win.C1FlexGrid.C1FlexGrid,
                        ByVal iRow As Integer, ByVal iCol As Integer, ByVal sngNewValue As Double,
                        ByVal Seg As Custom.ExchSegment, Optional ByVal bPLAmt As Boolean = False)
        Dim cr As CellRange
        Try
            If iCol <> -1 Then
                cfgGrid(iRow, iCol) = sngNewValue
            Else
                Exit Sub
            End If
            ' Currency values get the four-decimal currency style unless the column name is listed
            ' in aCurrFmtNot2Apply; the others keep their column's two decimals.
            If (Seg = Custom.ExchSegment.NSECurr OrElse Seg = Custom.ExchSegment.BSECurr) AndAlso _
                        (Array.IndexOf(Me.aCurrFmtNot2Apply, cfgGrid.Cols.Item(iCol).Name) = -1) Then
                cfgGrid.SetCellStyle(iRow, iCol, m_EqStyleCurr)
            End If

            If bPLAmt AndAlso gblPref.ShowDiffPLClr Then
                cr = cfgNetPosn.GetCellRange(iRow, iCol)
                ' Zero is coloured as profit. Only negative values get the loss colour.
                If sngNewValue >= 0.0 Then
                    cr.StyleNew.ForeColor = gblPref.ProfClr
                Else
                    cr.StyleNew.ForeColor = gblPref.LossClr
                End If
            End If
        Catch Excp As Exception
            ErrorLog(Excp)
        End Try
    End Sub

    Private Delegate Sub dgDisplayOrdBook(ByVal dr() As DataRow)
    ''' <summary>
    ''' Rebuilds the whole order book grid from the given rows, one grid row per data row. Values
    ''' come mostly from the order request looked up by broker order ID, and partly from the data
    ''' row itself.
    ''' </summary>
    Public Sub DisplayOrdBook(ByVal dr() As DataRow)
        m_bOrdBkWIP = True
        Dim i, j As Integer, ocr As C1.Win.C1FlexGrid.Row, MktLot As Integer, iRow As Integer
        Dim Token As Integer, IsTrdQty As Boolean, cd As ContDetails, OrderID As ULong
        Dim ord As Custom.OrderRequest, TimeInForce As Custom.eTimeInForce
        Try
            If Me.InvokeRequired Then
                ' Marshals to the UI thread. m_bOrdBkWIP is still cleared at the end of this outer
                ' call once Invoke returns.
                Me.Invoke(New dgDisplayOrdBook(AddressOf DisplayOrdBook), New Object() {dr})
            Else
                pnlMsgOB.Visible = False
                i = cfgOrders.Rows.Fixed
                ' Shrinking to the fixed rows first drops every old data row, so no row from the
                ' previous refresh survives into the new one.
                cfgOrders.Rows.Count = i 'remove all rows except fixed rows (newly introduced to fix issue where fast moving orders were shown twice)
                cfgOrders.Rows.Count = dr.Length + i
                cfgOrders.Redraw = False
                ' iRow counts only the rows left visible by ShowRow. That count, not dr.Length,
                ' goes into the order count label.
                iRow = 0
                For j = 0 To dr.Length - 1
                    ocr = cfgOrders.Rows(j + i)
                    OrderID = Conv2ULng(dr(j)(cBrokerOrderID))
                    ' With no query client code the main order book is used. Otherwise the
                    ' separate query order book supplies the order.
                    If m_sQryClCd = String.Empty Then
                        ord = g_objOrderBook.GetOrdReq(OrderID)
                    Else
                        ord = g_QryOrdBk.GetOrdReq(OrderID)
                    End If
                    ocr.Item(cClientCode) = ord.ClientCode
                    If cfgOrders.Cols.Contains("ClientName") Then
                        ocr("ClientName") = Conv2Str(dr(j)("ClientName"))
                    End If
                    ocr.Item(cSegment) = ord.Segment.ToString
                    Token = ord.Token
                    ocr.Item(cToken) = Token

                    cd = g_objScripMaster.GetContDetails(ord.Token)
                    ocr.Item(cName) = cd.Name
                    If cfgOrders.Cols.Contains(cSYMBOL) Then
                        ocr(cSYMBOL) = cd.Symbol
                        ocr(cEXPIRY) = cd.Expiry
                        ocr(cINSTTYPE) = cd.CPType
                        ocr(cSTRIKEPRICE) = cd.StrikePrice
                    End If

                    ocr.Item(cBuySell) = dr(j).Item("BS").ToString
                    SetBackColor(cfgOrders, dr(j).Item("BS").ToString, ocr.Index, ord.AppID)
                    MktLot = cd.MktLot

                    ' The segment's quantity-type preference decides how GetQty expresses
                    ' quantities against the contract's market lot. All four quantity columns use
                    ' the same setting.
                    IsTrdQty = gblPref.QtyType(ord.Segment)
                    ocr.Item(cQty) = GetQty(ord.Qty, IsTrdQty, MktLot)
                    Display(cfgOrders, j + i, cfgOrders.Cols.IndexOf(cRate), ord.LimitPrice, ord.Segment)

                    ocr.Item(cAtMarket) = Conv2Str(dr(j).Item(cAtMarket))
                    ocr.Item(cWithSL) = Conv2Str(dr(j).Item(cWithSL))
                    ocr.Item(cSLTriggered) = Conv2Str(dr(j).Item(cSLTriggered))
                    ' Once the stop-loss has triggered, the trigger rate column shows 0 instead of
                    ' the original trigger price.
                    If ord.SLTriggered() Then
                        Display(cfgOrders, j + i, cfgOrders.Cols.IndexOf(cTriggerRate), 0.0, ord.Segment)
                    Else
                        Display(cfgOrders, j + i, cfgOrders.Cols.IndexOf(cTriggerRate), ord.TriggerPrice, ord.Segment)
                    End If
                    ocr.Item(cTradedQty) = GetQty(ord.TrdQty, IsTrdQty, MktLot)

                    Display(cfgOrders, j + i, cfgOrders.Cols.IndexOf(cAvgTradedRate), Conv2Sng(dr(j)("AvgTrdRate")), ord.Segment)

                    ocr.Item(cPendingQty) = GetQty(ord.PendQty, IsTrdQty, MktLot)
                    ocr.Item(cStatus) = GetOrdStatus(Conv2Str(dr(j).Item(cStatus)), ord.Qty, ord.PendQty, ord.TrdQty)
                    ocr.Item(cREASON) = Conv2Str(dr(j).Item("Reason"))
                    ocr.Item(cDisclosedQty) = GetQty(ord.DiscQty, IsTrdQty, MktLot)

                    ocr.Item(cBrokerOrderID) = ord.BrokerOrderID
                    ocr.Item(cExchangeOrderID) = Conv2Str(dr(j).Item("ExchOrderID"))
                    If Not IsDBNull(dr(j)("LastExchTime")) Then
                        ocr.Item(cExchTime) = Conv2Date(dr(j)("LastExchTime"))
                    End If
                    ocr.Item(cOrdReqCode) = ord.OrderRequesterCode
                    ocr.Item(cLocalOrderID) = ord.LocalOrderID
                    ocr.Item(cPreOpen) = ord.PreOpen
                    ocr.Item(cProdType) = ord.ProdType
                    ocr.Item(cTerminalid) = ord.TerminalID
                    TimeInForce = ord.TimeInForce
                    ' The IOC flag overrides the stored time-in-force. A validity date is shown
                    ' only for GTD, and the cell is cleared otherwise.
                    If ord.IOC Then TimeInForce = Custom.eTimeInForce.IOC
                    ocr.Item(cTimeinForce) = TimeInForce.ToString
                    If TimeInForce = Custom.eTimeInForce.GTD Then
                        ocr.Item(cVALIDITY) = ord.ValidityDate
                    Else
                        ocr.Item(cVALIDITY) = Nothing
                    End If
                    If cfgOrders.Cols.Contains(cAPPID) Then
                        ocr(cAPPID) = ord.AppID.ToString
                    End If
                    ' The order request is kept on the row for later use. Each row is then checked
                    ' against the current filter and fed to UpdateFilter.
                    ocr.UserData = ord
                    ocr.Visible = ShowRow(ocr, "ORDER")
                    If ocr.Visible Then
                        iRow += 1
                    End If
                    UpdateFilter(ocr, cfgOrders)

                    ' The abort flag is checked after every row. On abort the grid is emptied and
                    ' the method leaves without sorting or updating the count.
                    If m_bAbortOrdBk Then
                        AbortOrdBkDisp()
                        Exit Sub
                    End If
                Next j
                ' Newest exchange time comes first. Rows whose exchange time was null keep an
                ' empty cell for this sort.
                cfgOrders.Sort(SortFlags.Descending, cfgOrders.Cols(cExchTime).Index)
                cfgOrders.Redraw = True
                EnableModifyCancelButton()
                ShowOrdSumm()
                lblCount.Text = CStr(iRow) + " Orders"
                ' With a token set outside square-off mode, the instrument entry whose value
                ' matches that token is selected under m_bFromCode. Otherwise the first entry is
                ' selected, if there is one.
                If m_iToken <> 0 And m_RepType <> eRepType.SquareOff Then
                    For j = 0 To cmbInstSymbol.Items.Count - 1
                        Token = CType(CType(cmbInstSymbol.Items(j), clsValDescPair).Value, String)
                        If Conv2Dbl(Token) = m_iToken Then
                            m_bFromCode = True
                            cmbInstSymbol.SelectedIndex = j
                            m_bFromCode = False
                            Exit For
                        End If
                    Next j
                Else
                    If cmbInstSymbol.Items.Count > 0 Then
                        cmbInstSymbol.SelectedIndex = 0
                    End If
                End If
            End If
        Catch Excp As Exception
            ErrorLog(Excp)
            cfgOrders.Redraw = True
        End Try
        m_bOrdBkWIP = False
    End Sub

    ''' <summary>
    ''' Turns the stored status into the status to display. "Cancelled" and "Killed by Exchange"
    ''' pass through unchanged. For example, Qty 100 with Trd 100 and Pend 0 gives "Fully Executed".
    ''' Qty 100 with Trd 40 gives "Partly Executed", or "Pending" when the StatusAsPend preference
    ''' is on.
    ''' </summary>
    Private Function GetOrdStatus(ByVal sStatusParam As String, ByVal iQty As Integer, ByVal iPendQty As Integer, ByVal iTrdQty As Integer) As String
        Dim Stat As String
        Try
            Stat = Conv2Str(sStatusParam)
            If Stat <> "Cancelled" AndAlso Stat <> "Killed by Exchange" Then
                If iPendQty <= 0 AndAlso iQty <= iTrdQty Then
                    GetOrdStatus = "Fully Executed"
                    Exit Function
                ElseIf iTrdQty > 0 AndAlso Stat <> "Cancelled" AndAlso iTrdQty < iQty Then
                    If gblPref.StatusAsPend Then
                        GetOrdStatus = "Pending"
                    Else
                        GetOrdStatus = "Partly Executed"
                    End If
                    Exit Function
                ElseIf gblPref.StatusAsPend AndAlso _
                        (Stat = "Placed" OrElse Stat = "Modified" OrElse Stat = "Partly Executed" OrElse Stat = "Placed" OrElse Stat = "StopLoss Triggered") Then
                    GetOrdStatus = "Pending"
                    Exit Function
                End If
            End If
            GetOrdStatus = Stat
        Catch Excp As Exception
            ErrorLog(Excp)
            ' On an error the raw input status is returned unchanged.
            GetOrdStatus = sStatusParam
        End Try
    End Function

    ''' <summary>
    ''' Empties the order grid and resets both the abort and work-in-progress flags, so the next
    ''' DisplayOrdBook call starts cleanly.
    ''' </summary>
    Private Sub AbortOrdBkDisp()
        Try
            cfgOrders.Rows.Count = cfgOrders.Rows.Fixed
            cfgOrders.Redraw = True
            EnableModifyCancelButton()
            m_bAbortOrdBk = False
            m_bOrdBkWIP = False
        Catch Excp As Exception
            ErrorLog(Excp)
        End Try
    End Sub

End Class
