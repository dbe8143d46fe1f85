' Handles the report form's order book, spread order book and trade book grids: it enables Modify
' and Cancel from the first visible order row, totals buy and sell quantities and values, colours
' rows by side, shows centred message panels and fills the filter combos from row values.
' ShowOrdSumm and ShowTurnover share the six m_ total fields; each pass zeroes them, fills them
' from the visible rows, then hands off to DisplayOrdSumm or DisplayTrdSumm. Methods that touch
' controls and may be called from other threads re-enter themselves on the UI thread through
' Invoke before doing any work.
#Region "Imports"

Imports GalneVex
Imports GalneVex.Custom
Imports mdlCommon1
Imports Microsoft.Office.Interop
Imports ClassLibrary.mdlCommon
Imports CollectionMgmt.Collections
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid

#End Region

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declarations"


#End Region

#Region "Properties"

#End Region

#Region "Button Methods"

    ''' <summary>
    ''' Button state follows only the first visible order row, which is also made the current row.
    ''' If no row is visible, both buttons are off (Shift+F2 and Delete then find no order).
    ''' </summary>
    Private Sub EnableModifyCancelButton()
        Try
            Dim sExchOrdID As String
            btnModify.Enabled = False : btnCancel.Enabled = False

            With cfgOrders
                For i As Integer = cfgOrders.Rows.Fixed To cfgOrders.Rows.Count - 1
                    If cfgOrders.Rows(i).Visible = True Then
                        cfgOrders.Row = i

                        Dim eSegment As Custom.ExchSegment = Custom.GetSegment(Conv2Str(cfgOrders(i, cSegment)))
                        Dim bIsAtMkt As Boolean = Conv2Str(cfgOrders(i, cAtMarket)) = "Y"
                        Dim sStatus As String = Conv2Str(cfgOrders(i, cStatus))

                        sExchOrdID = Conv2Str(cfgOrders(i, cExchangeOrderID))
                        btnModify.Enabled = CanModifyCancel(sStatus, eSegment, bIsAtMkt, False, sExchOrdID)
                        ' The If yields the Integer 1 or 0, which Visual Basic turns into True or
                        ' False on assignment to Enabled. The fourth argument to CanModifyCancel
                        ' is True for the cancel check and False for the modify check, so the two
                        ' buttons can differ for the same row.
                        btnCancel.Enabled = If(CanModifyCancel(sStatus, eSegment, bIsAtMkt, True, sExchOrdID) AndAlso (cfgOrders.Rows(i).Visible = True), 1, 0)
                        Exit For
                    End If
                Next
            End With

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same rule as EnableModifyCancelButton but read from the spread grid. Both methods write the
    ''' same two buttons, so whichever runs last decides their state.
    ''' </summary>
    Private Sub EnableModifyCancelButtonSpd()
        Try
            Dim sExchOrdID As String
            btnModify.Enabled = False : btnCancel.Enabled = False

            With cfgSpdOrders
                For i As Integer = cfgSpdOrders.Rows.Fixed To cfgSpdOrders.Rows.Count - 1
                    If cfgSpdOrders.Rows(i).Visible = True Then
                        cfgSpdOrders.Row = i

                        Dim eSegment As Custom.ExchSegment = Custom.GetSegment(Conv2Str(cfgSpdOrders(i, cSegment)))
                        Dim bIsAtMkt As Boolean = Conv2Str(cfgSpdOrders(i, cAtMarket)) = "Y"
                        Dim sStatus As String = Conv2Str(cfgSpdOrders(i, cStatus))

                        sExchOrdID = Conv2Str(cfgSpdOrders(i, cExchangeOrderID))
                        btnModify.Enabled = CanModifyCancel(sStatus, eSegment, bIsAtMkt, False, sExchOrdID)
                        btnCancel.Enabled = If(CanModifyCancel(sStatus, eSegment, bIsAtMkt, True, sExchOrdID) AndAlso (cfgSpdOrders.Rows(i).Visible = True), 1, 0)
                        Exit For
                    End If
                Next
            End With

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns iQty unchanged when bQtyInLots is True; otherwise multiplies by the lot, e.g. 3 with
    ''' lot 50 gives 150. GetQty is set to iQty first, so if the multiplication overflows, the
    ''' exception is logged and the unscaled iQty comes back.
    ''' </summary>
    Private Function GetQty(ByVal iQty As Integer, ByVal bQtyInLots As Boolean, ByVal iMktLot As Integer) As Integer
        GetQty = iQty
        Try
            If bQtyInLots = False Then
                GetQty = iQty * iMktLot
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "Summary Methods"

    ''' <summary>
    ''' Reduces a spread order to a plain order for totalling: token and side come from the first
    ''' leg, while limit price, quantity and pending quantity come from the spread request itself.
    ''' The second leg never enters the totals.
    ''' </summary>
    Private Function Leg1Order(ByVal st As Custom.SPDOrderRequest) As Custom.OrderRequest
        Dim stOrd As New Custom.OrderRequest With {.Segment = st.Segment, .Token = st.Leg1Inst.Token, .OrderType = st.Leg1Inst.OrderType, .LimitPrice = st.LimitPrice}
        stOrd.Qty = st.Qty
        stOrd.PendQty = st.PendQty
        Return stOrd
    End Function

    Private Sub ShowOrdSumm()
        Dim iMktLot As Integer
        Dim grRow As C1.Win.C1FlexGrid.Row
        Dim dr() As DataRow
        Dim iQty As Integer
        Dim iPndQty As Integer
        Dim sngMultiplier As Single
        Dim oAddOrd As Custom.OrderRequest
        Dim dDtEnt As System.DateTime
        Try
            ' Totals are zeroed on every call, so each pass reflects only the rows visible now,
            ' e.g. after a filter change.
            m_iBQ = 0
            m_iPBQ = 0
            m_iSQ = 0
            m_iPSQ = 0
            m_dblBVal = 0
            m_dblSVal = 0
            ' The spread order book totals its own grid, each spread order as its first leg.
            Dim cfg As C1.Win.C1FlexGrid.C1FlexGrid = If(m_RepType = eRepType.SPDOrderBook, cfgSpdOrders, cfgOrders)
            For i As Integer = cfg.Rows.Fixed To cfg.Rows.Count - 1
                grRow = cfg.Rows(i)

                If grRow.Visible = True Then
                    ' Spread rows carry an SPDOrderRequest in UserData and are converted through
                    ' Leg1Order; other rows are read as an OrderRequest through nz.
                    oAddOrd = If(TypeOf grRow.UserData Is Custom.SPDOrderRequest, Leg1Order(grRow.UserData), nz(grRow.UserData, CType(Nothing, Custom.OrderRequest)))
                    dDtEnt = Now
                    dr = g_objScripMaster.GetScripData(oAddOrd.Token)
                    If dr.Length > 0 Then
                        sngMultiplier = Conv2Sng(dr(0)("Multiplier"))
                        ' A multiplier of zero, or a token absent from the scrip master, is
                        ' treated as 1 so the value products below are not zeroed out.
                        If sngMultiplier = 0 Then sngMultiplier = 1

                        iMktLot = Conv2Int(dr(0)("MktLot"))
                    Else
                        sngMultiplier = 1
                        iMktLot = 1
                    End If
                    ' An instrument with a multiplier other than 1 has its lot forced to 1 before
                    ' GetQty, so its quantities are never scaled by the lot and its value uses
                    ' price times multiplier alone.
                    If sngMultiplier <> 1 Then
                        iMktLot = 1
                    End If
                    iQty = GetQty(oAddOrd.Qty, gblPref.QtyType(oAddOrd.Segment), iMktLot)
                    iPndQty = GetQty(oAddOrd.PendQty, gblPref.QtyType(oAddOrd.Segment), iMktLot)
                    If oAddOrd.OrderType = Custom.eOrderType.BUY Then
                        m_iPBQ += iPndQty
                        m_iBQ += iQty
                        ' Value uses the pending quantity, not the total quantity, and ignores the
                        ' QtyType preference: PendQty 2, lot 50, price 100, multiplier 1 adds
                        ' 10,000. Rows whose side is neither BUY nor SELL add nothing.
                        m_dblBVal += ((oAddOrd.PendQty * iMktLot) * (oAddOrd.LimitPrice * sngMultiplier))
                    ElseIf oAddOrd.OrderType = Custom.eOrderType.SELL Then
                        m_iPSQ += iPndQty
                        m_iSQ += iQty
                        m_dblSVal += ((oAddOrd.PendQty * iMktLot) * (oAddOrd.LimitPrice * sngMultiplier))
                    End If
                End If
            Next
            ' Reached only when the loop finishes; any exception skips the display and leaves
            ' partially summed totals in the fields.
            DisplayOrdSumm()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub ShowTurnover()
        Dim grRow As C1.Win.C1FlexGrid.Row
        Dim dr() As DataRow
        Dim iMktLot As Integer
        Dim iQty As Integer
        Dim sngMultiplier As Single
        Dim oTC As Custom.TradeConf
        Try
            ' The pending fields are zeroed but never added to here, since trades have no pending
            ' quantity; they stay 0 for DisplayTrdSumm.
            m_iBQ = 0
            m_iPBQ = 0
            m_iSQ = 0
            m_iPSQ = 0
            m_dblBVal = 0
            m_dblSVal = 0

            With cfgTrades
                For i As Integer = .Rows.Fixed To .Rows.Count - 1
                    grRow = .Rows(i)
                    If grRow.Visible = True Then
                        oTC = nz(grRow.UserData, CType(Nothing, Custom.TradeConf))
                        ' Rows with token 0 are skipped before the scrip lookup and count toward
                        ' neither side.
                        If oTC.Token = 0 Then Continue For
                        dr = g_objScripMaster.GetScripData(oTC.Token)
                        ' A token missing from the scrip master falls back to a multiplier and
                        ' lot of 1, as in ShowOrdSumm.
                        If dr.Length > 0 Then
                            sngMultiplier = Conv2Sng(dr(0)("Multiplier"))
                            If sngMultiplier = 0 Then sngMultiplier = 1

                            iMktLot = Conv2Int(dr(0)("MktLot"))
                        Else
                            sngMultiplier = 1
                            iMktLot = 1
                        End If
                        iQty = GetQty(oTC.TrdQty, gblPref.QtyType(oTC.Segment), iMktLot)
                        ' Unlike ShowOrdSumm, the lot is reset to 1 only after GetQty, so traded
                        ' quantity is still scaled by the real lot while the value below uses lot
                        ' 1 with the multiplier.
                        If sngMultiplier <> 1 Then
                            iMktLot = 1
                        End If
                        If oTC.OrderType = Custom.eOrderType.BUY Then
                            m_iBQ += iQty
                            ' Value is traded quantity times lot times price times multiplier,
                            ' e.g. 10 × 25 × 200 × 1 adds 50,000 to the buy value.
                            m_dblBVal += ((oTC.TrdQty * iMktLot) * (oTC.TrdPrice * sngMultiplier))
                        ElseIf oTC.OrderType = Custom.eOrderType.SELL Then
                            m_iSQ += iQty
                            m_dblSVal += ((oTC.TrdQty * iMktLot) * (oTC.TrdPrice * sngMultiplier))
                        End If
                    End If
                Next
            End With
            DisplayTrdSumm()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Row Formatting"

    ''' <summary>
    ''' "B" paints the row blue and "S" red, each with white text. For the PeakZN and EMSTrader app
    ''' IDs the colour is first lightened by 0.2 through GetLighterShade.
    ''' </summary>
    Private Sub SetBackColor(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sBS As String, ByVal iRow As Integer, Optional ByVal AppID As GalneVex.Custom.eAppID = Custom.eAppID.Neutrino)
        Dim irgb As Color
        Try
            If sBS = "B" Then
                irgb = Color.FromArgb(0, 102, 255)
                If AppID = Custom.eAppID.PeakZN OrElse AppID = Custom.eAppID.EMSTrader Then
                    irgb = GetLighterShade(irgb, 0.2)
                End If
                cfg.Rows(iRow).StyleNew.BackColor = irgb
                cfg.Rows(iRow).StyleNew.ForeColor = Color.White
                ' Highlight is a grid-wide style, not a per-row one, so the selection colour ends
                ' up matching the last row formatted, at alpha 200.
                cfg.Styles.Highlight.BackColor = Color.FromArgb(200, irgb.R, irgb.G, irgb.B)
            ElseIf sBS = "S" Then
                irgb = Color.FromArgb(255, 15, 0)
                If AppID = Custom.eAppID.PeakZN OrElse AppID = Custom.eAppID.EMSTrader Then
                    irgb = GetLighterShade(irgb, 0.2)
                End If
                cfg.Rows(iRow).StyleNew.BackColor = irgb
                cfg.Rows(iRow).StyleNew.ForeColor = Color.White
                cfg.Styles.Highlight.BackColor = Color.FromArgb(200, irgb.R, irgb.G, irgb.B)
            Else
                ' Any other side value keeps the row's current back colour. It still gets white
                ' text, and for the two lightened app IDs it gets paler on each call.
                irgb = cfg.Rows(iRow).Style.BackColor
                If AppID = Custom.eAppID.PeakZN OrElse AppID = Custom.eAppID.EMSTrader Then
                    irgb = GetLighterShade(irgb, 0.2)
                End If
                cfg.Rows(iRow).StyleNew.BackColor = irgb
                cfg.Rows(iRow).StyleNew.ForeColor = Color.White
                cfg.Styles.Highlight.BackColor = Color.FromArgb(200, irgb.R, irgb.G, irgb.B)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Blends each channel toward white by fraction f: channel × (1 − f) + 255 × f. With f 0.2, (0,
    ''' 102, 255) gives 51, 81.6 + 51 and 255, and the middle value rounds to 133 when passed to
    ''' FromArgb.
    ''' </summary>
    Private Function GetLighterShade(ByVal OrgColor As Color, Optional ByVal f As Single = 0.5) As Color
        Try
            Dim tmp As Single = f * 255
            Return Color.FromArgb((1 - f) * OrgColor.R + tmp, (1 - f) * OrgColor.G + tmp, (1 - f) * OrgColor.B + tmp)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "Message Pop"

    Private Delegate Sub dgShowMsgOB(ByVal sMsg As String)
    ''' <summary>
    ''' Invoke runs the call on the UI thread and blocks the caller until the panel has been shown.
    ''' </summary>
    Public Sub ShowMsgOB(ByVal sMsg As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgShowMsgOB(AddressOf ShowMsgOB), New Object() {sMsg})
            Else
                ' Centres the panel over the order grid with integer division: a grid at left 10
                ' and width 600 with a panel 200 wide puts the panel at left 210. The same
                ' arithmetic sets the top.
                pnlMsgOB.Left = cfgOrders.Left + (cfgOrders.Width - pnlMsgOB.Width) \ 2
                pnlMsgOB.Top = cfgOrders.Top + (cfgOrders.Height - pnlMsgOB.Height) \ 2
                lblMsgOB.Text = sMsg
                pnlMsgOB.Visible = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgShowMsgTB(ByVal sMsg As String)
    ''' <summary>
    ''' Same as ShowMsgOB, but the panel and label are centred over the trade grid.
    ''' </summary>
    Private Sub ShowMsgTB(ByVal sMsg As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgShowMsgTB(AddressOf ShowMsgTB), New Object() {sMsg})
            Else
                pnlMsgTB.Left = cfgTrades.Left + (cfgTrades.Width - pnlMsgTB.Width) \ 2
                pnlMsgTB.Top = cfgTrades.Top + (cfgTrades.Height - pnlMsgTB.Height) \ 2
                lblMsgTB.Text = sMsg
                pnlMsgTB.Visible = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgShowMsgNP(ByVal sMsg As String)
    ''' <summary>
    ''' Same as ShowMsgOB, but the panel and label are centred over the net position grid.
    ''' </summary>
    Private Sub ShowMsgNP(ByVal sMsg As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgShowMsgNP(AddressOf ShowMsgNP), New Object() {sMsg})
            Else
                pnlMsgNP.Left = cfgNetPosn.Left + (cfgNetPosn.Width - pnlMsgNP.Width) \ 2
                pnlMsgNP.Top = cfgNetPosn.Top + (cfgNetPosn.Height - pnlMsgNP.Height) \ 2
                lblMsgNP.Text = sMsg
                pnlMsgNP.Visible = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Populate Filter Methods"

    ''' <summary>
    ''' Adds a grid row's values to the filter combos. Segment, side and product type are added only
    ''' when the grid has that column and the cell is not Nothing.
    ''' </summary>
    Private Sub UpdateFilter(ByVal gr As C1.Win.C1FlexGrid.Row, ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim oExchange As Custom.ExchSegment
        Dim sClientCode As String
        Try
            If grid.Cols.IndexOf(cSegment) <> -1 AndAlso Not IsNothing(gr(cSegment)) Then popSegment(Conv2Str(gr(cSegment)))
            ' Token and name are read without a column check; the instrument's segment comes from
            ' the scrip master by token, not from the row.
            oExchange = g_objScripMaster.GetSegment(Conv2UInt(gr(cToken)))
            PopInstrument(Conv2Str(gr(cToken)), Conv2Str(gr(cName)), oExchange)
            If grid.Cols.IndexOf(cBuySell) <> -1 AndAlso Not IsNothing(gr(cBuySell)) Then PopBuySell(Conv2Str(gr(cBuySell)))
            If grid.Cols.IndexOf(cProdType) <> -1 AndAlso Not IsNothing(gr(cProdType)) Then PopProductType(Conv2Str(gr(cProdType)))

            If m_RepType = eRepType.ORDERCLIENTS Then
                sClientCode = Conv2Str(gr(cClientCode))
                ' Client codes are collected only for the ORDERCLIENTS report, each code once, and
                ' the label shows the running count of distinct codes.
                If Not cmbClientCode.Items.Contains(sClientCode) Then cmbClientCode.Items.Add(sClientCode)
                lblClientCode1.Text = "ClientCode [" & cmbClientCode.Items.Count & "]"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' AddRange appends without clearing, so a second call lists every status twice; cALLOPT is
    ''' placed first.
    ''' </summary>
    Private Sub PopStatus()
        Dim sVals() As String
        Try
            sVals = {cALLOPT, "Pending", "Traded", "Cancelled", "Rejected"}

            cmbStatus.Items.AddRange(sVals)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgpopSegment(ByVal sExch As String)
    Public Sub popSegment(ByVal sExch As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgpopSegment(AddressOf popSegment), New Object() {sExch})
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Private Delegate Sub dgPopBuySell(ByVal sBuySell As String)
    ''' <summary>
    ''' Adds a side value only when the combo lacks an equal item, so repeated rows leave a single
    ''' entry; PopProductType follows the same rule for product types.
    ''' </summary>
    Public Sub PopBuySell(ByVal sBuySell As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopBuySell(AddressOf PopBuySell), New Object() {sBuySell})
            Else
                If cmbBuySell.Items.IndexOf(sBuySell) = -1 Then cmbBuySell.Items.Add(sBuySell)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgPopProductType(ByVal sProdType As String)
    Public Sub PopProductType(ByVal sProdType As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopProductType(AddressOf PopProductType), New Object() {sProdType})
            Else
                If cmbProdType.Items.IndexOf(sProdType) = -1 Then cmbProdType.Items.Add(sProdType)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgPopInstrument(ByVal sToken As String, ByVal sInst As String, ByVal seg As Custom.ExchSegment)
    ''' <summary>
    ''' Blank or all-space names are skipped. Items are value/description pairs holding the trimmed
    ''' token and the name.
    ''' </summary>
    Public Sub PopInstrument(ByVal sToken As String, ByVal sInst As String, ByVal seg As Custom.ExchSegment)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopInstrument(AddressOf PopInstrument), New Object() {sToken, sInst, seg})
            Else
                If sInst.Trim <> String.Empty Then
                    ' Duplicates are found by FindStringExact on the item text,
                    ' case-insensitively, so a second token with a name already listed is not
                    ' added.
                    If cmbInstSymbol.FindStringExact(sInst) = -1 Then cmbInstSymbol.Items.Add(New ClassLibrary.clsValDescPair(sToken.Trim, sInst))
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


#Region "Miscellaneous"

    Private Function CanModifyCancel(ByVal sStatus As String) As Boolean
        Try
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Posts a system message, requests the order and trade books, then either requests CFD
    ''' positions or clears BoDInProcess.
    ''' </summary>
    Sub ReqOrdTrdBook(Optional ByVal bFullDnld As Boolean = False, Optional ByVal sCallingProc As String = "")
        Try
            g_objMDINeutrino.ShowMsg("Requested OrdBk, TrdBk FullDnld in frmReport", eMsgType.SysMsg, True, False, 0, Custom.ExchSegment.None)

            RequestOrdTrdBook(bFullDnld)

            ' Without the right to fetch all clients' data for the books, a CFD position request
            ' follows; with it, BoDInProcess is simply set to False here.
            If (gBrokerRights.GetAllClientsDataForBooks = False) Then
                RequestCFDPosn("")
            Else
                gblVar.BoDInProcess = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Control Button Methods"

#End Region

End Class
