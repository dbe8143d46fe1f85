' Manages the entry side of a bulk order form: it builds the order DataTable bound to a DevExpress
' grid, loads orders from a file into it, copies a stored order back into the entry controls, and
' checks an entry before use. The selected tscSegment item is read by most methods and decides
' which scrip selector, disclosed quantity rule, tick multiplier and date rule applies. The shared
' m_bFromCode flag is raised around programmatic selections so that selection-changed handlers
' skip their reload work. ValidOrder chains the order, price and quantity checks, and the price
' and quantity checks both resolve a token through GetToken to look up tick size and market lot in
' g_objScripMaster.
Imports ClassLibrary
Imports GalneVex.Custom

Partial Public Class frmBulkOrder
    Inherits System.Windows.Forms.Form

#Region "Event Procedures"
    ''' <summary>
    ''' Runs only for a user selection: when m_bFromCode is set by code that changes the list, the
    ''' handler clears the flag and returns, so the flag is consumed by exactly one event.
    ''' </summary>
    Private Sub tscICEXUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscICEXUnderlying.SelectedIndexChanged
        Try
            If m_bFromCode = True Then
                m_bFromCode = False
                Exit Sub
            End If

            Dim sUnderlying As String = tscICEXUnderlying.Text.Trim()
            If sUnderlying <> "" Then
                Dim sExpiries() As String = g_objScripMaster.GetICEXExpiries(sUnderlying, False)
                ' If no expiries come back for the underlying, the existing expiry list and
                ' selection are left as they were rather than being emptied.
                If sExpiries.Length > 0 Then
                    If tscExpiry.Items.Count > 0 Then
                        tscExpiry.Items.Clear()
                    End If
                    tscExpiry.Items.AddRange(sExpiries)
                    tscExpiry.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Private Sub/Function"

    ''' <summary>
    ''' Sets the grid to read-only display with sorting and incremental search, while row deletion
    ''' stays allowed and filtering and the group panel are turned off.
    ''' </summary>
    Private Sub SetUpGrid()
        Try
            With gdvBulkOrd
                .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
                .OptionsBehavior.Editable = False
                .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
                .OptionsCustomization.AllowSort = True
                .OptionsBehavior.AllowIncrementalSearch = True
                .OptionsBehavior.ReadOnly = True
                .OptionsView.ShowGroupPanel = False
                .OptionsView.ColumnAutoWidth = False
                .OptionsCustomization.AllowFilter = False
                .Columns(cSYMBOL).OptionsColumn.AllowIncrementalSearch = True
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Client code and Pro/Cli selectors are hidden for client types 1, 3, 4 and 51;
    ''' FillControlsFromGrid and PopulateControls test Visible, so hiding them also stops those
    ''' controls being filled.
    ''' </summary>
    Private Sub EnableDisableControls()
        Try
            Dim bHideClientFeature As Boolean
            Select Case gblVar.ClientType
                Case 1, 4, 3, 51
                    bHideClientFeature = True
                Case Else
                    bHideClientFeature = False
            End Select

            cmbClientCode.Visible = Not bHideClientFeature
            lblClientCode.Visible = Not bHideClientFeature
            cmbProCli.Visible = Not bHideClientFeature
            lblProCli.Visible = Not bHideClientFeature

            Dim eSegment As ExchSegment = CType(CType(tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)

            ' Disclosed quantity is locked for nseFO, NSECurr and MCXComm; IsQtyOK then treats it
            ' as zero because the box is disabled.
            xtbDiscQty.ReadOnly = (eSegment = ExchSegment.nseFO OrElse eSegment = ExchSegment.NSECurr OrElse eSegment = ExchSegment.MCXComm)
            xtbDiscQty.TabStop = Not xtbDiscQty.ReadOnly
            xtbDiscQty.Enabled = Not (eSegment = ExchSegment.nseFO OrElse eSegment = ExchSegment.NSECurr OrElse eSegment = ExchSegment.MCXComm)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Both lists are filled only while empty, so TIF values come from the segment selected on the
    ''' first call and are not rebuilt here when the segment changes later.
    ''' </summary>
    Private Sub PopulateControls()
        Try
            If cmbProCli.Visible AndAlso cmbProCli.Items.Count = 0 Then
                cmbProCli.Items.AddRange(GetProCli())
            End If

            Dim eSegment As ExchSegment = CType(CType(tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)

            If cmbTIF.Items.Count = 0 Then
                cmbTIF.Items.AddRange(GetAllTIF(eSegment))
            End If
            If cmbTIF.Items.Count > 0 Then
                cmbTIF.SelectedIndex = 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub ClearControls()
        Try
            xtbQty.Text = String.Empty
            xtbDiscQty.Text = String.Empty
            xtbLimitPrice.Text = String.Empty
            xtbTriggerPrice.Text = String.Empty

            ' Resets validity by selecting the item whose value matches "Day"; if no such item
            ' exists the selection is left unchanged.
            cmbTIF.SelectedItem = "Day"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies an order back into the entry controls so it can be edited; the OrderRequest is read
    ''' from the hidden UserData column of the row, not from the visible columns.
    ''' </summary>
    Private Sub FillControlsFromGrid(ByVal dr As DataRow)
        Try
            Dim dNow As DateTime = Now

            ' For Grid, put the data into UserData property of Column object, as last column (i.e. extra hidden col)

            ' Find Segment
            Dim [OR] As OrderRequest = CType(dr("UserData"), OrderRequest)
            Dim sSegment As String = GetSegment([OR].Segment)
            ' Segment is set with m_bFromCode raised so the segment change handler does not
            ' rebuild the scrip controls while they are being filled here.
            m_bFromCode = True
            tscSegment.SelectedIndex = tscSegment.FindStringExact(sSegment)
            m_bFromCode = False

            Dim drs As DataRow() = g_objScripMaster.GetScripData([OR].Token)
            ' Scrip selectors are restored only when the token is still found in the scrip master;
            ' otherwise only the order fields below are filled.
            If drs IsNot Nothing AndAlso drs.Length > 0 Then
                If [OR].Segment = ExchSegment.BSECash Then
                    m_bFromCode = True
                    tscBSEScrips.SelectedItem = Conv2Str(drs(0)("Name"))
                    m_bFromCode = False
                ElseIf [OR].Segment = ExchSegment.NSECash Then
                    m_bFromCode = True
                    tscNSEScrips.SelectedItem = Conv2Str(drs(0)("Name"))
                    m_bFromCode = False
                    m_bFromCode = True
                    tscSeries.SelectedItem = Conv2Str(drs(0)("Series"))
                    m_bFromCode = False

                ElseIf [OR].Segment = ExchSegment.nseFO Then
                    m_bFromCode = True
                    tscUnderlying.SelectedItem = Conv2Str(drs(0)("Name"))
                    m_bFromCode = False

                    ' Maps the contract type code to the instrument list text: "XX" gives Futures,
                    ' codes starting with C give Calls and with P give Puts, and any other code
                    ' leaves an empty string.
                    Dim sCPType As String = Conv2Str(drs(0)("CPType"))
                    Dim sInstType As String = String.Empty
                    If sCPType = "XX" Then sInstType = "Futures"
                    If sCPType.StartsWith("C") Then sInstType = "Calls"
                    If sCPType.StartsWith("P") Then sInstType = "Puts"

                    m_bFromCode = True
                    tscInstType.SelectedItem = sInstType
                    m_bFromCode = False

                    ' Expiry is stored as seconds and converted back to the ddMMMyy text used by
                    ' the expiry list, so the item must match that format exactly to be selected.
                    tscExpiry.SelectedItem = secs2dt(Conv2Int(drs(0)("Expiry"))).ToString("ddMMMyy")
                    m_bFromCode = True
                    tscStrikePrice.SelectedItem = Conv2Str(drs(0)("StrikePrice"))
                    m_bFromCode = False
                End If
            End If

            optBuy.Checked = ([OR].OrderType = eOrderType.Buy)
            optSell.Checked = ([OR].OrderType = eOrderType.Sell)

            xtbQty.Text = Conv2Str([OR].Qty)
            xtbDiscQty.Text = Conv2Str([OR].DiscQty)
            xtbLimitPrice.Text = Conv2Str([OR].LimitPrice)
            xtbTriggerPrice.Text = Conv2Str([OR].TriggerPrice)

            If cmbProCli.Visible Then
                If [OR].ProCli = eProCli.Client Then
                    cmbProCli.SelectedItem = "Client"
                Else
                    cmbProCli.SelectedItem = "Pro"
                End If
            End If

            If cmbClientCode.Visible Then
                cmbClientCode.SelectedItem = [OR].ClientCode
            End If

            ' Validity is matched by the enum name of TimeInForce, so list items must display the
            ' same names.
            cmbTIF.SelectedItem = [OR].TimeInForce.ToString()

            optDelivery.Checked = ([OR].ProdType = eProdType.Delivery)
            optIntraDay.Checked = ([OR].ProdType = eProdType.Intraday)

            tscSegment.Focus()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the 18-column order table and binds it to the grid; the grid columns are created from
    ''' this binding, which is why the width loop and format settings can follow.
    ''' </summary>
    Private Sub CreateDT()
        Dim wWidth() As Integer
        Dim intIndx As Integer
        Try
            m_dtOrders = New DataTable()
            m_dtOrders.Columns.Add("Segment", GetType(String))
            m_dtOrders.Columns.Add("Token", GetType(Integer))
            m_dtOrders.Columns.Add("Symbol", GetType(String))
            m_dtOrders.Columns.Add("Series", GetType(String))
            m_dtOrders.Columns.Add("Expiry", GetType(DateTime))
            m_dtOrders.Columns.Add("OptType", GetType(String))
            m_dtOrders.Columns.Add("StrikePrice", GetType(Single))
            m_dtOrders.Columns.Add("BuySell", GetType(String))
            m_dtOrders.Columns.Add("Quantity", GetType(Integer))
            m_dtOrders.Columns.Add("DiscQty", GetType(Integer))
            m_dtOrders.Columns.Add("Price", GetType(Single))
            m_dtOrders.Columns.Add("TriggerPr", GetType(Single))
            m_dtOrders.Columns.Add("ProCli", GetType(String))
            m_dtOrders.Columns.Add("ClientCode", GetType(String))
            m_dtOrders.Columns.Add("Validity", GetType(String))
            m_dtOrders.Columns.Add("GTDt", GetType(DateTime))
            m_dtOrders.Columns.Add("ProdType", GetType(String))
            m_dtOrders.Columns.Add("UserData", GetType(Object))
            grdBulkOrd.DataSource = m_dtOrders

            'display in preferred width
            wWidth = New Integer() {60, 75, 90, 30, 75, 30, 75, 30, 75, 75, 90, 90, 30, 75, 75, 75, 60}
            For intIndx = 0 To wWidth.Length - 1
                gdvBulkOrd.Columns(intIndx).Width = wWidth(intIndx)
            Next

            'Change display format for Expiry and GTDt
            gdvBulkOrd.Columns("Expiry").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            gdvBulkOrd.Columns("Expiry").DisplayFormat.FormatString = "dd-MMM-yy"
            gdvBulkOrd.Columns("GTDt").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            gdvBulkOrd.Columns("GTDt").DisplayFormat.FormatString = "dd-MMM-yy"

            ' Hide the extra column -- Must at last because, exception occur
            ' as soon as hidden, while Iterating
            gdvBulkOrd.Columns("UserData").Visible = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the grid contents with the orders read from a file; m_dtOrders must already exist,
    ''' so CreateDT has to run before this.
    ''' </summary>
    Private Sub ProcessFile(ByVal sFile As String)
        Dim dt As DataTable
        Dim OrderList() As OrderRequest
        Dim intCnt As Integer
        Try
            dt = File2DT(sFile)
            OrderList = DT2OrdReq(dt)

            ' Load OrderList into grid
            m_dtOrders.Clear()
            For intCnt = 0 To OrderList.Length - 1
                PopDB(OrderList(intCnt))
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "Validation"
    ''' <summary>
    ''' Resolves the instrument token from whichever scrip selector is visible, checked in BSE, NSE
    ''' cash, derivatives, ICEX order; if none is visible, or on an exception, the UInt32 default of
    ''' 0 is returned.
    ''' </summary>
    Private Function GetToken() As UInt32
        Dim lToken As UInt32
        Try
            If tscBSEScrips.Visible Then
                ' A numeric BSE entry is taken as the token itself, so typing a scrip code skips
                ' the name lookup.
                If IsNumeric(tscBSEScrips.Text) Then
                    lToken = CUInt(tscBSEScrips.Text)
                Else
                    lToken = g_objScripMaster.GetToken("B", tscBSEScrips.Text, "")
                End If
            ElseIf tscNSEScrips.Visible Then
                lToken = g_objScripMaster.GetToken("N", tscNSEScrips.Text, tscSeries.Text)
            ElseIf tscUnderlying.Visible Then
                Dim eSegment As ExchSegment = CType(CType(tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)
                ' MCXCurr lookups use underlying and expiry only, NMCDS uses its own instrument
                ' list, and other derivative segments use tscInstType with expiry and strike.
                If eSegment = ExchSegment.MCXCurr Then
                    lToken = g_objScripMaster.GetToken(eSegment, tscUnderlying.Text, tscExpiry.Text)
                Else
                    If eSegment = ExchSegment.NMCDS Then
                        lToken = g_objScripMaster.GetToken(eSegment, tscUnderlying.Text, tscNMInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                    Else
                        lToken = g_objScripMaster.GetToken(eSegment, tscUnderlying.Text, tscInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                    End If
                End If
            ElseIf tscICEXUnderlying.Visible Then
                lToken = g_objScripMaster.GetToken(ExchSegment.ICEXComm, tscICEXUnderlying.Text, tscExpiry.Text)
            End If

            Return lToken
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks run in order: order, price, then quantity, and the first failure stops the rest, so
    ''' only that control shows an error.
    ''' </summary>
    Private Function ValidOrder() As Boolean
        Try
            If IsOrderOK() AndAlso IsPriceOK() AndAlso IsQtyOK() Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Validity rules: a GTD order needs a date after today that is within the contract expiry when
    ''' expiry is shown, and for nseFO a nonzero limit price and a date at most six days ahead.
    ''' </summary>
    Private Function IsOrderOK() As Boolean
        Try
            Dim eSegment As ExchSegment = CType(CType(tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)

            'Validate if GTD is more than 7 days
            Dim eTIF As eTimeInForce
            ' With no validity item selected, eTIF keeps its default value and is compared as such
            ' below.
            If cmbTIF.SelectedItem IsNot Nothing Then
                eTIF = CType(CType(cmbTIF.SelectedItem, clsValDescPair).Value, eTimeInForce)
            End If
            If eTIF = eTimeInForce.GTD Then
                If Conv2Sng(xtbLimitPrice.Text) = 0 AndAlso eSegment = ExchSegment.nseFO Then
                    xtbLimitPrice.ShowError("GTD orders cannot be placed at Market")
                    Return False
                ElseIf SecondsFrom1980(dtpGTD.Value) = 0 Then
                    MsgBox("Valid till Date, required for GTD orders")
                    Return False
                ElseIf dtpGTD.Value.Date <= GetDate().Date Then
                    MsgBox("Valid till Date, should be greater than today")
                    Return False
                ElseIf eSegment = ExchSegment.nseFO AndAlso DateDiff(DateInterval.Day, GetDate().Date, dtpGTD.Value.Date) > 6 Then
                    MsgBox("Valid till Date, should be within 7 days from today")
                    Return False
                ElseIf tscExpiry.Visible AndAlso dtpGTD.Value.Date > Conv2Date(tscExpiry.Text.Trim()).Date Then
                    MsgBox("Valid till Date, should not be greater than Expiry date of the contract")
                    Return False
                End If
            Else
                ' For non-GTD orders the only rule is that an IOC validity cannot carry a trigger
                ' price.
                If eTIF = eTimeInForce.IOC AndAlso Conv2Dbl(xtbTriggerPrice.Text) <> 0 Then
                    MsgBox("IOC Validity not allowed for Stop Loss Order Type!")
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Quantity must be positive, both quantity and disclosed quantity must be lot multiples unless
    ''' the segment preference allows free quantity, and an entered disclosed quantity must be a
    ''' minimum share of the order.
    ''' </summary>
    Private Function IsQtyOK() As Boolean
        Try
            Dim eSegment As ExchSegment = CType(CType(tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)

            Dim intQty As Integer = Conv2Int(xtbQty.Text)
            If intQty <= 0 Then
                xtbQty.Focus()
                Return False
            End If

            Dim intDiscQty As Integer = Conv2Int(xtbDiscQty.Text)
            If Not xtbDiscQty.Enabled Then
                intDiscQty = 0
            End If

            Dim lToken As UInt32 = GetToken()

            Dim intMktLot As Integer = 1
            ' A token of 0 skips the lot lookup; a lot of 0 from the lookup is also forced to 1 so
            ' the Mod below never divides by zero.
            If lToken <> Nothing Then
                intMktLot = g_objScripMaster.GetMarketLot(lToken)
            End If
            If intMktLot = 0 Then intMktLot = 1
            If Not gblPref.QtyType(eSegment) Then
                ' Example: lot 50 and quantity 125 gives 125 Mod 50 = 25, so the order is
                ' rejected; quantity 150 gives 0 and passes.
                If (intQty Mod intMktLot) <> 0 Then
                    MsgBox("Quantity should be in multiple of regular lot size")
                    Return False
                ElseIf (intDiscQty Mod intMktLot) <> 0 Then
                    MsgBox("Disclosed Quantity should be in multiple of regular lot size")
                    Return False
                End If
            End If

            If xtbDiscQty.Enabled Then
                ' Minimum disclosed share is 10 percent by default, 25 percent for NSECurr and 20
                ' percent for MCXComm; example: quantity 1000 with disclosed 50 gives 0.05 < 0.1
                ' and fails, while 150 passes.
                Dim sngDiscPercent As Single = 0.1
                If eSegment = ExchSegment.NSECurr Then sngDiscPercent = 0.25
                If eSegment = ExchSegment.MCXComm Then sngDiscPercent = 0.2
                If intDiscQty > 0 Then
                    If chkIOC.Checked Then
                        xtbDiscQty.ShowError("Disclosed Quantity not allowed in IOC Order")
                        Return False
                    ElseIf intDiscQty > intQty Then
                        xtbDiscQty.ShowError("Disclosed Quantity cannot be more than Order Quantity")
                        xtbQty.ShowError("Order Quantity cannot be less than Disclosed Quantity")
                        Return False
                    ElseIf Conv2Sng(intDiscQty / intQty) < sngDiscPercent Then
                        xtbDiscQty.ShowError("Disclosed Quantity should be atleast " & CStr(sngDiscPercent * 100) & "% of Order Quantity")
                        Return False
                    End If
                Else
                    ' When no disclosed quantity is given, it is set to the full order quantity;
                    ' the user-change flag is saved and restored so this automatic fill leaves it
                    ' as it was.
                    Dim bDiscQtyChgdByUser As Boolean = m_bDiscQtyChgdByUser
                    xtbDiscQty.Text = xtbQty.Text
                    m_bDiscQtyChgdByUser = bDiscQtyChgdByUser
                End If
            End If
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks that limit and trigger prices are tick multiples, that trigger and limit sit on the
    ''' correct side for the order direction, and that a trigger price is not combined with the IOC
    ''' check box.
    ''' </summary>
    Private Function IsPriceOK() As Boolean
        Dim lToken As UInt32, intMultiplier As Integer, sngLmtPr As Single, sngTrgPr As Single, sngTickSize As Single, eSegment As ExchSegment, sName As String
        Try
            sngLmtPr = Conv2Sng(xtbLimitPrice.Text)
            sngTrgPr = Conv2Sng(xtbTriggerPrice.Text)
            sName = String.Empty
            eSegment = CType(CType(tscSegment.SelectedItem, clsValDescPair).Value, ExchSegment)
            lToken = GetToken()

            ' Without a token the tick size defaults to 0.01; a tick size of 0 from the lookup
            ' skips both tick checks.
            sngTickSize = 0.01
            If lToken <> Nothing Then
                sngTickSize = g_objScripMaster.GetTickSize(lToken)
            End If

            intMultiplier = 100

            ' Prices are scaled to whole numbers before Mod; currency segments use 10000 to keep
            ' four decimals, others use 100.
            If eSegment = ExchSegment.NSECurr OrElse eSegment = ExchSegment.BSECurr OrElse eSegment = ExchSegment.MCXCurr Then intMultiplier = 10000


            ' Example: tick 0.05 and limit 100.03 scale to 5 and 10003, and 10003 Mod 5 = 3
            ' rejects; 100.05 gives 10005 Mod 5 = 0 and passes.
            If sngTickSize <> 0 AndAlso (CLng(sngLmtPr * intMultiplier) Mod CLng(sngTickSize * intMultiplier)) <> 0 Then
                MsgBox("Limit Price should be in multiple of tick size")
                Return False
            ElseIf sngTickSize <> 0 AndAlso (CLng(sngTrgPr * intMultiplier) Mod CLng(sngTickSize * intMultiplier)) <> 0 Then
                MsgBox("Trigger Price should be in multiple of tick size")
                Return False
            End If

            ' Direction rules apply only when both prices are set: a buy with limit 100 and
            ' trigger 101 fails, and a sell with limit 100 and trigger 99 fails.
            If sngLmtPr <> 0 AndAlso sngTrgPr <> 0 Then
                If optBuy.Checked AndAlso sngTrgPr > sngLmtPr Then
                    xtbLimitPrice.ShowError("For BUY Order, Limit Price should be more than or equal to Trigger Price")
                    xtbTriggerPrice.ShowError("For BUY Order, Trigger Price should be less than Limit Price")
                    Return False
                ElseIf optSell.Checked AndAlso sngTrgPr < sngLmtPr Then
                    xtbLimitPrice.ShowError("For SELL Order, Limit Price should be less than or equal to Trigger Price")
                    xtbTriggerPrice.ShowError("For SELL Order, Trigger Price should be more than Limit Price")
                    Return False
                End If
            End If

            ' This uses the IOC check box, whereas IsOrderOK tests the IOC validity item, so both
            ' must agree for a stop loss order to pass.
            If sngTrgPr <> 0 AndAlso chkIOC.CheckState = CheckState.Checked Then
                xtbTriggerPrice.ShowError("Stop Loss Order not allowed with IOC Order")
                Return False
            End If
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region
#End Region
End Class
