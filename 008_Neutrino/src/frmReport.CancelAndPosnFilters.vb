' Cancels orders from the order and spread-order grids and filters the net-position and trades
' grids of the report form. CancelOne, CancelSelected and CancelAll read each row's status,
' segment, at-market flag and exchange order ID, and pass them to CanModifyCancel before calling
' CancelOrder. CancelOrder builds a cancel packet from the row's order request and records it in
' the order book. ApplyFilter2NetPosnGrid hides or shows position rows. When it does,
' Cell2UserData and UserData2Cell move the aCols values between cell data and cell UserData.
' ApplyFilter2TradesGrid then limits trades to the selected position's segment and token.
Imports ClassLibrary
Imports DevExpress.Utils
Imports GalneVex

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Member Variables"

#End Region

#Region "Constants"

#End Region

#Region " Public Properties "

#End Region

#Region " Cancel Order "

    ''' <summary>
    ''' Returns True only for a row whose UserData is a DataRow with ExchType "D" and a positive net
    ''' quantity. Any other case returns the Boolean default False. That includes Nothing UserData,
    ''' where GetType throws and the error is logged.
    ''' </summary>
    Private Function CanExerciseOrd(ByVal gr As C1.Win.C1FlexGrid.Row) As Boolean

        Try
            If gr.UserData.GetType() Is GetType(DataRow) Then
                Dim dr As DataRow = CType(gr.UserData, DataRow)
                ' Both comparisons are evaluated even when ExchType is not "D", so cNetQty must
                ' still convert to Integer.
                Return dr("ExchType").ToString = "D" And CType(dr(cNetQty), Integer) > 0
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only for NSEFO or BSEFO order requests whose status cell is one of the listed
    ''' states. Every other segment or status falls through to the default False, as does a cast
    ''' failure, which is logged.
    ''' </summary>
    Private Function CanChangeProdType(ByVal gr As C1.Win.C1FlexGrid.Row) As Boolean

        Dim sStatus As String
        Dim objOrigOrd As Custom.OrderRequest
        Try
            If gr.UserData IsNot Nothing Then
                objOrigOrd = CType(gr.UserData, Custom.OrderRequest)
                If objOrigOrd.Segment = Custom.ExchSegment.NSEFO Or objOrigOrd.Segment = Custom.ExchSegment.BSEFO Then

                    ' The status comes from the grid cell, not from the order request object.
                    sStatus = gr(cStatus).ToString

                    ' Status matching is exact and case-sensitive, so "FULLY TRADED" and "Fully
                    ' Executed" are listed separately.
                    Select Case sStatus
                        Case "Placed", "Partly Executed", "Modified"
                            Return True
                        Case "Placed"
                            Return True
                        Case "StopLoss Triggered"
                            Return True
                        Case "Pending"
                            Return True
                        Case "Fully Executed", "FULLY TRADED"
                            Return True
                    End Select

                End If
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Plain order requests are queued in m_oCancelAll rather than sent here, while spread requests
    ''' are sent at once through RequestPlaceOrder. UserData of any other type is ignored.
    ''' </summary>
    Private Sub CancelOrder(ByVal gr As C1.Win.C1FlexGrid.Row)

        Try
            Dim objOrigOrd As Custom.OrderRequest
            If TypeOf gr.UserData Is Custom.OrderRequest Then
                objOrigOrd = CType(gr.UserData, Custom.OrderRequest)
                Dim pOrderPkt As OrderPacket = PopOrdPkt(objOrigOrd)

                ' A zero strike rate is replaced with a fixed negative value for NSECurr (-0.01)
                ' and for NSE_IRD (-0.0000001). Other segments keep their strike rate.
                If pOrderPkt.StrikeRate = 0 And pOrderPkt.Segment = Custom.ExchSegment.NSECurr Then
                    pOrderPkt.StrikeRate = -0.01
                End If

                If pOrderPkt.StrikeRate = 0 And pOrderPkt.Segment = Custom.ExchSegment.NSE_IRD Then
                    pOrderPkt.StrikeRate = -0.0000001
                End If

                pOrderPkt.AfterHours = False
                ' The underlying type is looked up by token from the scrip master, not copied from
                ' the original order.
                pOrderPkt.UnderlyingType = g_objScripMaster.GetUnderlyingType(pOrderPkt.Token)
                ' The new local order ID is stored in the global before being copied, so other
                ' code reading gblVar.LocalOrderID sees the ID of this cancel.
                gblVar.LocalOrderID = IncrLOI()
                pOrderPkt.LocalOrderID = gblVar.LocalOrderID
                pOrderPkt.LocalOrderTime = GetDate()
                pOrderPkt.ReqType = Custom.eRequestType.Cancel

                ' An empty m_sQryClCd selects the main order book, and any other value selects the
                ' query order book. Pre-market orders skip the pre-cancel update in both books.
                If m_sQryClCd = String.Empty Then
                    If objOrigOrd.PreMarket = False Then
                        g_objOrderBook.UpdateBeforeModifyCancel(pOrderPkt.OldBrokerOrderID)
                    End If
                Else
                    If objOrigOrd.PreMarket = False Then
                        g_QryOrdBk.UpdateBeforeModifyCancel(pOrderPkt.OldBrokerOrderID)
                    End If
                End If

                ' The request is rebuilt from the packet, so its pre-market flag and status are
                ' set again here rather than carried over from the grid row.
                Dim oReq As Custom.OrderRequest = OrdPkt2OER(pOrderPkt)
                oReq.PreMarket = GetPreMktStatus(oReq.Segment)
                ' The status is set before Add2OrdBook so the book entry shows the order as sent.
                oReq.Status = "Sent to Broker"

                Add2OrdBook(pOrderPkt, oReq)

                ' Each cancelled plain order is appended to m_oCancelAll. Callers looping over
                ' many rows therefore accumulate all their requests there.
                m_oCancelAll.Add(oReq)
            Else
                ' Spread rows go through the same packet preparation, with the strike rate checked
                ' separately for each leg.
                If TypeOf gr.UserData Is Custom.SPDOrderRequest Then
                    Dim pOrderPkt As SPDOrderPacket = PopOrdPkt(CType(gr.UserData, Custom.SPDOrderRequest))

                    ' For NSECurr each leg with a zero strike gets -0.01. The later checks test
                    ' for zero again, so they change only legs still at zero.
                    If pOrderPkt.Segment = Custom.ExchSegment.NSECurr AndAlso pOrderPkt.Leg1Inst.StrikeRate = 0 Then
                        pOrderPkt.Leg1Inst.StrikeRate = -0.01
                    End If

                    If pOrderPkt.Segment = Custom.ExchSegment.NSECurr AndAlso pOrderPkt.Leg2Inst.StrikeRate = 0 Then
                        pOrderPkt.Leg2Inst.StrikeRate = -0.01
                    End If

                    If pOrderPkt.Segment = Custom.ExchSegment.NSECurr AndAlso pOrderPkt.Leg1Inst.StrikeRate = 0 Then
                        pOrderPkt.Leg1Inst.StrikeRate = -0.0000001
                    End If

                    If pOrderPkt.Segment = Custom.ExchSegment.NSECurr AndAlso pOrderPkt.Leg2Inst.StrikeRate = 0 Then
                        pOrderPkt.Leg2Inst.StrikeRate = -0.0000001
                    End If

                    pOrderPkt.AfterHours = False
                    ' The underlying type of a spread is taken from leg 1's token only.
                    pOrderPkt.UnderlyingType = g_objScripMaster.GetUnderlyingType(pOrderPkt.Leg1Inst.Token)
                    gblVar.LocalOrderID = IncrLOI()
                    pOrderPkt.LocalOrderID = gblVar.LocalOrderID
                    pOrderPkt.LocalOrderTime = GetDate()
                    pOrderPkt.ReqType = Custom.eRequestType.Cancel

                    ' The spread branch always updates the main order book and has no pre-market
                    ' check, unlike the plain-order branch.
                    g_objOrderBook.UpdateBeforeModifyCancel(pOrderPkt.OldBrokerOrderID)

                    Dim oReq As Custom.SPDOrderRequest = OrdPkt2OER(pOrderPkt)
                    Add2SPDOrdBook(pOrderPkt, oReq)
                    RequestPlaceOrder(oReq)
                End If
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the current row of the order grid, or of the spread grid for other report types. The
    ''' order must pass CanModifyCancel and the row must be visible. The transaction password and
    ''' the optional confirmation come first.
    ''' </summary>
    Private Sub CancelOne()
        Dim IsATMKT As Boolean
        Dim row As C1.Win.C1FlexGrid.Row
        Dim Segment As Custom.ExchSegment
        Dim ExchOrderID, Status As String
        Dim objfrmTxPwd As frmTransPwd
        Dim Result As MsgBoxResult
        Try
            Dim r As Rectangle
            ' The segment is looked up from cToken for plain orders and from cLeg1Token for spread
            ' orders.
            If m_RepType = Custom.eRepType.All OrElse m_RepType = Custom.eRepType.OrderBook Then
                row = cfgOrders.Rows(cfgOrders.Row)
                Segment = g_objScripMaster.GetSegment(Conv2UInt(row(cToken)))
            Else
                row = cfgSpdOrders.Rows(cfgSpdOrders.Row)
                Segment = g_objScripMaster.GetSegment(Conv2UInt(row(cLeg1Token)))
            End If
            Status = row(cStatus).ToString()
            ExchOrderID = Conv2Str(row(cExchangeOrderID))
            ' At-market is True only when the cell text is exactly "Y".
            IsATMKT = (row(cAtMarket).ToString = "Y")

            ' If CanModifyCancel refuses, nothing happens and no message is shown. Only a hidden
            ' row produces a message.
            If CanModifyCancel(Status, Segment, IsATMKT, True, ExchOrderID) Then
                If row.Visible = True Then
                    ' The password dialog result is kept in the global g_bIsTranPwdValidated. Once
                    ' validated, later cancels anywhere skip the dialog, and a refused dialog
                    ' leaves the flag False.
                    If g_bIsTranPwdValidated = False Then
                        r = New Rectangle(0, 0, 0, 0)
                        objfrmTxPwd = New frmTransPwd(r)
                        g_bIsTranPwdValidated = (objfrmTxPwd.ShowDialog() = DialogResult.OK)
                    End If
                    If g_bIsTranPwdValidated = True Then
                        ' With PromptOnCancel off, the order is cancelled without asking.
                        If gblPref.PromptOnCancel Then
                            Result = MsgBox("Cancel Order?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                        Else
                            Result = MsgBoxResult.Yes
                        End If
                        If Result = MsgBoxResult.Yes Then CancelOrder(row)
                    End If
                Else
                    MsgBox("Please select a visible row to Cancel Order")
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Cancels each visible, selected order-grid row that passes CanModifyCancel, without a
    ''' password check or confirmation. Spread-grid selections are not handled here.
    ''' </summary>
    Private Sub CancelSelected()
        Try
            If m_RepType = Custom.eRepType.All OrElse m_RepType = Custom.eRepType.OrderBook Then
                ' The loop starts at Rows.Fixed to skip header rows.
                For loopIndex As Integer = cfgOrders.Rows.Fixed To cfgOrders.Rows.Count - 1
                    Dim row As C1.Win.C1FlexGrid.Row = cfgOrders.Rows(loopIndex)
                    If row.Visible = True AndAlso row.Selected = True Then
                        Dim Status As String = row(cStatus).ToString()
                        Dim Segment As Custom.ExchSegment = g_objScripMaster.GetSegment(Conv2UInt(row(cToken)))
                        Dim IsATMKT As Boolean = (row(cAtMarket).ToString = "Y")
                        Dim ExchOrderID As String = Conv2Str(row(cExchangeOrderID))
                        If CanModifyCancel(Status, Segment, IsATMKT, True, ExchOrderID) Then CancelOrder(row)
                    End If
                Next
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Cancels every visible row that CanModifyCancel allows. It uses the order grid for All and
    ''' OrderBook reports, the spread grid for SpdOrderBook reports, and does nothing otherwise.
    ''' </summary>
    Private Sub CancelAll()
        Try
            If m_RepType = Custom.eRepType.All OrElse m_RepType = Custom.eRepType.OrderBook Then
                For loopIndex As Integer = cfgOrders.Rows.Fixed To cfgOrders.Rows.Count - 1
                    Dim row As C1.Win.C1FlexGrid.Row = cfgOrders.Rows(loopIndex)
                    If row.Visible = True Then
                        Dim Status As String = row(cStatus).ToString()
                        Dim Segment As Custom.ExchSegment = g_objScripMaster.GetSegment(Conv2UInt(row(cToken)))
                        Dim IsATMKT As Boolean = (row(cAtMarket).ToString = "Y")
                        Dim ExchOrderID As String = Conv2Str(row(cExchangeOrderID))
                        If CanModifyCancel(Status, Segment, IsATMKT, True, ExchOrderID) Then CancelOrder(row)
                    End If
                Next
            ElseIf m_RepType = Custom.eRepType.SpdOrderBook Then
                ' Spread rows take their segment from the leg 1 token, matching CancelOne.
                For loopIndex As Integer = cfgSpdOrders.Rows.Fixed To cfgSpdOrders.Rows.Count - 1
                    Dim row As C1.Win.C1FlexGrid.Row = cfgSpdOrders.Rows(loopIndex)
                    If row.Visible = True Then
                        Dim Status As String = row(cStatus).ToString()
                        Dim Segment As Custom.ExchSegment = g_objScripMaster.GetSegment(Conv2UInt(row(cLeg1Token)))
                        Dim IsATMKT As Boolean = (row(cAtMarket).ToString = "Y")
                        Dim ExchOrderID As String = Conv2Str(row(cExchangeOrderID))
                        If CanModifyCancel(Status, Segment, IsATMKT, True, ExchOrderID) Then CancelOrder(row)
                    End If
                Next
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

    End Sub

#End Region

#Region " Common user data <=> cell handler functions "
    ''' <summary>
    ''' Used when a position row is hidden. The cell's value is stashed in its UserData and the cell
    ''' is redisplayed as 0. For example, a hidden row with 500 in a column keeps 500 in UserData
    ''' and shows 0.
    ''' </summary>
    Private Sub Cell2UserData(ByVal iRow As Integer, ByVal sCol As String, ByVal Seg As Custom.ExchSegment)
        Try
            Dim cr As C1.Win.C1FlexGrid.CellRange = cfgNetPosn.GetCellRange(iRow, cfgNetPosn.Cols.IndexOf(sCol))
            ' The stash must happen before Display, which overwrites the cell with zero.
            cr.UserData = cr.Data
            Display(cfgNetPosn, iRow, cfgNetPosn.Cols.IndexOf(sCol), 0, Seg, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Used when a hidden position row is shown again. The value stashed by Cell2UserData is
    ''' converted to Double and redisplayed. Cells with no stashed value are left as they are.
    ''' </summary>
    Private Sub UserData2Cell(ByVal iRow As Integer, ByVal sCol As String, ByVal Seg As Custom.ExchSegment)
        Try
            Dim cr As C1.Win.C1FlexGrid.CellRange = cfgNetPosn.GetCellRange(iRow, cfgNetPosn.Cols.IndexOf(sCol))
            If cr.UserData IsNot Nothing Then Display(cfgNetPosn, iRow, cfgNetPosn.Cols.IndexOf(sCol), Conv2Dbl(cr.UserData), Seg, False)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Runs only for All and NetPosn reports. It sets each position row's visibility from the
    ''' intraday-only checkbox and ShowRow. It stashes or restores the aCols values when visibility
    ''' changes, then rebuilds the instrument combo from the selected client's rows and updates
    ''' totals.
    ''' </summary>
    Private Sub ApplyFilter2NetPosnGrid()
        Try

            ' Bind instrsymbol only for netposn mode

            If m_RepType = Custom.eRepType.All OrElse m_RepType = Custom.eRepType.NetPosn Then
                Dim lstInstSymbol As New ArrayList
                Dim colInstSymbol(-1) As clsValDescPair
                ' When the instrument combo has focus, it is neither collected for nor rebuilt, so
                ' the list does not change under the user.
                Dim blnNeedNotRefreshInstSymbBox As Boolean = (ActiveControl Is cmbInstSymbol)
                With cfgNetPosn
                    ' Redraw stays off during the loop and is restored at the end or in the error
                    ' handler.
                    .Redraw = False
                    Dim bShowIntraOnly As Boolean = chkIntradayOnly.Checked
                    For loopIndex As Integer = .Rows.Fixed To cfgNetPosn.Rows.Count - 1
                        Dim bShow As Boolean
                        Dim riNetPosn As C1.Win.C1FlexGrid.Row = .Rows(loopIndex)
                        ' A visible row is judged by its cell quantities. With intraday-only
                        ' checked, a row with buy quantity 0 and sell quantity 0 is hidden.
                        If riNetPosn.Visible = True Then
                            bShow = Not (bShowIntraOnly AndAlso Conv2Int(riNetPosn(cBuyQty)) = 0 AndAlso Conv2Int(riNetPosn(cSellQty)) = 0)
                        Else
                            ' A hidden row's quantities are read from cell UserData, where
                            ' Cell2UserData keeps values stashed on hiding. Nothing in UserData
                            ' converts to 0.
                            Dim cr1 As C1.Win.C1FlexGrid.CellRange = cfgNetPosn.GetCellRange(loopIndex, cfgNetPosn.Cols.IndexOf(cBuyQty))
                            Dim iBQ As Integer = CType(cr1.UserData, Integer)
                            Dim cr2 As C1.Win.C1FlexGrid.CellRange = cfgNetPosn.GetCellRange(loopIndex, cfgNetPosn.Cols.IndexOf(cSellQty))
                            Dim iSQ As Integer = CType(cr2.UserData, Integer)
                            bShow = Not (bShowIntraOnly AndAlso iBQ = 0 AndAlso iSQ = 0)
                        End If

                        ' The client code is trimmed and upper-cased here. The selected combo item
                        ' it is compared with later is not normalised.
                        Dim sCode As String = Conv2Str(riNetPosn(cClientCode)).Trim.ToUpper
                        Dim bShowNP As Boolean = (bShow AndAlso ShowRow(riNetPosn, "NETPOSN"))
                        ' Change in client code on ccbclient sel index change event
                        ' calls applyfilter2postngrid leading to disabling scroll bar
                        If riNetPosn.Visible <> bShowNP Then
                            ' The segment passed on to Display comes from the row's token.
                            Dim Segment As Custom.ExchSegment = g_objScripMaster.GetSegment(Conv2UInt(riNetPosn(cToken)))
                            ' Values are stashed or restored only when visibility actually flips.
                            ' This way a hidden row is never stashed twice over its already-zeroed
                            ' cells.
                            If bShowNP = False Then
                                For Each s As String In aCols
                                    Cell2UserData(loopIndex, s, Segment)
                                Next
                            Else
                                For Each s As String In aCols
                                    UserData2Cell(loopIndex, s, Segment)
                                Next
                            End If
                        End If
                        riNetPosn.Visible = bShowNP

                        ' Only rows of the client selected in cmbClientCode contribute
                        ' instruments, whether or not the row is now visible.
                        If Not (blnNeedNotRefreshInstSymbBox) AndAlso sCode = Conv2Str(cmbClientCode.SelectedItem) Then
                            Dim lToken As UInteger = Conv2UInt(riNetPosn(cToken))
                            Dim sSymbol As String = Conv2Str(riNetPosn(cName))

                            ' Rows with an empty name are skipped, and the token list keeps each
                            ' instrument once. Two rows with the same token add one combo item.
                            If sSymbol <> String.Empty AndAlso lstInstSymbol.Contains(lToken) = False Then
                                lstInstSymbol.Add(lToken)
                                ' The array grows by one element per new token before the pair is
                                ' stored in the last slot.
                                ReDim Preserve colInstSymbol(colInstSymbol.Length)
                                colInstSymbol(colInstSymbol.Length - 1) = New clsValDescPair(lToken, sSymbol)
                            End If

                        End If

                    Next

                    .Redraw = True

                    ' The combo is cleared, PopInstrument is called, and then the collected pairs
                    ' are added.
                    If blnNeedNotRefreshInstSymbBox = False Then
                        cmbInstSymbol.Items.Clear()
                        PopInstrument("0", cALLOPT, Custom.ExchSegment.All)
                        cmbInstSymbol.Items.AddRange(colInstSymbol)

                        If cmbInstSymbol.Items.Count > 0 Then
                            ' m_bFromCode is True only while the first item is selected from code.
                            m_bFromCode = True
                            cmbInstSymbol.SelectedIndex = 0
                            m_bFromCode = False
                        End If
                    End If

                    ' Totals are recalculated after all visibility changes.
                    m_objGS_NP.UpdateTotals(0)
                End With
            End If

        Catch ex As Exception
            ' Redraw is turned back on so an error does not leave the grid frozen.
            cfgNetPosn.Redraw = True
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' In All mode, trades are filtered to the current position row's segment and token, unless all
    ''' segments are checked or all trades is ticked. In Trades mode, ShowTrades handles the
    ''' listing. Both modes then refresh turnover.
    ''' </summary>
    Private Sub ApplyFilter2TradesGrid()

        Try
            If m_RepType = Custom.eRepType.All Then

                Dim TradesCount As Integer = 0
                ' With no data rows in the position grid, the trades grid is left untouched and
                ' the count shows 0.
                If cfgNetPosn.Rows.Count > cfgNetPosn.Rows.Fixed Then
                    Dim bShowAllSegments As Boolean

                    With cfgTrades
                        ' All segments count as shown only when every item in ccbSegment is
                        ' checked.
                        bShowAllSegments = (ccbSegment.Properties.GetItems.Count = ccbSegment.Properties.GetItems.GetCheckedValues.Count)
                        ' The all-trades checkbox must be fully Checked. An indeterminate state
                        ' filters by token.
                        Dim bShowAllTokens As Boolean = (chkAllTrades.CheckState = CheckState.Checked)
                        ' Without a current position row or token, rows keep their visibility and
                        ' the count stays 0.
                        If cfgNetPosn.Row <> -1 AndAlso cfgNetPosn.Rows(cfgNetPosn.Row).Item(cToken) IsNot Nothing Then
                            Dim sToken As String = cfgNetPosn.Rows(cfgNetPosn.Row).Item(cToken).ToString
                            Dim sSegment As String = cfgNetPosn.Rows(cfgNetPosn.Row).Item(cSegment).ToString

                            .Redraw = False

                            For loopIndex As Integer = .Rows.Fixed To .Rows.Count - 1
                                Dim riTrades As C1.Win.C1FlexGrid.Row = .Rows(loopIndex)
                                With riTrades
                                    ' Segment and token are compared case-insensitively. For
                                    ' example, with neither override set and a selected row of
                                    ' segment "NSEFO" and token "1234", only trades matching both
                                    ' stay visible.
                                    riTrades.Visible = (bShowAllSegments OrElse (String.Compare(.Item(cSegment).ToString, sSegment, True) = 0)) AndAlso _
                                                       (bShowAllTokens OrElse (String.Compare(.Item(cToken).ToString, sToken, True) = 0))
                                    If .Visible = True Then TradesCount += 1
                                End With
                            Next

                            .Redraw = True

                        End If
                    End With
                End If
                ' The label counts only the trades left visible by the filter.
                lblCount.Text = TradesCount & " Trades"
                ShowTurnover()

            ElseIf m_RepType = eRepType.Trades Then
                ShowTrades()
                ShowTurnover()
            End If

        Catch ex As Exception
            ' Redraw is restored on error, since the loop may have left it off.
            cfgTrades.Redraw = True
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

End Class
