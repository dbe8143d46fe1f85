' A parameter dialog for a tick-based strategy on one instrument, which also carries that
' strategy's orders to and from the order system. On Load, the text boxes are filled from the
' TSToRun structure; OK parses them back and closes with DialogResult.OK. The order helpers turn a
' TinyOrdPkt into a GalneVex OrderRequest, submit it with ReqPlaceOrd, and hand the returned
' request id to the strategy by leg. The public On callbacks move themselves onto the UI thread
' and route each confirmation, rejection, trigger or trade to the matching strategy method.
' Callers must set TStoRun, TickStrat and Token before showing the form, because Load and every
' callback read them.
Imports ClassLibrary

Public Class frmTickStrat
    Private m_ofrmSelScrip As frmSelScrip
    Private m_objFS As New FormSettings.clsFormSettings
    ''' <summary>
    ''' The parameters being edited: Load reads them, and OK and the square-off handler write them,
    ''' so the caller reads TStoRun back after OK.
    ''' </summary>
    Private m_TStoRun As xCharts.mdlCommon.TSToRun
    ''' <summary>
    ''' Instrument token, looked up in the scrip master for the title and the contract box.
    ''' </summary>
    Private m_iToken As UInt32
    ''' <summary>
    ''' Strategy that receives square-off changes, request ids and every order callback; it is used
    ''' without a null check, so it must be set before Load.
    ''' </summary>
    Private m_objTS As clsTickStrat

    Public Property TStoRun() As xCharts.mdlCommon.TSToRun
        Get
            Return m_TStoRun
        End Get
        Set(ByVal value As xCharts.mdlCommon.TSToRun)
            m_TStoRun = value
        End Set
    End Property

    ''' <summary>
    ''' The strategy whose parameters are edited; the square-off choice goes to it at once.
    ''' </summary>
    Public Property TickStrat() As clsTickStrat
        Get
            Return m_objTS
        End Get
        Set(ByVal value As clsTickStrat)
            m_objTS = value
        End Set
    End Property

    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInt32)
            m_iToken = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()

        ' The settings helper gets this form, its name and the user id; nothing else in this class
        ' touches it.
        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID

        ' Colors are compared by ToArgb because Color equality also compares whether a color is
        ' named, so a black that is not named would fail a plain comparison.
        If gBrokerRights.ColorScheme.ToArgb() = Color.Black.ToArgb() Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            With m_TStoRun
                ' If any conversion throws, the fields already assigned keep their new values, the
                ' catch logs the error, and the dialog stays open with no result.
                .Qty = Conv2Int(xtbQty.Text)
                .MaxQty = Conv2Int(xtbMaxQty.Text)
                .MaxLoss = Conv2Sng(xtbMaxLoss.Text)
                .UpTicks4Long = Conv2Int16(xtbUpTicks4Long.Text)
                .UpTicks4SqOff = Conv2Int16(xtbUpTicks4SqOff.Text)
                .DnTicks4Short = Conv2Int16(xtbDnTicks4Short.Text)
                .DnTicks4SqOff = Conv2Int16(xtbDnTicks4SqOff.Text)
                .PartSqOff = optPartSqOff.Checked
            End With

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so one switch raises it twice; each call reads
    ''' optPartSqOff, so both write the same value. Unlike the other fields, this choice reaches the
    ''' strategy at once, not on OK.
    ''' </summary>
    Private Sub optSqOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPartSqOff.CheckedChanged, optFullSqOff.CheckedChanged
        Try
            m_TStoRun.PartSqOff = optPartSqOff.Checked
            m_objTS.PartSqOff = m_TStoRun.PartSqOff
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmTickStrat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The title reads "Parameters for <long symbol> [<token>]".
            Me.Text = "Parameters for " & g_objScripMaster.GetSymbol(m_iToken, "L") & " [" & m_iToken & "]"

            ' "#0" shows whole numbers with at least one digit, while MaxLoss keeps two decimals,
            ' so 1500 becomes "1500.00".
            xtbQty.Text = m_TStoRun.Qty.ToString("#0")
            xtbMaxQty.Text = m_TStoRun.MaxQty.ToString("#0")
            xtbMaxLoss.Text = m_TStoRun.MaxLoss.ToString("#0.00")
            xtbUpTicks4Long.Text = m_TStoRun.UpTicks4Long.ToString("#0")
            xtbUpTicks4SqOff.Text = m_TStoRun.UpTicks4SqOff.ToString("#0")
            xtbDnTicks4Short.Text = m_TStoRun.DnTicks4Short.ToString("#0")
            xtbDnTicks4SqOff.Text = m_TStoRun.DnTicks4SqOff.ToString("#0")
            ' Setting these raises optSqOff_CheckedChanged, which writes the same value back and
            ' pushes it to the strategy, so m_objTS must already be set here.
            optPartSqOff.Checked = m_TStoRun.PartSqOff
            optFullSqOff.Checked = Not m_TStoRun.PartSqOff

            txtCont.Text = g_objScripMaster.GetSymbol(m_iToken, "L")

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The buy and sell helpers are identical; the side is not set here and comes from the packet's
    ''' OrdTyp.
    ''' </summary>
    Private Sub PlaceBuyOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub

            PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Place)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub PlaceSellOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub

            PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Place)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub ModifyOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub

            PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Modify)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' There is no guard here, but PlaceOrder returns early on zero quantity, so a cancel packet
    ''' must carry a nonzero OrdQty to be sent.
    ''' </summary>
    Private Sub CancelOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Cancel)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the full request from the packet and scrip-master lookups, submits it, and records
    ''' the returned id with the strategy; any exception is logged and no id is recorded.
    ''' </summary>
    Private Sub PlaceOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt, ByVal ReqTyp As GalneVex.Custom.eRequestType)
        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub

            Dim ordReq As New GalneVex.Custom.OrderRequest
            ordReq.ReqType = ReqTyp

            Select Case ReqTyp
                ' Modify and cancel identify the existing order by its broker and exchange ids,
                ' and the exchange time fills both the order time and the last-modified time.
                Case GalneVex.Custom.eRequestType.Modify, GalneVex.Custom.eRequestType.Cancel
                    ordReq.OldBrokerOrderID = OrdPkt.BrokerOrdID
                    ordReq.ExchOrderID = OrdPkt.ExchOrdID
                    ordReq._ExchOrderTime = OrdPkt.ExchTime
                    ordReq._LastModifiedTime = OrdPkt.ExchTime
            End Select

            ordReq.Segment = g_objScripMaster.GetSegment(OrdPkt.Token)
            ordReq.OrderType = OrdPkt.OrdTyp
            ordReq.ProdType = GalneVex.Custom.eProdType.Delivery
            ordReq.Token = OrdPkt.Token

            ' In cash segments the whole quantity is disclosed.
            If ordReq.Segment = GalneVex.Custom.ExchSegment.NSECash Or ordReq.Segment = GalneVex.Custom.ExchSegment.BSECash Then
                ordReq.Symbol = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                ordReq.Series = g_objScripMaster.GetSeries(OrdPkt.Token)
                ordReq.DiscQty = OrdPkt.OrdQty

            ElseIf ordReq.Segment = GalneVex.Custom.ExchSegment.NSEFO Then
                Dim sSym As String = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                ' The F&O symbol is the text before the first space of the long name, so "NIFTY
                ' FUT" gives "NIFTY"; a name with no space makes Substring throw, and the order is
                ' only logged.
                ordReq.Symbol = sSym.Substring(0, sSym.IndexOf(" "))
                ordReq.ScripName = sSym
                ordReq.SecID = sSym
                ordReq.InstType = g_objScripMaster.InstType(OrdPkt.Token)
                ordReq.UnderlyingType = g_objScripMaster.GetUnderlyingType(OrdPkt.Token)
                ordReq._ExpiryDate = g_objScripMaster.GetValue(OrdPkt.Token, "Expiry")
                ordReq.StrikePrice = g_objScripMaster.GetValue(OrdPkt.Token, "StrikePrice")
                If ordReq.StrikePrice = 0.0F Then ordReq.StrikePrice = -0.01F
                ordReq.DiscQty = 0
            End If

            ordReq.Qty = OrdPkt.OrdQty
            ' A negative limit is sent as 0, any limit at or below 0 marks the order at market,
            ' and any positive trigger marks it stop-loss; limit -1 with trigger 0 gives
            ' LimitPrice 0, AtMarket True, StopLoss False.
            ordReq.LimitPrice = Math.Max(OrdPkt.LimitPrice, 0.0F)
            ordReq.TriggerPrice = OrdPkt.TrigPrice
            ordReq.AtMarket = OrdPkt.LimitPrice <= 0.0F
            ordReq.StopLoss = OrdPkt.TrigPrice > 0.0F
            ordReq.IOC = OrdPkt.IOC
            ordReq.ProdType = GalneVex.Custom.eProdType.Delivery
            ordReq.AfterHours = False
            ordReq.ClientCode = gblVar.ClientCode
            ordReq.OrderRequesterCode = gblVar.UserID
            ordReq.ProCli = GalneVex.Custom.eProCli.Client
            ordReq.LocalOrderTime = GetDate()
            ordReq.StratID = OrdPkt.StratID
            ' Each request is sent as fresh, with nothing traded and the full quantity pending.
            ordReq.TrdQty = 0
            ordReq.PendQty = OrdPkt.OrdQty
            ordReq.MarketLot = g_objScripMaster.GetMarketLot(OrdPkt.Token)
            ' The segment enum value is used as the index into the per-segment user info.
            ordReq.NNFField = Conv2Lng(gblVar.UserInfo(CInt(ordReq.Segment)).UserInfo)

            ' Storing the request id under the packet's leg lets the strategy match later
            ' confirmations that carry LocalOrderID.
            Dim iReqID As Integer = ReqPlaceOrd(ordReq)
            m_objTS.UpdLocalOrdID(OrdPkt.Leg, iReqID)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnOrdErr(ByVal stOrdConf As GalneVex.Custom.OrderConf)

        Try
            ' On a worker thread the call re-enters itself on the UI thread through Invoke, which
            ' waits for it to finish.
            If Me.InvokeRequired Then
                Dim dg As New dgOnOrdErr(AddressOf OnOrdErr)
                Me.Invoke(dg, New Object() {stOrdConf})

            Else
                ' Of the callbacks here, only this one ignores confirmations for another strategy
                ' id.
                If m_objTS.StratID <> stOrdConf.StratID Then Exit Sub

                If stOrdConf.ReqType = GalneVex.Custom.eRequestType.Place Then
                    m_objTS.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID)

                ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Modify Then
                    m_objTS.OnModifyReject(stOrdConf.OrderType)

                ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                    m_objTS.OnCancelReject(stOrdConf.OrderType, "")
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnChkdByRMS(ByVal stOrdConf As GalneVex.Custom.OrderConf)
        Try
            If Me.InvokeRequired Then
                Dim dg As New dgOnChkdByRMS(AddressOf OnChkdByRMS)
                Me.Invoke(dg, New Object() {stOrdConf})

            Else
                ' Status 0 goes to the success handlers and any other status to the reject
                ' handlers. A successful cancel calls nothing here. Because the exchange has not
                ' answered yet, success passes an empty exchange id and time 0, and a place reject
                ' passes broker id 0.
                If stOrdConf.Status = 0 Then
                    If stOrdConf.ReqType = GalneVex.Custom.eRequestType.Place Then
                        m_objTS.OnPlaceSuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)

                    ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Modify Then
                        m_objTS.OnModifySuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
                    End If

                Else
                    If stOrdConf.ReqType = GalneVex.Custom.eRequestType.Place Then
                        m_objTS.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, 0UL)

                    ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Modify Then
                        m_objTS.OnModifyReject(stOrdConf.OrderType)

                    ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                        m_objTS.OnCancelReject(stOrdConf.OrderType, "")
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnExchConf(ByVal stExchConf As GalneVex.Custom.ExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes)
        Try
            If Me.InvokeRequired Then
                Dim dg As New dgOnExchConf(AddressOf OnExchConf)
                Me.Invoke(dg, New Object() {stExchConf, MsgCd})

            Else
                ' The exchange order time is passed to the strategy as its last activity time.
                Dim lastActivityTime As Int32 = stExchConf._ExchOrderTime
                If stExchConf.ReqType = GalneVex.Custom.eRequestType.Place Then
                    If MsgCd = GalneVex.Custom.MessageCodes.PlaceOrderSuccess Then
                        ' -1 is passed in place of a local id; the broker order id travels with
                        ' it.
                        m_objTS.OnPlaceSuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, lastActivityTime)

                    ElseIf MsgCd = GalneVex.Custom.MessageCodes.PlaceOrderRejected Then
                        m_objTS.OnPlaceRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, lastActivityTime)
                    End If

                ElseIf stExchConf.ReqType = GalneVex.Custom.eRequestType.Modify Then
                    ' Modify results arrive with the same place success and reject codes.
                    If MsgCd = GalneVex.Custom.MessageCodes.PlaceOrderSuccess Then
                        m_objTS.OnModifySuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, lastActivityTime)

                    ElseIf MsgCd = GalneVex.Custom.MessageCodes.PlaceOrderRejected Then
                        m_objTS.OnModifyRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, lastActivityTime)
                    End If

                ElseIf stExchConf.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                    ' Every cancel confirmation is treated as a success, whatever the message
                    ' code.
                    m_objTS.OnCancelSuccess(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, lastActivityTime)
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnSLTrigger(ByVal stConf As GalneVex.Custom.TradeConf)
        Try
            If Me.InvokeRequired Then
                Dim dg As New dgOnSLTrigger(AddressOf OnSLTrigger)
                Me.Invoke(dg, New Object() {stConf})

            Else
                ' Trigger notices pass straight through, with the exchange id as a string.
                m_objTS.OnSLTrigger(stConf.OrderType, stConf.BrokerOrderID, stConf.ExchOrderID.ToString)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnTradeConf(ByVal stTrdConf As GalneVex.Custom.TradeConf)
        Try
            If Me.InvokeRequired Then
                Dim dg As New dgOnTradeConf(AddressOf OnTradeConf)
                Me.Invoke(dg, New Object() {stTrdConf})

            Else
                ' Fills pass their traded quantity and price to the strategy.
                m_objTS.OnTrade(stTrdConf.OrderType, stTrdConf.ExchOrderID.ToString, stTrdConf.TrdQty, stTrdConf.TrdPrice)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' These delegate signatures match the callbacks so Invoke can re-call them with the same
    ''' arguments.
    ''' </summary>
    Private Delegate Sub dgOnOrdErr(ByVal stOrdConf As GalneVex.Custom.OrderConf)
    Private Delegate Sub dgOnChkdByRMS(ByVal stOrdConf As GalneVex.Custom.OrderConf)
    Private Delegate Sub dgOnExchConf(ByVal stExchConf As GalneVex.Custom.ExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes)
    Private Delegate Sub dgOnSLTrigger(ByVal stConf As GalneVex.Custom.TradeConf)
    Private Delegate Sub dgOnTradeConf(ByVal stTrdConf As GalneVex.Custom.TradeConf)


End Class
