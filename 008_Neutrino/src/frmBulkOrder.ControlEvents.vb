' Handles the controls of a bulk order entry form, where the user builds exchange orders one at a
' time into a pending grid and then sends some or all of them on together. The add button checks
' the inputs, looks up the chosen scrip and fills an order request from both, then stores it
' through PopDB in the grid's table, with the request held in each row's "UserData" column. The
' submit buttons read those stored requests back and pass each one to SendOrder2RC. Saved form
' defaults are loaded in AfterFormLoad and written back on closing. Key handling and the
' client-code, time-in-force and IOC handlers keep focus order and dependent fields in step.
Imports ClassLibrary.clsValDescPair
Imports ClassLibrary.mdlCommon

Partial Public Class frmBulkOrder
    Inherits System.Windows.Forms.Form

#Region "Private Member Variables"

#End Region

#Region "Private Methods"

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' A missing or empty order table only shows a message.
            If Not m_dtOrders Is Nothing AndAlso m_dtOrders.Rows.Count > 0 Then
                Dim ordReq As GalneVex.Custom.OrderRequest
                For intI As Integer = 0 To m_dtOrders.Rows.Count - 1
                    ordReq = m_dtOrders.Rows(intI)("UserData")
                Next
            Else
                MsgBox("No orders to save")
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Nothing is added unless ValidOrder passes. If the scrip lookup below returns no row,
            ' nothing is added and the entered values stay in the controls.
            If ValidOrder() Then
                Dim lToken As UInt32 = GetToken()
                Dim ordReq As New GalneVex.Custom.OrderRequest
                ordReq.Segment = CType(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value, GalneVex.Custom.ExchSegment)
                ordReq.Token = lToken
                Dim ops() As DataRow = g_objScripMaster.GetScripData(lToken)
                If Not ops Is Nothing AndAlso ops.Length > 0 Then

                    ordReq.Symbol = Conv2Str(ops(0)("Name"))
                    ordReq.Series = Conv2Str(ops(0)("Series"))
                    ordReq.ExpiryDate = secs2dt(Conv2Int(ops(0)("Expiry")))
                    ' The option type code picks the instrument type: "XX" gives futures, "CE"
                    ' calls and "PE" puts. Any other code leaves InstType as it was.
                    Dim strCPType As String = Conv2Str(ops(0)("CPType"))
                    If strCPType = "XX" Then ordReq.InstType = GalneVex.Custom.eInstType.Futures
                    If strCPType = "CE" Then ordReq.InstType = GalneVex.Custom.eInstType.Calls
                    If strCPType = "PE" Then ordReq.InstType = GalneVex.Custom.eInstType.Puts
                    Dim sUnderlying As String = Conv2Str(ops(0)("UnderlyingType"))
                    ' The underlying defaults to Index, and only "S" switches it to Stock.
                    ordReq.UnderlyingType = GalneVex.Custom.eUnderlyingType.Index
                    If sUnderlying = "S" Then ordReq.UnderlyingType = GalneVex.Custom.eUnderlyingType.Stock
                    ordReq.StrikePrice = Conv2Sng(ops(0)("StrikePrice"))
                    If optBuy.Checked Then ordReq.OrderType = GalneVex.Custom.eOrderType.Buy
                    If optSell.Checked Then ordReq.OrderType = GalneVex.Custom.eOrderType.Sell

                    ordReq.MarketLot = Conv2Int(ops(0)("MktLot"))
                    ' For the currency segment the entered quantity is turned into lots: 5000
                    ' entered with a market lot of 1000 gives 5. QtyType starts as lots and
                    ' becomes plain quantity when the preference for that segment is set. Other
                    ' segments take the entered number as is and leave QtyType unset here.
                    If ordReq.Segment = GalneVex.Custom.ExchSegment.NSECurr Then
                        ordReq.Qty = Conv2Int(xtbQty.Text) / ordReq.MarketLot
                        ordReq.QtyType = GalneVex.Custom.eQtyType.MktLot
                        If gblPref.QtyType(GalneVex.Custom.ExchSegment.NSECurr) Then
                            ordReq.QtyType = GalneVex.Custom.eQtyType.Qty
                        End If
                    Else
                        ordReq.Qty = Conv2Int(xtbQty.Text)
                    End If
                    ' A new order starts with all of its quantity pending.
                    ordReq.PendQty = ordReq.Qty
                    ordReq.DiscQty = Conv2Int(xtbDiscQty.Text)
                    ordReq.LimitPrice = Conv2Sng(xtbLimitPrice.Text)
                    ordReq.TriggerPrice = Conv2Sng(xtbTriggerPrice.Text)

                    ' A limit price of zero marks a market order, and any trigger price above zero
                    ' marks a stop-loss order.
                    ordReq.AtMarket = (ordReq.LimitPrice = 0)
                    ordReq.StopLoss = (ordReq.TriggerPrice > 0)

                    If Not cmbProCli.SelectedItem Is Nothing Then ordReq.ProCli = CType(CType(cmbProCli.SelectedItem, ClassLibrary.clsValDescPair).Value, Short)
                    ' The client code comes from the combo's selected item. Without one it falls
                    ' back to the global client code, or to the user ID when that is empty.
                    If Not cmbClientCode.SelectedItem Is Nothing Then
                        ordReq.ClientCode = CType(CType(cmbClientCode.SelectedItem, ClassLibrary.clsValDescPair).Value, String)
                    Else
                        If gblVar.ClientCode = String.Empty Then
                            ordReq.ClientCode = gblVar.UserID
                        Else
                            ordReq.ClientCode = gblVar.ClientCode
                        End If
                    End If
                    ordReq.OrderRequesterCode = gblVar.UserID

                    If Not cmbTIF.SelectedItem Is Nothing Then ordReq.TimeInForce = CType(CType(cmbTIF.SelectedItem, ClassLibrary.clsValDescPair).Value, Short)
                    ' A validity date is set only for good-till-date orders.
                    If (ordReq.TimeInForce = GalneVex.Custom.eTimeInForce.GTD) Then ordReq.ValidityDate = dtpGTD.Value
                    If optDelivery.Checked Then
                        ordReq.ProdType = GalneVex.Custom.eProdType.Delivery
                    Else
                        ordReq.ProdType = GalneVex.Custom.eProdType.IntraDay
                    End If

                    ' The finished request is stored before the inputs are cleared for the next
                    ' order.
                    PopDB(ordReq)

                    ClearControls()
                End If
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Try
            ' Only the rows selected in the grid are sent, in selection order. An exception stops
            ' the loop and is logged, so later rows are not sent.
            For i As Integer = 0 To gdvBulkOrd.GetSelectedRows.Length - 1
                Dim dr As DataRow = gdvBulkOrd.GetDataRow(gdvBulkOrd.GetSelectedRows(i))
                Dim ordReq As GalneVex.Custom.OrderRequest = dr("UserData")
                SendOrder2RC(ordReq)
            Next
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub btnSubmitAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmitAll.Click
        Try
            ' Sends every stored order, whether or not it is selected. As with the selected-only
            ' submit, an exception ends the loop.
            For Each dr As DataRow In m_dtOrders.Rows
                Dim ordReq As GalneVex.Custom.OrderRequest = dr("UserData")
                SendOrder2RC(ordReq)
            Next
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            ' Clears the table only after the user confirms. Clearing it empties the grid of all
            ' pending orders.
            If MsgBox("Clear all Orders. Are you sure?", g_mbsYesNoQues) = MsgBoxResult.Yes Then
                m_dtOrders.Clear()
                ClearControls()
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    ''' <summary>
    ''' Changes Tab and Shift+Tab order around the scrip-selection toolbar and lets Escape close the
    ''' form from those controls. Returning True marks a key as handled. Cases with empty branches
    ''' fall through to the base handler, which does the normal tab move.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Try
            ' LButton (1) Or Back (8) is 9, the value of Tab, so this matches Shift+Tab.
            Dim bShiftTab As Boolean = keyData = (Keys.LButton Or Keys.Back Or Keys.Shift)
            Dim bTab As Boolean = keyData = Keys.Tab
            If bShiftTab Or bTab Then
                If (Me.ActiveControl.Equals(optBuy) OrElse Me.ActiveControl.Equals(optSell)) AndAlso bShiftTab Then
                    ' Shift+Tab from Buy/Sell focuses the toolbar and sends another Shift+Tab, so
                    ' focus moves back into the toolbar instead of the next control.
                    tlsAddScrip.Focus()
                    SendKeys.Send("+{tab}")
                    Return (True)
                ElseIf Me.ActiveControl.Equals(tscBSEScrips.Control) Then
                    If bTab Then
                        ' Tab from the last toolbar field focuses the buy/sell panel and sends
                        ' Tab, so focus moves on to the entry fields past the panel.
                        pnlBS.Focus()
                        SendKeys.Send("{tab}")
                        Return (True)
                    End If
                ElseIf Me.ActiveControl.Equals(tscNSEScrips.Control) Then
                ElseIf Me.ActiveControl.Equals(tscSeries.Control) Then
                    If bTab Then
                        pnlBS.Focus()
                        SendKeys.Send("{tab}")
                        Return (True)
                    End If
                ElseIf Me.ActiveControl.Equals(tscNMInstType.Control) Then
                ElseIf Me.ActiveControl.Equals(tscUnderlying.Control) Then
                ElseIf Me.ActiveControl.Equals(tscInstType.Control) Then
                ElseIf Me.ActiveControl.Equals(tscExpiry.Control) Then
                    ' Expiry counts as the last field only when the strike price field is hidden.
                    ' Otherwise Tab goes on to the strike price.
                    If (bTab AndAlso Not tscStrikePrice.Visible) Then
                        pnlBS.Focus()
                        SendKeys.Send("{tab}")
                        Return (True)
                    End If
                ElseIf Me.ActiveControl.Equals(tscStrikePrice.Control) Then
                    If (bTab) Then
                        pnlBS.Focus()
                        SendKeys.Send("{tab}")
                        Return (True)
                    End If
                ElseIf Me.ActiveControl.Equals(tscICEXUnderlying.Control) Then
                End If
            ElseIf keyData = Keys.Escape Then
                ' Escape closes the form only while a scrip-selection or segment control has focus
                ' and the saved setting allows it. Anywhere else Escape goes to the base handler.
                If Me.ActiveControl.Equals(tscBSEScrips.Control) OrElse Me.ActiveControl.Equals(tscNSEScrips.Control) _
                OrElse Me.ActiveControl.Equals(tscSeries.Control) OrElse Me.ActiveControl.Equals(tscNMInstType.Control) _
                OrElse Me.ActiveControl.Equals(tscUnderlying.Control) OrElse Me.ActiveControl.Equals(tscInstType.Control) _
                OrElse Me.ActiveControl.Equals(tscExpiry.Control) OrElse Me.ActiveControl.Equals(tscStrikePrice.Control) _
                OrElse Me.ActiveControl.Equals(tscICEXUnderlying.Control) OrElse Me.ActiveControl.Equals(tscSegment.Control) Then
                    If m_objFS.CloseOnEscapeKey Then
                        Me.Close()
                    End If
                End If
            End If
            Return (MyBase.ProcessCmdKey(msg, keyData))
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
            ' When an error is logged, the key is reported as not handled.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' IOC orders carry no disclosed quantity. Checking the box keeps the current value in the
    ''' field's Tag, sets the field to 0 and disables it. Unchecking puts the kept value back as a
    ''' whole number (0 if none) and clears the Tag. The user-change flag is saved around each text
    ''' change so these code-made edits leave it as it was.
    ''' </summary>
    Private Sub chkIOC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIOC.CheckedChanged
        Try
            If chkIOC.Checked Then
                xtbDiscQty.Tag = xtbDiscQty.Text
                Dim bBack As Boolean = m_bDiscQtyChgdByUser
                xtbDiscQty.Text = "0"
                m_bDiscQtyChgdByUser = bBack
                xtbDiscQty.Enabled = False
            Else
                Dim bBack As Boolean = m_bDiscQtyChgdByUser
                xtbDiscQty.Text = Conv2Int(xtbDiscQty.Tag).ToString
                m_bDiscQtyChgdByUser = bBack
                xtbDiscQty.Tag = Nothing
                xtbDiscQty.Enabled = True
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub
    Private Sub cmbProCli_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProCli.SelectedIndexChanged
        Try
            ' A non-client selection puts "OWN" in the client code. A client selection shows the
            ' selected item's text again.
            Dim bClient As Boolean = CType(CType(cmbProCli.SelectedItem, ClassLibrary.clsValDescPair).Value, Short) = eProCli.Client
            lblClientCode.Enabled = bClient
            If Not bClient Then
                cmbClientCode.Text = "OWN"
            Else
                cmbClientCode.Text = Conv2Str(cmbClientCode.SelectedItem)
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub cmbTIF_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTIF.SelectedIndexChanged
        Try
            ' The date picker appears only for good-till-date orders and is aligned with the
            ' quantity box. The disclosed quantity is disabled for MF or while IOC is checked.
            Dim TIF As GalneVex.Custom.eTimeInForce = CType(CType(cmbTIF.SelectedItem, ClassLibrary.clsValDescPair).Value, Short)
            dtpGTD.Visible = (TIF = GalneVex.Custom.eTimeInForce.GTD)
            xtbDiscQty.Enabled = Not (TIF = GalneVex.Custom.eTimeInForce.MF) AndAlso Not chkIOC.Checked

            If dtpGTD.Visible Then
                dtpGTD.Top = xtbQty.Top
            End If

            ' When the field is enabled again, any value kept in Tag is restored. The Tag is not
            ' cleared here.
            If xtbDiscQty.Enabled Then
                If Not xtbDiscQty.Tag Is Nothing Then
                    Dim bBack As Boolean = m_bDiscQtyChgdByUser
                    xtbDiscQty.Text = xtbDiscQty.Tag.ToString
                    m_bDiscQtyChgdByUser = bBack
                End If
            ElseIf Not chkIOC.Checked Then
                xtbDiscQty.Tag = xtbDiscQty.Text
                Dim bBack As Boolean = m_bDiscQtyChgdByUser
                xtbDiscQty.Text = "0"
                m_bDiscQtyChgdByUser = bBack
            End If

        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub cmbClientCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClientCode.GotFocus
        Try
            ' If the text starts with the client-code prefix (case-insensitive), the part after
            ' the prefix is selected so typing replaces it. With prefix "AB" and text "AB123",
            ' "123" is selected.
            If cmbClientCode.Text.Trim.ToUpper.StartsWith(gblPref.ClCdPrefix.Trim.ToUpper) Then
                cmbClientCode.Select(gblPref.ClCdPrefix.Trim.Length, cmbClientCode.Text.Length)
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub
    Private Sub cmbClientCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClientCode.SelectedIndexChanged
        Try
            ' Shows the client's name when the code is known. Otherwise the label keeps its old
            ' text.
            If g_htClients.ContainsKey(cmbClientCode.Text) Then
                lblClient.Text = g_htClients.Item(cmbClientCode.Text)
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub cmbClientCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClientCode.Validated
        Try
            ' The selected item's value wins over the typed text. Nothing happens unless the code
            ' differs from the global client code.
            Dim strClientCode As String = cmbClientCode.Text.ToUpper
            If Not IsNothing(cmbClientCode.SelectedItem) Then
                strClientCode = CType(CType(cmbClientCode.SelectedItem, ClassLibrary.clsValDescPair).Value, String)
            End If
            If Not (gblVar.ClientCode = strClientCode) Then
                Dim strTemp As String = strClientCode
                ' A code with "|" keeps only the part before it, taken from the combo text:
                ' "C001|Name" becomes "C001".
                If strTemp.IndexOf("|") <> -1 Then
                    strTemp = Split(cmbClientCode.Text.Trim, "|")(0)
                End If
                gblVar.ClientCode = strTemp.ToUpper
                ' After the global client code changes, other forms are notified, and order/trade
                ' books and positions are requested again for the new client.
                ClientCodeChanged(Me)
                g_objMDINeutrino.ShowMsg("Requested Reports (BoD+OrdBk+TrdBk) with FullDnld on ClientCode Validated in BulkOrder", eMsgType.SysMsg, True, False, 0, GalneVex.Custom.ExchSegment.None)
                RequestOrdTrdBook(True)
                RequestCFDPosn("")
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub cmbClientCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbClientCode.Validating
        Try
            Dim strClientCode As String = cmbClientCode.Text.ToUpper
            If Not IsNothing(cmbClientCode.SelectedItem) Then
                strClientCode = CType(cmbClientCode.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString
            End If
            With e
                ' Cancelling keeps focus in the combo. A code is refused when it is not in the
                ' full client list, is not "OWN" or "--ALL--", and the user is not a Dealer.
                .Cancel = ((g_acsAllClientCodes.IndexOf(strClientCode) = -1) AndAlso Not ((strClientCode = "OWN") OrElse strClientCode = "--ALL--") AndAlso gblVar.ClientType <> eClientType.Dealer)
            End With
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub frmBulkOrder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Saves the current field values as defaults; AfterFormLoad loads them back next time.
            m_objFS.SaveDefaultValues(Me)
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub
    Private Sub frmBulkOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Runs the setup in this order: saved defaults, the scrip toolbar, control enabling, combo
    ''' contents, then the orders table before the grid is set up.
    ''' </summary>
    Private Sub AfterFormLoad()
        Try
            m_objFS.FillDefaultValues(Me)
            PopulateScripSelToolBar()
            EnableDisableControls()
            PopulateControls()
            CreateDT()
            SetUpGrid()
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub gdvBulkOrd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gdvBulkOrd.DoubleClick
        Try
            ' The mouse position is converted to grid coordinates for the hit test. A negative row
            ' handle means no data row was hit, and it is ignored.
            Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = gdvBulkOrd.CalcHitInfo(grdBulkOrd.PointToClient(MousePosition))
            If hi.RowHandle >= 0 Then
                ' Puts the form in edit mode for this row and loads its order back into the entry
                ' controls.
                m_bEditing = True
                m_RowID = hi.RowHandle
                Dim odr As DataRow = gdvBulkOrd.GetDataRow(hi.RowHandle)
                FillControlsFromGrid(odr)
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub

    Private Sub gdvBulkOrd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gdvBulkOrd.KeyDown
        Try
            ' Delete removes the focused row from the grid and so drops that pending order.
            If e.KeyCode = Keys.Delete Then
                gdvBulkOrd.DeleteRow(gdvBulkOrd.FocusedRowHandle)
            End If
        Catch obje As Exception
            ClassLibrary.mdlCommon.ErrorLog(obje)
        End Try
    End Sub


#End Region

End Class
