' Position, trade and filter handling for the report form's grids, which opens order,
' product-change, exercise, delivery-intention and trade-modification forms from the selected row.
' Each action reads the current row's TradeConf from its UserData and its quantity cells,
' normalises the quantity, and pushes it into a shared global form that is created only when
' missing or disposed. ShowWithBOD switches the net-position grid between full and intraday views.
' It hides rows and moves their cell values into cell UserData, and it rebuilds the client combo
' from the rows that stay visible. m_bFromCode marks changes made by code so that the intraday
' checkbox handler does not rerun ShowWithBOD.
Imports C1.Win.C1FlexGrid
Imports ClassLibrary.mdlCommon
Imports GridSettings
Imports GalneVex.Custom
Imports GalneVex.Custom.FLD

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Open Positions"
    ''' <summary>
    ''' Opens the product-change form for the selected net position. The form's direction follows
    ''' the sign of the net quantity, and the intraday checkbox decides which net column is read.
    ''' </summary>
    Private Sub ChgProdNetPosn()
        Try
            Dim objCurRow As Row
            objCurRow = cfgNetPosn.Rows(cfgNetPosn.Row())
            Dim TradeConf As New TradeConf

            ' The marker -1 is overwritten whenever the current row exists, because the whole
            ' TradeConf is then replaced by the row's UserData.
            TradeConf.Segment = -1

            If objCurRow IsNot Nothing Then TradeConf = CType(objCurRow.UserData, TradeConf)

            If gblVar.RCConnected = False Then
                MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                Return
            End If


            If chkIntradayOnly.Checked = True Then
                TradeConf.TrdQty = Conv2Int(objCurRow(cIDNetQty))
            Else
                TradeConf.TrdQty = Conv2Int(objCurRow(cNetQty))
            End If
            ' When the segment's QtyType preference is off, the quantity is divided by the market
            ' lot. A net 150 with a lot of 75 becomes 2.
            If Not gblPref.QtyType(TradeConf.Segment) Then
                Dim iMarketLot As Integer = g_objScripMaster.GetMarketLot(TradeConf.Token)
                TradeConf.TrdQty = TradeConf.TrdQty / iMarketLot
            End If

            ' A zero net quantity, either read directly or after lot division, means there is
            ' nothing to convert, so no form is opened.
            If TradeConf.TrdQty = 0 Then
                MsgBox("Net Position in this contract/scrip is 0. There is nothing to Convert!")

            Else
                ' The product-change form is kept as one global instance. It is rebuilt only when
                ' it was never created or has been closed, so an open form is reused and refilled.
                If g_ofrmProdChg Is Nothing OrElse g_ofrmProdChg.IsDisposed Then
                    Dim rect As New Rectangle(0, 0, 0, 0)
                    g_ofrmProdChg = New frmProdChg(rect)
                End If

                g_ofrmProdChg.Token = TradeConf.Token
                g_ofrmProdChg.ProdType = TradeConf.ProdType

                ' A long position (positive quantity) is converted buy-to-sell. Zero never reaches
                ' here, so every other value is short and uses sell-to-buy.
                If TradeConf.TrdQty > 0 Then
                    g_ofrmProdChg.OrderType = eOrderType.PROD_CHG_BTS
                Else
                    g_ofrmProdChg.OrderType = eOrderType.PROD_CHG_STB
                End If
                
                g_ofrmProdChg.isTrade = False
                g_ofrmProdChg.Qty = TradeConf.TrdQty
                g_ofrmProdChg.ClientCode = TradeConf.ClientCode
                ' A fresh zero-filled array sized by cNOOFRECS, since this conversion comes from a
                ' position and not from individual trades (isTrade is False).
                g_ofrmProdChg.TradeIDs = New Integer(ChgProdType.cNOOFRECS - 1) {}

                g_ofrmProdChg.MdiParent = g_objMDINeutrino
                g_ofrmProdChg.Name = "g_ofrmProdChg"
                ' The form is shown before PopDet runs, then given focus.
                g_ofrmProdChg.Show()
                g_ofrmProdChg.PopDet()
                g_ofrmProdChg.Focus()

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pre-fills the shared order form with an order that flattens the selected net position. It
    ''' checks the server connection first, before touching the grid.
    ''' </summary>
    Private Sub btnSquareOff_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles btnSquareOff.Click
        Try
            If gblVar.RCConnected = False Then
                MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                Exit Sub
            End If
            Dim objCurRow As Row
            objCurRow = cfgNetPosn.Rows(cfgNetPosn.Row())
            Dim rect As Rectangle
            If (g_objFrmOrder Is Nothing) OrElse (g_objFrmOrder.IsDisposed) Then
                rect = New Rectangle(0, 0, 0, 0)
                g_objFrmOrder = New frmOrder(rect)
            End If
            With g_objFrmOrder
                Dim objTrdConf As New TradeConf
                ' The New TradeConf above is replaced at once by the row's stored TradeConf. Only
                ' its TrdQty is then overwritten from the grid.
                objTrdConf = CType(objCurRow.UserData, TradeConf)
                If chkIntradayOnly.Checked = True Then
                    objTrdConf.TrdQty = Conv2Int(objCurRow(cIDNetQty))
                Else
                    objTrdConf.TrdQty = Conv2Int(objCurRow(cNetQty))
                End If

                If Not gblPref.QtyType(objTrdConf.Segment) Then
                    Dim iMarketLot As Integer = g_objScripMaster.GetMarketLot(objTrdConf.Token)
                    objTrdConf.TrdQty = objTrdConf.TrdQty / iMarketLot
                End If

                If objTrdConf.TrdQty = 0 Then
                    MsgBox("Net Position in this contract/scrip is 0. There is nothing to square off!")
                Else

                    ' PopOrdPkt builds the order packet from the normalised quantity. MaxOrdQty is
                    ' its absolute value, so the square-off cannot exceed the position size
                    ' whether it is long or short.
                    .OrderPacket = PopOrdPkt(objTrdConf)
                    .MaxOrdQty = Math.Abs(.OrderPacket.OrderQty)

                    ' The order opposes the position: a net +2 lots gives a SELL and a net -2
                    ' gives a BUY.
                    If objTrdConf.TrdQty > 0 Then
                        .OrderType = eOrderType.SELL
                    Else
                        .OrderType = eOrderType.BUY
                    End If

                    .Token = objTrdConf.Token
                    .RequestType = eRequestType.Place

                    .MdiParent = g_objMDINeutrino
                    .Name = "g_objFrmOrder"
                    .BringToFront()
                    .Show()
                End If
            End With

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both exercise paths. Rows in the NSE currency segment go to a delivery-intention
    ''' form, and all other rows go to option exercise after three eligibility checks.
    ''' </summary>
    Private Sub btnExercise_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles btnExercise.Click
        Try
            Dim objCurRow As Row
            objCurRow = cfgNetPosn.Rows(cfgNetPosn.Row())
            Dim TradeConf As New TradeConf
            TradeConf = CType(objCurRow.UserData, TradeConf)

            Dim rect As Rectangle
            If TradeConf.Segment = ExchSegment.NSECurr Then
                Dim bInTenderPeriod As Boolean = g_objScripMaster.IsInTenderPeriod(objCurRow(cToken))
                Dim bAllowToTrade As Boolean = g_objScripMaster.IsAllwd2Trd(objCurRow(cToken))
                ' Delivery intention is allowed only when the contract is both in its tender
                ' period and allowed to trade. The Else branch reports whichever condition failed
                ' first.
                If bInTenderPeriod AndAlso bAllowToTrade Then
                    If (g_ofrmDelvInt Is Nothing) OrElse (g_ofrmDelvInt.IsDisposed) Then
                        rect = New Rectangle(0, 0, 0, 0)
                        g_ofrmDelvInt = New frmDelvInt(rect)
                    End If
                    With g_ofrmDelvInt
                        Dim iNetQty As Integer, uToken As UInteger
                        iNetQty = objCurRow(cNetQty)
                        uToken = objCurRow(cToken)

                        ' The quantity is always positive, and the side carries the direction. For
                        ' a zero net quantity neither branch sets BS, so it keeps whatever value
                        ' the reused form already had.
                        .Qty = Math.Abs(iNetQty)
                        If iNetQty > 0 Then
                            .BS = eOrderType.BUY
                        ElseIf iNetQty < 0 Then
                            .BS = eOrderType.SELL
                        End If
                        .DelvLoc = g_objScripMaster.GetDelvLoc(uToken)
                        .Token = uToken
                        ' The form is shown only for a nonzero token while the form is in Place
                        ' mode. Otherwise the values are set on the form but it stays hidden.
                        If .Token <> 0 AndAlso .RequestType = eRequestType.Place Then

                            .MdiParent = g_objMDINeutrino
                            .Name = "g_ofrmDelvInt"
                            .Show()
                            .Focus()
                        End If
                    End With
                Else
                    If Not bInTenderPeriod Then
                        MsgBox("Contract is not within tender period", g_mbsOKExcl, "Delivery Intention")
                    ElseIf Not bAllowToTrade Then
                        MsgBox("Contract is not ACTIVE within tender period", g_mbsOKExcl, "Delivery Intention")
                    End If
                End If
            Else
                If Not g_objScripMaster.IsOptionScrip(objCurRow(cToken)) Then
                    MsgBox("Only Option positions can be exercised!", g_mbsOKExcl, "Exercise Option")
                ElseIf CLng(objCurRow(cNetQty)) <= CLng(objCurRow(cExerQty)) Then
                    MsgBox("There are no long options to Exercise!", g_mbsOKExcl, "Exercise Option")
                ElseIf CInt(g_objScripMaster.GetValue(objCurRow(cToken), cEXPIRY)) \ 86400 <> SecondsFrom1980(GetDate.Date) \ 86400 Then
                    MsgBox("Only Option expiring today can be exercised!", g_mbsOKExcl, "Exercise Option")
                Else

                    If (g_objFrmExerOrd Is Nothing) OrElse (g_objFrmExerOrd.IsDisposed) Then
                        rect = New Rectangle(0, 0, 0, 0)
                        g_objFrmExerOrd = New frmExerOrd(rect)
                    End If
                    With g_objFrmExerOrd

                        .Token = objCurRow(cToken)

                        If .Token <> 0 AndAlso .RequestType = eRequestType.Place Then
                            .MdiParent = g_objMDINeutrino
                            .Name = "g_objFrmExerOrd"
                            .Show()
                            .Focus()
                        End If
                    End With
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Trade Confirm"
    ''' <summary>
    ''' Opens trade modification for the selected trade. The click is ignored when the cursor is on
    ''' a fixed header row or has no row.
    ''' </summary>
    Private Sub btnTrdModf_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles btnTrdModf.Click
        Try
            If cfgTrades.Row >= cfgTrades.Rows.Fixed Then
                Dim objCurRow As Row
                objCurRow = cfgTrades.Rows(cfgTrades.Row())

                Dim eSeg As ExchSegment = GetSegment(objCurRow(cSegment).ToString)

                Dim Rect As Rectangle
                If (g_ofrmTrdModf Is Nothing) OrElse (g_ofrmTrdModf.IsDisposed) Then
                    Rect = New Rectangle(0, 0, 0, 0)
                    g_ofrmTrdModf = New frmTrdModf(Rect)
                End If

                With g_ofrmTrdModf
                    Dim TradeConf As New TradeConf
                    TradeConf = CType(objCurRow.UserData, TradeConf)

                    ' The packet records the trade's current client, side, exchange IDs and last
                    ' trade time. The modification form keeps these as the old values it replaces.
                    Dim udtTrdModf As TrdModf
                    udtTrdModf.OldClientCode = TradeConf.ClientCode
                    udtTrdModf.OrdType = TradeConf.OrderType
                    udtTrdModf.LastModfTime = TradeConf.ExchTradeTime
                    udtTrdModf.ExchOrdID = TradeConf.ExchOrderID
                    udtTrdModf.ExchTradeID = TradeConf.ExchTradeID
                    ' The old participant ID is always sent empty here. The NNF field is looked up
                    ' from the order book by exchange order ID.
                    udtTrdModf.OldParticipantID = ""
                    udtTrdModf.Token = objCurRow(cToken)
                    udtTrdModf.NNFField = g_objOrderBook.GetNNFField(TradeConf.ExchOrderID)
                    udtTrdModf.Seg = eSeg

                    .TrdModfPkt = udtTrdModf

                    ' Both "OWN" and "*OWN*" mark a proprietary trade. Any other client code is
                    ' treated as a client trade.
                    If TradeConf.ClientCode = "OWN" OrElse TradeConf.ClientCode = "*OWN*" Then
                        .OldProCli = eProCli.PRO
                    Else
                        .OldProCli = eProCli.Client
                    End If
                    .OldClientCode = TradeConf.ClientCode
                    .LastModfTime = TradeConf._ExchTradeTime
                    .BuySell = TradeConf.OrderType
                    .Qty = Math.Abs(TradeConf.TrdQty)
                    .Token = udtTrdModf.Token


                    .MdiParent = g_objMDINeutrino
                    .Name = "g_ofrmTrdModf"
                    .Show()
                    .Focus()

                End With
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    

