' Filters the order, spread-order and net-position grids against the segment, all-orders and
' status selections, fills net-position rows from data rows, and recomputes a position row's
' mark-to-market and booked profit. Order filtering only runs while cfgNetPosn has data rows and a
' row with a token is selected, and ShowHideRow compares rows against that selected row's token
' and segment. UpdNetPosn registers each token in m_alTokens and hides rows that fail ShowRow.
' UpdateM2M rewrites four P&L cells and then refreshes totals, and SetControlsVisibility adapts
' panels and filters to the active grid.
Imports DevExpress.XtraEditors.Repository
Imports C1.Win.C1FlexGrid
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

    'Filter the fg Order Grid to Show/Hide rows conforming to the selected Segment,Token & Status criteria
    Private Sub ApplyFilter2OrdersGrid()
        Try
            ' The All report filters the existing cfgOrders rows in place, while the next branch
            ' rebuilds the grid through ShowOrders.
            If m_RepType = eRepType.All Then
                Dim iCount As Integer = 0
                ' With no net-position data or no selected token, no rows are touched and the
                ' label below reads "0 Orders".
                If cfgNetPosn.Rows.Count > cfgNetPosn.Rows.Fixed Then
                    With cfgOrders
                        Dim bAllSeg As Boolean = ccbSegment.Properties.GetItems.Count = ccbSegment.Properties.GetItems.GetCheckedValues.Count
                        Dim bAllOrd As Boolean = chkAllOrders.CheckState = CheckState.Checked
                        Dim bAllStatus As Boolean = cmbStatus.Text.ToUpper = cALLOPT OrElse cmbStatus.Text = ""
                        Dim bAllToken As Boolean = cfgNetPosn.Row >= cfgNetPosn.Rows.Fixed AndAlso cfgNetPosn.Rows(cfgNetPosn.Row).Item(cToken) IsNot Nothing
                        Dim sToken As String
                        Dim sSegment As String
                        Dim sStatus As String
                        If bAllToken Then
                            sToken = cfgNetPosn.Rows(cfgNetPosn.Row).Item(cToken).ToString
                            sSegment = cfgNetPosn.Rows(cfgNetPosn.Row).Item(cSegment).ToString
                            sStatus = cmbStatus.Text

                            ' Repainting is suspended while each row's visibility changes, and
                            ' restored straight after the loop.
                            .Redraw = False
                            For RowNo As Integer = .Rows.Fixed To .Rows.Count - 1
                                Dim RowX As Row = .Rows(RowNo)
                                RowX.Visible = ShowRow(RowX, "ORDER")
                                If RowX.Visible Then iCount += 1
                            Next
                            .Redraw = True
                        End If
                    End With
                End If
                ' The count reflects only rows left visible by ShowRow.
                lblCount.Text = iCount.ToString & " Orders"
                ShowOrdSumm()

            ElseIf m_RepType = eRepType.All OrElse m_RepType = eRepType.OrderBook Then
                ShowOrders()
                ShowOrdSumm()
            End If
        Catch ex As Exception
            ' Re-enables painting in case the exception struck between Redraw = False and Redraw =
            ' True, so the grid is not left frozen.
            cfgOrders.Redraw = True
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes gr visible only when all three tests pass: every segment is checked or the segment
    ''' matches, All Orders is checked or the token matches, and the status is cALLOPT (any case) or
    ''' empty or matches. Matches compare case-insensitively with the row selected in cfgNetPosn.
    ''' </summary>
    Private Sub ShowHideRow(ByVal gr As Row)
        Try
            Dim bAllSeg As Boolean = ccbSegment.Properties.GetItems.Count = ccbSegment.Properties.GetItems.GetCheckedValues.Count
            Dim bAllOrd As Boolean = chkAllOrders.CheckState = CheckState.Checked
            Dim bAllStatus As Boolean = cmbStatus.Text.ToUpper = cALLOPT OrElse cmbStatus.Text = ""

            ' This assumes a data row is selected in cfgNetPosn. Any exception, here or from an
            ' empty cell in gr, is logged and leaves gr's visibility as it was.
            Dim sToken As String = cfgNetPosn.Rows(cfgNetPosn.Row).Item(cToken).ToString
            Dim sSegment As String = cfgNetPosn.Rows(cfgNetPosn.Row).Item(cSegment).ToString
            Dim sStatus As String = cmbStatus.Text

            gr.Visible = (bAllSeg OrElse String.Compare(gr.Item(cSegment).ToString, sSegment, True) = 0) AndAlso (bAllOrd OrElse String.Compare(gr.Item(cToken).ToString, sToken, True) = 0) AndAlso (bAllStatus OrElse String.Compare(gr.Item(cStatus).ToString, sStatus, True) = 0)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub ApplyFilter2SPDOrdersGrid()
        Try

            ' Works only for the spread-order report. If cfgSpdOrders holds no data rows,
            ' ShowSpdOrders is called instead of filtering.
            If m_RepType = eRepType.SPDORDERS Then
                If cfgSpdOrders.Rows.Count > cfgSpdOrders.Rows.Fixed Then

                    With cfgSpdOrders
                        Dim bAllSeg As Boolean = ccbSegment.Properties.GetItems.Count = ccbSegment.Properties.GetItems.GetCheckedValues.Count
                        Dim bAllOrd As Boolean = chkAllOrders.CheckState = CheckState.Checked
                        Dim bAllStatus As Boolean = cmbStatus.Text.ToUpper = cALLOPT OrElse cmbStatus.Text = ""
                        Dim bAllToken As Boolean = cfgNetPosn.Row >= cfgNetPosn.Rows.Fixed AndAlso cfgNetPosn.Rows(cfgNetPosn.Row).Item(cToken) IsNot Nothing
                        Dim sToken As String
                        Dim sSegment As String
                        Dim sStatus As String
                        If bAllToken Then
                            sToken = cfgNetPosn.Rows(cfgNetPosn.Row).Item(cToken).ToString
                            sSegment = cfgNetPosn.Rows(cfgNetPosn.Row).Item(cSegment).ToString
                            sStatus = cmbStatus.Text

                            .Redraw = False
                            For RowNo As Integer = .Rows.Fixed To .Rows.Count - 1
                                Dim RowX As Row = .Rows(RowNo)
                                ' Unlike the order grid, no visible-row count is kept here.
                                RowX.Visible = ShowRow(RowX, "SPDORDER")
                            Next
                            .Redraw = True
                        End If
                    End With
                Else : ShowSpdOrders()
                End If
            End If
        Catch ex As Exception
            ' Restores painting if the loop threw while Redraw was off.
            cfgSpdOrders.Redraw = True
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits a position's P&amp;L into open MTM and realised parts, both overall (carried-forward
    ''' quantity cBfdQty at cPurchPrice included) and intraday only. All amounts are scaled by lot
    ''' size and MultFactor.
    ''' </summary>
    Private Sub UpdateM2M(ByVal gr As Row, ByVal sngLastRate As Single, ByVal iMktLot As Integer, ByVal MultFactor As Single)
        Try
            Dim dblIDMtmPL As Double
            Dim dblRevPL As Double
            Dim dblMtmPL As Double
            Dim dblBookedPL As Double

            Dim iBuyQty As Integer = Conv2Int(gr.Item(cBuyQty))
            Dim sngAvgBuyRate As Single = Conv2Sng(gr.Item(cAvgBuyRate))
            Dim iSellQty As Integer = Conv2Int(gr.Item(cSellQty))
            Dim sngAvgSellRate As Single = Conv2Sng(gr.Item(cAvgSellRate))
            Dim iBOD As Integer = Conv2Int(gr.Item(cbfdQty))
            Dim sngBODRate As Single = Conv2Sng(gr.Item(cPurchPrice))

            ' Net quantity counts the carried-forward position, while the intraday net quantity
            ' ignores it.
            Dim iNetQty As Integer = iBOD + iBuyQty - iSellQty
            Dim iRevNetQty As Integer = iBuyQty - iSellQty
            Dim sngNewAvgRate As Single

            ' Both MTM figures value open quantity at sngLastRate plus sell proceeds, minus buy
            ' cost, and the overall figure also subtracts the carried-forward cost.
            dblIDMtmPL = (iRevNetQty * sngLastRate + iSellQty * sngAvgSellRate - iBuyQty * sngAvgBuyRate) * iMktLot * MultFactor
            dblMtmPL = (iNetQty * sngLastRate + iSellQty * sngAvgSellRate - iBuyQty * sngAvgBuyRate - iBOD * sngBODRate) * iMktLot * MultFactor

            ' A long carry-forward is averaged into the buys, and a zero or short carry-forward is
            ' averaged into the sells. Example: BOD 10 at 100, buy 10 at 110, sell 15 at 120 gives
            ' a new average of 2100/20 = 105 and a realised profit of min(20,15)×15 = 225.
            If iBOD > 0 Then
                sngNewAvgRate = ClassLibrary.mdlCommon.Conv2Sng(mdlCommon.Divide((iBOD * sngBODRate) + (iBuyQty * sngAvgBuyRate), iBOD + iBuyQty))
                dblRevPL = Math.Min(iBuyQty + iBOD, iSellQty) * (sngAvgSellRate - sngNewAvgRate) * iMktLot * MultFactor
            Else
                ' iBOD is zero or negative here, so -iBOD adds a short carry-forward's quantity to
                ' the sells. With iBOD = 0 this reduces to the average sell rate.
                sngNewAvgRate = ClassLibrary.mdlCommon.Conv2Sng(mdlCommon.Divide((iBOD * sngBODRate * -1) + (iSellQty * sngAvgSellRate), iSellQty - iBOD))
                dblRevPL = Math.Min(iBuyQty, iSellQty - iBOD) * (sngNewAvgRate - sngAvgBuyRate) * iMktLot * MultFactor
            End If

            ' Intraday booked profit pairs only today's buys and sells. In the example it is
            ' min(10,15)×(120−110) = 100.
            dblBookedPL = Math.Min(iBuyQty, iSellQty) * (sngAvgSellRate - sngAvgBuyRate) * iMktLot * MultFactor

            ' Stored MTM is total minus realised. In the example the overall MTM is
            ' 5×115+1800−1100−1000 = 275, leaving 275−225 = 50 on the 5 open units at 105 against
            ' a rate of 115.
            gr.Item(cMtmPL) = dblMtmPL - dblRevPL
            gr.Item(cBookedPL) = dblRevPL
            ' In the example the intraday MTM is −5×115+1800−1100 = 125, leaving 125−100 = 25 open
            ' intraday.
            gr.Item(cIDMTMPL) = dblIDMtmPL - dblBookedPL
            gr.Item(cIDBookedPL) = dblBookedPL

            ' Totals are recomputed after every row update so summary figures follow the changed
            ' cells.
            m_objGS_NP.UpdateTotals(0)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Chooses controls by the grid's Name string, so renaming a grid silently changes which panels
    ''' appear. Status applies to both order grids, product type to cfgOrders only, buy/sell to all
    ''' but net positions. Net positions swap the client text box for a combo.
    ''' </summary>
    Private Sub SetControlsVisibility(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid)
        Try
            Me.pnlOrdersButtons.Visible = cfg.Name = "cfgOrders" OrElse cfg.Name = "cfgSpdOrders"
            pnlTrdBtns.Visible = cfg.Name = "cfgTrades"
            pnlNetPosnButtons.Visible = cfg.Name = "cfgNetPosn"
            cmbStatus.Enabled = cfg.Name = "cfgOrders" OrElse cfg.Name = "cfgSpdOrders"
            cmbProdType.Enabled = cfg.Name = "cfgOrders"
            cmbBuySell.Enabled = cfg.Name <> "cfgNetPosn"
            cmbStatus.Visible = cmbStatus.Enabled
            lblStatus.Visible = cmbStatus.Visible
            txtClientCode.Enabled = (gblVar.ClientType <> eClientTypes.ESCLuser)
            txtClientCode.Visible = cfg.Name <> "cfgNetPosn"
            cmbClientCode.Visible = (cfg.Name = "cfgNetPosn")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AddToken(ByVal iToken As UInt32)
        Try
            ' Keeps m_alTokens free of duplicates. The linear Contains check runs for every
            ' net-position row filled.
            If Not m_alTokens.Contains(iToken) Then m_alTokens.Add(iToken)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills net-position row gr from dr. The index i must be gr's own index, because Display
    ''' writes through i while other cells go through gr.
    ''' </summary>
    Private Sub UpdNetPosn(ByVal gr As C1.Win.C1FlexGrid.Row, ByVal dr As DataRow, ByVal i As Integer, Optional ByVal bUpdFilt As Boolean = True)
        Dim bShow As Boolean
        Try
            ' A missing data row leaves gr unchanged.
            If dr Is Nothing Then Exit Sub

            gr.Item(cClientCode) = dr(cClientCode).ToString

            ' Optional columns (ClientName, total quantity, total value, NewCode) are written only
            ' when the grid has them.
            If cfgNetPosn.Cols.Contains("ClientName") Then gr.Item("ClientName") = Conv2Str(dr("ClientName"))

            gr.Item(cSegment) = GetSegmentName(dr("exch").ToString(), dr("exchtype").ToString(), g_sSegmentFormat)

            Dim eProdType As GalneVex.Custom.eProdType = CType(Conv2Int16(dr("ProdType")), GalneVex.Custom.eProdType)
            gr.Item("ProdType") = eProdType.ToString

            gr.Item(cToken) = Conv2Int(dr("ScripCode"))
            ' A negative or non-numeric ScripCode makes CUInt throw. The error is logged and the
            ' rest of the row stays unfilled.
            Dim uiToken As UInt32 = CUInt(dr("ScripCode"))
            AddToken(uiToken)
            gr.Item(cName) = dr(cName).ToString

            Dim contDtls As mdlCommon1.ContDetails = g_objScripMaster.GetContDetails(uiToken)

            ' The name just copied from dr is replaced by the scrip master's contract name.
            ' Segment and lot size also come from there rather than from dr.
            gr.Item(cName) = contDtls.Name
            gr.Item(cSYMBOL) = contDtls.Symbol
            gr.Item(cEXPIRY) = contDtls.Expiry
            gr.Item(cINSTTYPE) = contDtls.CPType
            gr.Item(cSTRIKEPRICE) = contDtls.StrikePrice

            Dim eSegment As ExchSegment = contDtls.Segment, iMktLot As Integer = contDtls.MktLot

            ' Quantities pass through GetQty with the segment's quantity-type preference and
            ' market lot, while rates and values are written through Display.
            gr.Item(cbfdQty) = GetQty(Conv2Int(dr("BODQty")), gblPref.QtyType(eSegment), iMktLot)

            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cPurchPrice), Conv2Sng(dr(cPurchPrice)), eSegment, False)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cPurchValue), Conv2Dbl(dr(cPurchValue)), eSegment, False)

            gr.Item(cBuyQty) = GetQty(Conv2Int(dr(cBuyQty)), gblPref.QtyType(eSegment), iMktLot)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cAvgBuyRate), Conv2Sng(dr(cAvgBuyRate)), eSegment, False)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cBuyValue), Conv2Dbl(dr(cBuyValue)), eSegment, False)

            gr.Item(cSellQty) = GetQty(Conv2Int(dr(cSellQty)), gblPref.QtyType(eSegment), iMktLot)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cAvgSellRate), Conv2Sng(dr(cAvgSellRate)), eSegment, False)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cSellValue), Conv2Dbl(dr(cSellValue)), eSegment, False)

            gr.Item(cNetQty) = GetQty(Conv2Int(dr(cNetQty)), gblPref.QtyType(eSegment), iMktLot)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cNETAVGRate), System.Math.Round(CDbl(Conv2Sng(dr(cNETAVGRate))), 4), eSegment, False)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cNETValue), Conv2Dbl(dr(cNETValue)), eSegment, False)

            ' Total quantity is converted from the raw buy plus sell quantities, not from the
            ' displayed ones.
            If cfgNetPosn.Cols.Contains(cTotQty) Then gr.Item(cTotQty) = GetQty(Conv2Int(dr(cBuyQty)) + Conv2Int(dr(cSellQty)), gblPref.QtyType(eSegment), iMktLot)
            If cfgNetPosn.Cols.Contains(cTotVal) Then Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cTotVal), Conv2Dbl(dr(cBuyValue)) + Conv2Dbl(dr(cSellValue)), eSegment, False)
            ' P&L columns pass True as Display's last argument, unlike the rate and value columns.
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cBookedPL), Conv2Sng(dr(cBookedPL)), eSegment, True)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cMtmPL), Conv2Sng(dr(cMtmPL)), eSegment, True)

            gr.Item(cIDNetQty) = GetQty(Conv2Int(dr(cIDNetQty)), gblPref.QtyType(eSegment), iMktLot)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cIDNetAvgRate), Conv2Sng(dr(cIDNetAvgRate)), eSegment, False)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cIDNetValue), Conv2Dbl(dr(cIDNetValue)), eSegment, False)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cIDBookedPL), Conv2Sng(dr(cIDBookedPL)), eSegment, True)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cIDMTMPL), Conv2Sng(dr(cIDMTMPL)), eSegment, True)
            Display(cfgNetPosn, i, cfgNetPosn.Cols.IndexOf(cCurrRate), Conv2Sng(dr("CurrRate")), eSegment, False)
            gr.Item(cExerQty) = Conv2Int(dr("ExerciseQty"))
            gr.Item(cDExerQty) = Conv2Int(dr("DonotExerQty"))

            ' Builds a key from client code, token and product type name joined by underscores,
            ' e.g. client A01 and token 4567 give "A01_4567_" followed by the product-type name.
            If cfgNetPosn.Cols.IndexOf("NewCode") <> -1 Then gr.Item("NewCode") = String.Format("{0}_{1}_{2}", Conv2Str(dr(cClientCode)), uiToken, eProdType.ToString)
            gr.UserData = dr("UserData")
            ' UpdateFilter runs before visibility is decided, and callers can skip it with
            ' bUpdFilt = False.
            If bUpdFilt Then UpdateFilter(gr, cfgNetPosn)

            bShow = ShowRow(gr, "NETPOSN")
            ' For hidden rows, Cell2UserData is called for every column in aCols before the row is
            ' hidden.
            If Not bShow Then
                For Each Item As String In aCols
                    Cell2UserData(gr.Index, Item, eSegment)
                Next
            End If
            gr.Visible = bShow
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Weighted average price. Example: 100 at 10 plus 50 at 13 gives (1000+650)/150 = 11. The
    ''' division is floating-point, so a zero total quantity yields NaN or infinity instead of
    ''' throwing. An integer overflow in the quantity sum is logged and returns 0.
    ''' </summary>
    Friend Shared Function GetAvgTrdRate(ByVal iOldQty As Integer, ByVal sngOldAvgPrice As Single, ByVal iTrdQty As Integer, ByVal sngPrice As Single) As Single
        Try
            Return ((iOldQty * sngOldAvgPrice) + (iTrdQty * sngPrice)) / (iOldQty + iTrdQty)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps a status filter choice onto grid status texts, comparing grid text case-insensitively.
    ''' sStatus must match its case exactly. "Partly Executed" counts as both Pending and Traded,
    ''' and any other choice returns False.
    ''' </summary>
    Private Function CompareStatus(ByVal sGridStatus As String, ByVal sStatus As String) As Boolean
        Try
            sGridStatus = sGridStatus.ToUpper
            Select Case sStatus
                Case "Pending"
                    Return sGridStatus = "Placed".ToUpper OrElse sGridStatus = "Modified".ToUpper OrElse sGridStatus = "Partly Executed".ToUpper OrElse sGridStatus = "StopLoss Triggered".ToUpper OrElse sGridStatus = "Pending".ToUpper OrElse sGridStatus = "Unconfirmed".ToUpper
                Case "Traded"
                    Return sGridStatus = "Partly Executed".ToUpper OrElse sGridStatus = "Fully Executed".ToUpper
                Case "Cancelled"
                    Return sGridStatus = "Cancelled".ToUpper OrElse sGridStatus = "Killed by Exchange".ToUpper
                Case "Rejected"
                    Return sGridStatus = "Rejected by Broker".ToUpper OrElse sGridStatus = "Rejected By Exchange".ToUpper
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

End Class
