' Runs the report window's toolbar actions: closing it or returning focus to the active market
' watch, refetching the order, trade or exercise book, and opening the shared order,
' exercise-order, spread-order or product-change form for the chosen grid row. Each action reads
' the focused or selected row's cells and its UserData request object, checks eligibility and that
' the interactive server is connected, then reuses a global form instance, creating it only when
' it is Nothing or disposed. Which grid and which form are used depends on m_RepType. The
' transaction password dialog gates cancels and Ctrl-refetches, and for cancels its success is
' kept in a global flag.
Imports System.Text
Imports xtb
Imports ClassLibrary
Imports GalneVex


Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' With the close-on-Esc preference set, the window closes; otherwise it stays open and focus
    ''' returns to the active market watch. A market watch hosted in a tab page is reached through
    ''' the tab page's parent's parent, which is cast to frmTabsMW. A standalone frmMarketWatch is
    ''' focused directly, and any other kind of window is left alone.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        If gblPref.CloseOrdWndOnEsc = True Then
            Me.Close()
        Else
            If gblVar.ActvMWWnd IsNot Nothing Then
                If TypeOf (gblVar.ActvMWWnd.Parent) Is TabPage Then
                    Dim ptg As TabPage = CType(gblVar.ActvMWWnd.Parent, TabPage)
                    Dim mw As frmTabsMW = CType(ptg.Parent.Parent, frmTabsMW)
                    mw.BringToFront()
                    mw.Focus()
                ElseIf TypeOf (gblVar.ActvMWWnd) Is frmMarketWatch Then
                    Dim mw As frmMarketWatch = CType(gblVar.ActvMWWnd, frmMarketWatch)
                    mw.BringToFront()
                    mw.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refetches the book on show, with the exercise book using its own request. When Ctrl was
    ''' held, the password dialog must return OK first, and the Ctrl flag is passed on to
    ''' ReqOrdTrdBook.
    ''' </summary>
    Private Sub btnRefetch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefetch.Click
        Try
            If m_bCTRLPressed = True Then
                Dim frmNewPwd As New frmTransPwd(New Rectangle())
                If frmNewPwd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If m_RepType = Custom.eRepType.ExerBook Then
                        ReqExerBook()
                    Else
                        ReqOrdTrdBook(m_bCTRLPressed, "btnRefetch_Click")
                    End If
                End If
                ' Reset whether or not the dialog returned OK, so the next click without Ctrl
                ' takes the plain path.
                m_bCTRLPressed = False
            Else
                If m_RepType = Custom.eRepType.ExerBook Then
                    ReqExerBook()
                Else
                    ReqOrdTrdBook(False, "btnRefetch_Click")
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Throttles refetches with times counted in seconds from 1980. A request is allowed when more
    ''' than g_iTimeDiffForReq seconds have passed since g_iLastReqTime, and only an allowed request
    ''' moves that stamp forward, so a refused click does not restart the wait. For example, if the
    ''' gap were 30 and the last request was at 1000, a call at 1020 gives False and a message
    ''' naming the time at 1030. A call at 1031 gives True and stores 1031. Any exception returns
    ''' False.
    ''' </summary>
    Private Function CanReqOrdTrdBook() As Boolean
        Try
            CanReqOrdTrdBook = True
            ' While the stamp still holds its default value, the call is allowed and only records
            ' the current time.
            If g_iLastReqTime <> Nothing Then
                CanReqOrdTrdBook = SecondsFrom1980(Now()) - g_iLastReqTime > g_iTimeDiffForReq

                If CanReqOrdTrdBook = False Then
                    MsgBox("Your next REFETCH can be done at " & SecondsFrom1980ToDt(g_iLastReqTime + 30).ToString("HH:mm:ss") & " (30 secs after last request)")
                Else
                    g_iLastReqTime = SecondsFrom1980(Now())
                End If
            Else
                g_iLastReqTime = SecondsFrom1980(Now())
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