#End Region

#Region "Book wise filters"
    ''' <summary>
    ''' Runs ShowWithBOD only for user clicks. m_bFromCode is True while code itself changes
    ''' controls, which prevents re-entry.
    ''' </summary>
    Private Sub chkIntradayOnly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIntradayOnly.CheckedChanged
        Try
            If m_bFromCode = False Then
                ShowWithBOD(chkIntradayOnly.Checked)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' bShow True switches the grid to the intraday view. It shows the intraday columns, hides the
    ''' full-position columns, and hides rows with no buy and no sell quantity. False reverses the
    ''' column swap and lets every row pass the quantity test.
    ''' </summary>
    Private Sub ShowWithBOD(ByVal bShow As Boolean)
        Try
            Dim iID As Integer = -1
            Dim strCurCL As String
            Dim aClients() As String
            With cfgNetPosn
                ' Nothing is done before the grid's columns exist, which is detected by the
                ' missing cbfdQty column.
                If .Cols.Count <= 0 OrElse .Cols.IndexOf(cbfdQty) = -1 OrElse IsNothing(.Cols(cbfdQty)) Then
                    Return
                End If
                ' Redraw is suspended for the whole pass so the grid repaints once at the end and
                ' not for every row and column change. The Catch also restores it.
                .Redraw = False
                .Cols(cbfdQty).Visible = Not bShow
                .Cols(cPurchPrice).Visible = Not bShow
                .Cols(cPurchValue).Visible = Not bShow
                .Cols(cNetQty).Visible = Not bShow
                .Cols(cNETValue).Visible = Not bShow
                .Cols(cNETAVGRate).Visible = Not bShow
                .Cols(cBookedPL).Visible = Not bShow
                .Cols(cMtmPL).Visible = Not bShow

                .Cols(cIDNetQty).Visible = bShow
                .Cols(cIDNetValue).Visible = bShow
                .Cols(cIDNetAvgRate).Visible = bShow
                .Cols(cIDBookedPL).Visible = bShow
                .Cols(cIDMTMPL).Visible = bShow


                strCurCL = cmbClientCode.Text
                ' Starts from an empty list. The all-clients option is placed first only when the
                ' book display preference is All.
                ReDim aClients(-1)
                If gblPref.DispBooks = eDefDispBooks.All Then
                    aClients = New String() {cALLOPT}
                End If
                For iIdx As Integer = .Rows.Fixed To .Rows.Count - 1
                    Dim row As Row
                    Dim bVis4BOD As Boolean
                    row = .Rows(iIdx)
                    bVis4BOD = bShow
                    Dim iBuyQty As Integer
                    Dim iSellQty As Integer
                    ' Hidden rows have their cell values moved into UserData (see Cell2UserData
                    ' below). Their buy and sell quantities must therefore be read from the cell
                    ' ranges' UserData, not from the cells.
                    If row.Visible Then
                        ' In intraday mode a row stays only if it has some buy or sell quantity.
                        ' With bShow False, bVis4BOD always ends True here.
                        bVis4BOD = Not (bVis4BOD AndAlso Conv2Int(row(cBuyQty)) = 0 _
                           AndAlso Conv2Int(row(cSellQty)) = 0)
                    Else
                        Dim rngCell As CellRange
                        rngCell = cfgNetPosn.GetCellRange(iIdx, cfgNetPosn.Cols.IndexOf(cBuyQty))
                        iBuyQty = CInt(rngCell.UserData)
                        rngCell = cfgNetPosn.GetCellRange(iIdx, cfgNetPosn.Cols.IndexOf(cSellQty))
                        iSellQty = CInt(rngCell.UserData)
                        bVis4BOD = Not (bVis4BOD AndAlso iBuyQty = 0 AndAlso iSellQty = 0)
                    End If
                    If bVis4BOD Then
                        Dim str4CL As String
                        str4CL = Conv2Str(row(cClientCode))
                        ' Each nonblank client code is added once, in first-seen row order, by
                        ' growing the array one slot at a time.
                        If str4CL <> String.Empty AndAlso Array.IndexOf(aClients, str4CL) = -1 Then
                            ReDim Preserve aClients(aClients.Length)
                            aClients(aClients.Length - 1) = str4CL
                        End If
                    End If

                    ' Rows that pass the quantity test must also pass the NETPOSN filter of
                    ' ShowRow, or they are hidden.
                    If bVis4BOD AndAlso ShowRow(row, "NETPOSN") Then
                    Else : bVis4BOD = False
                    End If
                    ' Values move between cell and UserData only when visibility actually changes.
                    ' This keeps a row from being stashed twice or restored from empty UserData.
                    If row.Visible <> bVis4BOD Then
                        Dim eSeg As ExchSegment = g_objScripMaster.GetSegment(Conv2UInt(row(cToken)))

                        If Not bVis4BOD Then
                            For Each strCName As String In aCols
                                Cell2UserData(iIdx, strCName, eSeg)
                            Next
                        Else
                            For Each strCName As String In aCols
                                UserData2Cell(iIdx, strCName, eSeg)
                            Next
                        End If
                    End If
                    row.Visible = bVis4BOD
                    ' iID keeps the index of the first visible row, or -1 if none remains.
                    If iID = -1 AndAlso row.Visible Then iID = row.Index
                Next
                ' If the selected row was hidden, the selection moves to the first visible row, or
                ' to -1 when none is visible.
                If .Row >= 0 AndAlso .Rows(.Row).Visible = False Then .Row = iID
                .Redraw = True
            End With

            ' Flagged so that repopulating the client combo is treated as a change made by code.
            m_bFromCode = True

            If gBrokerRights.GetAllClientsDataForBooks = True Then
                cmbClientCode.Items.Clear()
                cmbClientCode.Items.AddRange(aClients)
                lblClientCode1.Text = "ClientCode [" & cmbClientCode.Items.Count & "]"
                ' The previous client selection is restored only if that client is still in the
                ' rebuilt list. Otherwise the combo is left unselected.
                If Array.IndexOf(aClients, strCurCL) = -1 Then
                Else
                    cmbClientCode.SelectedIndex = Array.IndexOf(aClients, strCurCL)

                End If
            End If
            If cmbClientCode.SelectedIndex <> -1 Then ShowClName(cmbClientCode.SelectedItem.ToString)
            m_bFromCode = False
            ' Totals are recalculated after the visibility changes.
            m_objGS_NP.UpdateTotals(0)


        Catch ex As Exception
            cfgNetPosn.Redraw = True
            ErrorLog(ex)
        End Try
    End Sub


#End Region

#Region "Client wise Filters"
    Private Sub chkAllTrades_CheckedChanged(ByVal Sender As Object, ByVal e As EventArgs) Handles chkAllTrades.CheckedChanged
        Try
            ApplyFilter2TradesGrid()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub chkAllOrders_CheckedChanged(ByVal Sender As Object, ByVal e As EventArgs) Handles chkAllOrders.CheckedChanged
        Try
            ApplyFilter2OrdersGrid()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A status change refilters both the ordinary and the spread order grids.
    ''' </summary>
    Private Sub cmbStatus_SelectedIndexChanged(ByVal Sender As Object, ByVal e As EventArgs) Handles cmbStatus.SelectedIndexChanged
        Try
            ApplyFilter2OrdersGrid()
            ApplyFilter2SPDOrdersGrid()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Enables Exercise for option rows. Currency-segment rows override this, enabling the button
    ''' and relabelling it for the delivery-intention path of btnExercise_Click.
    ''' </summary>
    Private Sub cfgNetPosn_AfterRowColChange(ByVal sender As Object, ByVal e As RangeEventArgs) Handles cfgNetPosn.AfterRowColChange
        Try
            Dim objCurRow As Row
            Dim TradeConf As New TradeConf
            With e.NewRange
                If .r1 >= cfgNetPosn.Rows.Fixed Then
                    objCurRow = cfgNetPosn.Rows(.r1)
                    btnExercise.Enabled = g_objScripMaster.IsOptionScrip(objCurRow(cToken))

                    TradeConf = CType(objCurRow.UserData, TradeConf)

                    If TradeConf.Segment = ExchSegment.NSECurr Then
                        btnExercise.Enabled = True
                        btnExercise.Text = "DelvIntention"
                    End If
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler for all three grids, so the control visibility follows whichever grid last
    ''' received focus.
    ''' </summary>
    Private Sub cfg_GotFocus(ByVal sender As Object, ByVal e As EventArgs) _
            Handles cfgNetPosn.GotFocus, cfgTrades.GotFocus, cfgOrders.GotFocus
        Try
            Dim ctrl As C1FlexGrid = DirectCast(sender, C1FlexGrid)
            SetControlsVisibility(ctrl)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