#Region "Modify / Cancel Funcs"

    ''' <summary>
    ''' Opens the matching entry form in Modify mode, filled from the focused row's request object.
    ''' Order query and order book rows go to frmOrder, exercise book rows to frmExerOrd, and spread
    ''' book rows or no report type to frmSpdOrd. Each path first passes the row's status, segment,
    ''' at-market flag and exchange order ID to CanModifyCancel, then requires a connected
    ''' interactive server.
    ''' </summary>
    Private Sub btnModify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnModify.Click

        Try
            ' The Order Book (F3) window's type is eORDER_BOOK (OrderBook).
            If m_RepType = eRepType.OrdQuery OrElse m_RepType = eRepType.OrderBook Then
                Dim rowMW As C1.Win.C1FlexGrid.Row
                Dim bAtMkt As Boolean
                Dim sExchOrdID, sStatus As String
                Dim segment As Custom.ExchSegment

                rowMW = cfgOrders.Rows(cfgOrders.Row)
                sExchOrdID = Conv2Str(rowMW.Item(cExchangeOrderID))
                sStatus = rowMW.Item(cStatus).ToString
                ' The segment comes from the scrip master using the row's token. An at-market
                ' order is marked by "Y" in the at-market column.
                segment = g_objScripMaster.GetSegment(Conv2UInt(rowMW.Item(cToken)))
                bAtMkt = rowMW.Item(cAtMarket).ToString = "Y"

                If CanModifyCancel(sStatus, segment, bAtMkt, False, sExchOrdID) = True Then
                    If gblVar.RCConnected = False Then
                        MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                        Exit Sub
                    End If
                    If g_objFrmOrder Is Nothing OrElse g_objFrmOrder.IsDisposed Then
                        g_objFrmOrder = New frmOrder(New Rectangle())
                    End If
                    With g_objFrmOrder
                        Dim ord As Custom.OrderRequest = CType(rowMW.UserData, Custom.OrderRequest)
                        .OrderPacket = PopOrdPkt(ord)
                        ' The global client code is switched to the order's client before the form
                        ' is shown.
                        If ord.ClientCode <> gblVar.ClientCode Then
                            gblVar.ClientCode = ord.ClientCode
                        End If

                        .OrderType = ord.OrderType
                        .RequestType = Custom.eRequestType.Modify
                        .Token = ord.Token
                        .MdiParent = g_objMDINeutrino
                        .Name = "g_objFrmOrder"
                        ' The Pro/Client combo is set after Show and Focus. Client maps to
                        ' "Client" and Pro to "Prop", and any other value leaves the combo as it
                        ' is.
                        .Show()
                        .Focus()
                        If ord.ProCli = Custom.eProCli.Client Then
                            .cmbProCli.Text = "Client"
                        End If
                        If ord.ProCli = Custom.eProCli.Pro Then
                            .cmbProCli.Text = "Prop"
                        End If
                    End With
                Else
                    MsgBox("Only Pending and Partly Executed Orders can be Modified")
                End If
            ElseIf m_RepType = Custom.eRepType.ExerBook Then
                Dim rowOrd As C1.Win.C1FlexGrid.Row = cfgExerBook.Rows(cfgExerBook.Row)
                Dim sStatus As String

                sStatus = rowOrd.Item(cStatus).ToString
                Dim ordChk As Custom.OrderRequest = CType(rowOrd.UserData, Custom.OrderRequest)
                ' Exercise orders are always checked as not at-market, and the segment is taken
                ' from the request object's token rather than from a grid cell.
                If CanModifyCancel(sStatus, g_objScripMaster.GetSegment(Conv2UInt(ordChk.Token)), False, False, Conv2Str(rowOrd.Item(cExchangeOrderID))) = False Then
                    MsgBox("Only Pending and Partly Executed Orders can be Modified")
                    Exit Sub
                End If
                If gblVar.RCConnected = False Then
                    MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                    Exit Sub
                End If
                If g_objFrmExerOrd Is Nothing OrElse g_objFrmExerOrd.IsDisposed Then
                    g_objFrmExerOrd = New frmExerOrd(New Rectangle())
                End If
                With g_objFrmExerOrd
                    Dim ord As Custom.OrderRequest = CType(rowOrd.UserData, Custom.OrderRequest)
                    .OrderPacket = PopOrdPkt(ord)
                    .Token = ord.Token
                    .RequestType = Custom.eRequestType.Modify
                    .MdiParent = g_objMDINeutrino
                    .Name = "g_objFrmExerOrd"
                    .Show()
                    .Focus()
                End With

            ElseIf m_RepType = Custom.eRepType.SpdOrderBook OrElse m_RepType = eRepType.None Then
                Dim rowMW As C1.Win.C1FlexGrid.Row
                Dim bAtMkt As Boolean
                Dim sExchOrdID, sStatus As String
                Dim segment As Custom.ExchSegment

                ' Spread rows come from the spread grid, and the segment is looked up from the
                ' first leg's token.
                rowMW = cfgSpdOrders.Rows(cfgSpdOrders.Row)
                sExchOrdID = Conv2Str(rowMW.Item(cExchangeOrderID))
                sStatus = rowMW.Item(cStatus).ToString

                segment = g_objScripMaster.GetSegment(Conv2UInt(rowMW.Item(cLeg1Token)))
                bAtMkt = rowMW.Item(cAtMarket).ToString = "Y"

                If CanModifyCancel(sStatus, segment, bAtMkt, False, sExchOrdID) = True Then
                    If gblVar.RCConnected = False Then
                        MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                        Exit Sub
                    End If
                    If g_objFrmSpdOrder Is Nothing OrElse g_objFrmSpdOrder.IsDisposed Then
                        g_objFrmSpdOrder = New frmSpdOrd(New Rectangle())
                    End If
                    With g_objFrmSpdOrder
                        Dim ord As Custom.SPDOrderRequest = CType(rowMW.UserData, Custom.SPDOrderRequest)
                        .SpdOrderPacket = PopOrdPkt(ord)
                        If ord.ClientCode <> gblVar.ClientCode Then
                            gblVar.ClientCode = ord.ClientCode
                        End If

                        ' The spread side is derived from the legs. Buy on leg 1 with Sell on leg
                        ' 2 gives BSP, and every other pair, S/B included, gives SSP.
                        If rowMW.Item(cLeg1BuySell).ToString = "B" AndAlso rowMW.Item(cLeg2BuySell).ToString = "S" Then
                            .OrderType = Custom.eSpdOrdType.BSP
                        Else
                            .OrderType = Custom.eSpdOrdType.SSP
                        End If

                        .RequestType = Custom.eRequestType.Modify
                        .Leg1Token = ord.Leg1Inst.Token
                        .Leg2Token = ord.Leg2Inst.Token

                        .MdiParent = g_objMDINeutrino
                        .Name = "g_objFrmSpdOrder"
                        .Show()
                        .Focus()
                        If ord.ProCli = Custom.eProCli.Client Then
                            .cmbProCli.Text = "Client"
                        End If
                        If ord.ProCli = Custom.eProCli.Pro Then
                            .cmbProCli.Text = "Prop"
                        End If
                    End With
                Else
                    MsgBox("Only Pending and Partly Executed Orders can be Modified")
                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The password dialog appears only while g_bIsTranPwdValidated is False; once it returns OK,
    ''' the flag stays set and later cancels skip the prompt. One selected row in cfgOrders is
    ''' cancelled directly, more than one needs a Yes to the confirmation, and no selection does
    ''' nothing.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try
            If g_bIsTranPwdValidated = False Then
                Dim frmNewPwd As New frmTransPwd(New Rectangle())
                g_bIsTranPwdValidated = frmNewPwd.ShowDialog() = Windows.Forms.DialogResult.OK
            End If


            If g_bIsTranPwdValidated = True Then
                Select Case NoOfRowsSelected(cfgOrders)
                    Case 1
                        CancelOne()
                    Case Is > 1
                        Dim ans As MsgBoxResult = MsgBox("Cancel ALL Selected Orders?", g_mbsYesNoQues)
                        If ans = MsgBoxResult.Yes Then CancelSelected()
                End Select
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same password gate as single cancel, then asks for confirmation before CancelAll.
    ''' Answering No leaves every order untouched.
    ''' </summary>
    Private Sub btnCancelAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelAll.Click
        Try
            If g_bIsTranPwdValidated = False Then
                Dim frmNewPwd As New frmTransPwd(New Rectangle())
                g_bIsTranPwdValidated = frmNewPwd.ShowDialog() = Windows.Forms.DialogResult.OK
            End If


            If g_bIsTranPwdValidated = True Then
                Dim ans As MsgBoxResult = MsgBox("Cancel ALL Pending Orders?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If ans = MsgBoxResult.Yes Then CancelAll()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Order query goes to the order-book path and trade query to the trade-book path. With no
    ''' report type the first branch is taken, and other report types do nothing.
    ''' </summary>
    Private Sub btnChgProd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChgProd.Click
        Try
            If m_RepType = eRepType.None OrElse m_RepType = eRepType.OrdQuery Then
                ChgProdOrdBk()
            ElseIf m_RepType = eRepType.None OrElse m_RepType = eRepType.TrdQuery Then
                ChgProdTrdBk()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmOrder in ChgProdType mode for the focused order. Its current product type is passed
    ''' as OldProdType alongside the prefilled packet.
    ''' </summary>
    Private Sub ChgProdOrdBk()
        Try
            Dim ordRow As C1.Win.C1FlexGrid.Row = cfgOrders.Rows(cfgOrders.Row)
            Dim ordPkt As OrderPacket
            Dim objOrd As Custom.OrderRequest

            ' An index below Rows.Fixed means the cursor is on a header row, so no order is
            ' selected.
            If ordRow.Index < cfgOrders.Rows.Fixed Then
                MsgBox("Select an Order to change Product Type")
                Exit Sub
            End If

            ' CanChangeProdType decides eligibility, and a refusal is reported as the
            ' cash-market-only rule.
            If CanChangeProdType(ordRow) = True Then
                If gblVar.RCConnected = False Then
                    MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                    Exit Sub
                End If
                If g_objFrmOrder Is Nothing OrElse g_objFrmOrder.IsDisposed Then
                    g_objFrmOrder = New frmOrder(New Rectangle())
                End If
                With g_objFrmOrder
                    objOrd = CType(ordRow.UserData, Custom.OrderRequest)
                    ordPkt = PopOrdPkt(objOrd)
                    .OrderPacket = ordPkt
                    If objOrd.ClientCode <> gblVar.ClientCode Then
                        gblVar.ClientCode = objOrd.ClientCode
                    End If
                    .OrderType = objOrd.OrderType
                    .OldProdType = objOrd.ProdType
                    .RequestType = Custom.eRequestType.ChgProdType
                    .Token = objOrd.Token
                    .MdiParent = g_objMDINeutrino
                    .Name = "g_objFrmOrder"
                    .Show()
                    .Focus()
                End With
            Else
                MsgBox("Product Type of only Cash Market orders can be changed")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one product-change request for frmProdChg from the visible selected trades. A single
    ''' trade passes its own trade ID. Several trades must all be cash-market and share scrip, side,
    ''' client and product type with a reference row; their quantities are summed and their exchange
    ''' trade IDs collected. Any mismatch shows a message and exits before the form is touched.
    ''' </summary>
    Private Sub ChgProdTrdBk()
        Try
            Dim ordRow As C1.Win.C1FlexGrid.Row = Nothing
            Dim NoOfRowsSel As Integer = 0
            ' The scan stops once a second selected row is found, so ordRow ends as the only
            ' selected row or the second one. That row becomes the reference for the checks below.
            For i As Integer = cfgTrades.Rows.Fixed To cfgTrades.Rows.Count - 1
                If cfgTrades.Rows(i).Visible AndAlso cfgTrades.Rows(i).Selected Then
                    NoOfRowsSel += 1
                    ordRow = cfgTrades.Rows(i)
                End If
                If NoOfRowsSel > 1 Then Exit For
            Next
            ' Segment -1 matches neither cash segment, so with no selected row the check below
            ' rejects the request.
            Dim CriteriaRow As New Custom.TradeConf With {.Segment = -1}

            If ordRow Is Nothing = False Then CriteriaRow = CType(ordRow.UserData, Custom.TradeConf)


            If CriteriaRow.Segment <> Custom.ExchSegment.NSECash AndAlso CriteriaRow.Segment <> Custom.ExchSegment.BSECash Then
                MsgBox("Product Type of only Cash Market Trades can be changed")
                Exit Sub
            End If
            Dim strTradeID As New StringBuilder, strTrdConfIDArr() As String = {}
            If NoOfRowsSel > 1 Then
                NoOfRowsSel = 0
                ' The reference row is also one of the selected rows and is walked again in this
                ' loop. Its quantity is therefore zeroed first so it is counted once, e.g. trades
                ' of 10 and 15 give 25.
                CriteriaRow.TrdQty = 0
                For i As Integer = cfgTrades.Rows.Fixed To cfgTrades.Rows.Count - 1
                    ordRow = cfgTrades.Rows(i)
                    If ordRow.Visible AndAlso ordRow.Selected Then
                        NoOfRowsSel += 1
                        Dim tc As Custom.TradeConf = CType(ordRow.UserData, Custom.TradeConf)
                        If tc.Segment <> Custom.ExchSegment.NSECash AndAlso tc.Segment <> Custom.ExchSegment.BSECash Then
                            MsgBox("Product Type of only Cash Market Trades can be changed")
                            Exit Sub
                        End If
                        If tc.Token <> CriteriaRow.Token Then
                            MsgBox("All selected Trades must be of the same Scrip")
                            Exit Sub
                        ElseIf tc.OrderType <> CriteriaRow.OrderType Then
                            MsgBox("All selected Trades must be of same Side (Buy or Sell)")
                            Exit Sub
                        ElseIf tc.ClientCode <> CriteriaRow.ClientCode Then
                            MsgBox("All selected Trades must be of same Client")
                            Exit Sub
                        ElseIf tc.ProdType <> CriteriaRow.ProdType Then
                            MsgBox("All selected Trades must be of same Product Type")
                            Exit Sub
                        Else
                            ' Only trades matching the reference row on scrip, side, client and
                            ' product are added to the quantity and the ID list. A trade that does
                            ' not match shows a message and the operation is abandoned.
                            CriteriaRow.TrdQty = CriteriaRow.TrdQty + tc.TrdQty
                            strTradeID.Append(tc.ExchTradeID).Append(",")
                        End If
                    End If
                Next
                Dim strTradeIDs As String = strTradeID.ToString

                ' IDs are appended with a trailing comma each, so "101,102," is trimmed to
                ' "101,102" and splits into two entries.
                If strTradeIDs.EndsWith(",") Then
                    strTradeIDs = strTradeIDs.Substring(0, strTradeIDs.Length - 1)
                End If
                strTrdConfIDArr = strTradeIDs.Split(","c)
            Else
                ' A single trade sends just its own exchange trade ID and keeps its own quantity
                ' and a count of one.
                ReDim strTrdConfIDArr(0)
                strTrdConfIDArr(0) = CriteriaRow.ExchTradeID
            End If

            If gblVar.RCConnected = False Then
                MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                Exit Sub
            End If
            If g_ofrmProdChg Is Nothing OrElse g_ofrmProdChg.IsDisposed Then
                g_ofrmProdChg = New frmProdChg(New Rectangle())

            End If
            g_ofrmProdChg.ClientCode = CriteriaRow.ClientCode
            g_ofrmProdChg.Token = CriteriaRow.Token
            g_ofrmProdChg.ProdType = CriteriaRow.ProdType
            g_ofrmProdChg.OrderType = CriteriaRow.OrderType
            g_ofrmProdChg.isTrade = True
            g_ofrmProdChg.Qty = CriteriaRow.TrdQty
            g_ofrmProdChg.NoOfTrds = NoOfRowsSel

            ' The string IDs become integers through Str2Int, which gives Conv2Int the shape of a
            ' Converter delegate.
            g_ofrmProdChg.TradeIDs = Array.ConvertAll(strTrdConfIDArr, New Converter(Of String, Integer)(AddressOf Str2Int))

            g_ofrmProdChg.MdiParent = g_objMDINeutrino
            g_ofrmProdChg.Name = "g_ofrmProdChg"
            g_ofrmProdChg.Show()
            ' PopDet runs only after every property above is assigned and the form has been shown.
            g_ofrmProdChg.PopDet()
            g_ofrmProdChg.Focus()


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps Conv2Int as a one-argument String-to-Integer function so that Array.ConvertAll can
    ''' take it as a Converter(Of String, Integer).
    ''' </summary>
    Private Function Str2Int(ByVal sVal As String) As Integer
        Return Conv2Int(sVal)
    End Function


End Class
