' Turns order, trade, spread and exchange events into one-line, human-readable status messages by
' filling fixed text templates whose <<...>> placeholders are replaced with String.Replace. Each
' CreateMsgStr overload takes one kind of event structure, picks a template, and fills it from the
' structure, from the global scrip master (symbol, commodity group, market lot) and, for many
' overloads, from a matching row of the shared DataTable dt. Rows are found through GetOrderData
' or GetTradeData, so dt must be set before any overload that reads rows is called. Small private
' helpers format the shared pieces: requester and client text, request type, buy or sell, quantity
' in lots or shares, rates, stop-loss text and the action phrase. Every method catches its own
' exceptions, logs them through ErrorLog and returns whatever text it had, which is often an empty
' string.
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
''' <summary>
''' Every CreateMsgStr overload is Overridable, so a derived class can replace the format of one
''' kind of message while still using the private templates and helpers declared here.
''' </summary>
Public Class clsMsgs
    ''' <summary>
    ''' Backing store for dt. It holds order rows, or trade rows for the trade-request overloads,
    ''' and it is only read here, through DataTable.Select filters.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Each template is filled in place by Replace calls. A placeholder with no matching Replace
    ''' stays in the output text. Replacing "&lt;&lt;SL&gt;&gt; " removes the following space as
    ''' well, and getOrdReqCode removes " &lt;&lt;clcd&gt;&gt;" with its leading space, so the
    ''' sentence keeps single spacing when those parts are empty.
    ''' </summary>
    Private Const cORDERREQ As String = _
    "<<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is <<Action>>. " & _
    "Order Placed by : <<ordreqstr>>"
    ''' <summary>
    ''' Same text as the request template. CreateMsgStr overloads that take an OrderConf use this
    ''' one, so either template can be changed without touching the other.
    ''' </summary>
    Private Const cORDERCONF As String = _
    "<<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is <<Action>>. " & _
    "Order Placed by : <<ordreqstr>>"
    ''' <summary>
    ''' Adds the &lt;&lt;EOI&gt;&gt; sentence. Commodity segments fill it with IMOrderID and all
    ''' other segments with ExchOrderID.
    ''' </summary>
    Private Const cEXCHCONF As String = _
    "<<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is <<Action>>. " & _
    "ExchOrderID is <<EOI>>. " & _
    "Order Placed by : <<ordreqstr>>"
    ''' <summary>
    ''' Used instead of cEXCHCONF when ExchConf.PreMarket is set. It has no &lt;&lt;EOI&gt;&gt;
    ''' placeholder, so no order id sentence appears for pre-market confirmations.
    ''' </summary>
    Private Const cPREMKTCONF As String = _
    "<<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is <<Action>>. " & _
    "Order Placed by : <<ordreqstr>>"
    ''' <summary>
    ''' Trade template: the action is fixed to "Traded at &lt;&lt;TrdRate&gt;&gt;", and both an
    ''' order id and a trade id are filled. The caller then appends a pending-quantity or
    ''' fully-traded sentence.
    ''' </summary>
    Private Const cTRDCONF As String = _
    "<<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is Traded at <<TrdRate>>. " & _
    "ExchOrderID is <<EOI>>. ExchTradeID is <<ETI>>. " & _
    "Order Placed by : <<ordreqstr>>"
    ''' <summary>
    ''' Used for MessageCodes.eSLTriggerd. The quantity shown is the pending quantity and no trade
    ''' price is filled.
    ''' </summary>
    Private Const cSLTRIGD As String = _
    "STOPLOSS TRIGGERED: StopLoss <<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is Triggered. " & _
    "Order Placed by : <<ordreqstr>>"
    ''' <summary>
    ''' Carries only a rate, an order id and the placer. The ExchOrderID is filled straight from the
    ''' MkttoLimit structure.
    ''' </summary>
    Private Const cMKTTOLIMITCONF As String = _
    "Order converted from Market to Limit at <<Rate>><<PriceUnit>>. " & _
    "ExchOrderID is <<EOI>>. " & _
    "Order Placed by : <<ordreqstr>>"
    ''' <summary>
    ''' Message-detail template for orders. It has no "Order Placed by" sentence, so only the
    ''' &lt;&lt;clcd&gt;&gt; part of getOrdReqCode changes it.
    ''' </summary>
    Private Const cMSGDETAILS_ORD As String = _
    "<<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is <<Action>>. " & _
    "ExchOrderID is <<EOI>>"
    ''' <summary>
    ''' Message-detail template for trades. The quantity placeholder receives the whole "traded of
    ''' total. Pending Qty now is n" phrase built by the caller.
    ''' </summary>
    Private Const cMSGDETAILS_TRD As String = _
    "<<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>>  in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is Traded"
    ''' <summary>
    ''' Market-wide-limit alert. It uses its own lower-case placeholders and is the only template
    ''' not passed through getOrdReqCode.
    ''' </summary>
    Private Const cEXCHMSG As String = _
    "<<exch>><<exchtype>><<time>>:MARKET WIDE LIMIT FOR <<scripname>> IS <<mwl>>. " & _
    "OPEN POSITIONS IN <<scripname>> HAVE REACHED <<opperc>>% PERCENT OF THE MARKET WIDE LIMIT."
    ''' <summary>
    ''' Product-type change text. It uses &lt;&lt;BOI&gt;&gt; instead of appending the BrokerOrderID
    ''' suffix that the other overloads add, and it has no &lt;&lt;SL&gt;&gt; or
    ''' &lt;&lt;PriceUnit&gt;&gt; after the rate.
    ''' </summary>
    Private Const cPRODTYP As String = _
    "PRODUCT TYPE CHANGE CONFIRMATION: Product Type changed from <<OldProdTyp>> to <<NewProdTyp>> for <<BS>> Order <<clcd>>, <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> " & _
    "at <<Rate>>. BrokerOrderID is <<BOI>>. Changed by : <<ordreqstr>>"
    ''' <summary>
    ''' Trade-request templates have no &lt;&lt;SL&gt;&gt;. &lt;&lt;TRDID&gt;&gt; is filled from the
    ''' request structure or from the trade row, depending on the overload.
    ''' </summary>
    Private Const cTRADEREQ As String = _
    "<<PMC>> Trade request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> is <<Action>>. TradeID <<TRDID>>. Request Placed by : <<ordreqstr>>"
    Private Const cTRADECONF As String = _
    "<<PMC>> Trade request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> is <<Action>>. TradeID <<TRDID>>. Request Placed by : <<ordreqstr>>"
    Private Const cTRDEXCHCONF As String = _
    "<<PMC>> Trade request <<clcd>> to <<BS>> <<Qty>> of <<MktTyp>><<Scrip>> in <<Seg>> at <<Rate>><<PriceUnit>> is <<Action>>. TradeID is <<TRDID>>. Request Placed by : <<ordreqstr>>"
    ''' <summary>
    ''' Spread confirmation: the buy or sell word and the symbol are given for each leg, and a
    ''' single quantity follows both legs. The spread request and exchange templates below repeat
    ''' the quantity for each leg.
    ''' </summary>
    Private Const cSPDORDERCONF As String = _
    "<<PMC>> Spread order request <<clcd>> to <<Leg1BS>> <<MktTyp>><<Leg1Scrip>>, <<Leg2BS>> <<MktTyp>><<Leg2Scrip>> <<Qty>> in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is <<Action>>. " & _
    "Order Placed by : <<ordreqstr>>"
    Private Const cSPDEXCHCONF As String = _
    "<<PMC>> Spread order request <<clcd>> to <<Leg1BS>> <<Qty>> of <<MktTyp>><<Leg1Scrip>> and <<Leg2BS>> <<Qty>> of <<MktTyp>><<Leg2Scrip>> " & _
    "in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is <<Action>>. " & _
    "ExchOrderID is <<EOI>>. Order Placed by : <<ordreqstr>>"
    Private Const cSPDORDERREQ As String = _
    "<<PMC>> Spread order request <<clcd>> to <<Leg1BS>> <<Qty>> of <<MktTyp>><<Leg1Scrip>> and <<Leg2BS>> <<Qty>> of <<MktTyp>><<Leg2Scrip>> " & _
    "in <<Seg>> at <<Rate>><<PriceUnit>> <<SL>> is <<Action>>. " & _
    "Order Placed by : <<ordreqstr>>"

    ''' <summary>
    ''' Table that GetOrderData and GetTradeData filter. The caller supplies it, and it must hold
    ''' the columns those filters and the row readers name (BS, OrderQty, TradedQty, scripcode,
    ''' Exch, ExchType and so on).
    ''' </summary>
    Public Property dt() As DataTable
        Get
            Return m_dt
        End Get
        Set(ByVal value As DataTable)
            m_dt = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the text for a new order request straight from the request structure, with no table
    ''' lookup. &lt;&lt;Action&gt;&gt; is the request's Status string as given. Example: Buy, 2
    ''' lots, limit 101.5 on NSECash with lot preference off and lot 10 gives "... to BUY 20 shares
    ''' of ... at Rs. 101.50 is ...".
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stOER As OrderRequest) As String
        Dim sMsgStr As String = String.Empty
        Try
            Dim sTemp As String = cORDERREQ
            ' Requester and client are resolved first, so later replacements work on text that no
            ' longer holds <<clcd>> or <<ordreqstr>>.
            sTemp = getOrdReqCode(sTemp, stOER.OrderRequesterCode, stOER.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stOER.ReqType, stOER.TimeInForce))
            ' The order type's enum name is upper-cased directly, so the word shown is whatever
            ' the enum member is called rather than going through GetBuySell.
            sTemp = sTemp.Replace("<<BS>>", stOER.OrderType.ToString.ToUpper)
            Dim sQuoteUnit, sPrice_Quotation As String
            Dim sInstName, sCmdtyGrp As String
            ' These scrip-master reads fill locals that no placeholder uses. Only CmdtyGrp, read
            ' further down, reaches the message.
            sQuoteUnit = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stOER.Token, "Quotation_Unit"))
            sPrice_Quotation = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stOER.Token, "Price_Quotation"))
            sInstName = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stOER.Token, "inst_name"))

            sTemp = sTemp.Replace("<<Qty>>", GetQty(stOER.Qty, stOER.Segment, stOER.MarketLot))
            ' AtMarket is turned into the "Y"/"N" flag that GetRate and GetSL expect from table
            ' rows, so the same helpers serve both structures and rows.
            sTemp = sTemp.Replace("<<Rate>>", GetRate(IIf(stOER.AtMarket, "Y", "N").ToString, stOER.LimitPrice, stOER.Segment))
            sTemp = sTemp.Replace("<<SL>> ", GetSL(IIf(stOER.StopLoss, "Y", "N").ToString, stOER.TriggerPrice, stOER.Segment))
            sCmdtyGrp = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stOER.Token, "CmdtyGrp"))
            ' The commodity group is written directly before the symbol with no separator, so an
            ' empty group leaves only the symbol.
            sTemp = sTemp.Replace("<<MktTyp>>", sCmdtyGrp)

            sTemp = sTemp.Replace("<<Scrip>>", stOER.Symbol)
            sTemp = sTemp.Replace("<<Seg>>", stOER.Segment.ToString)

            sTemp = sTemp.Replace("<<Action>>", stOER.Status)
            sTemp = sTemp.Replace("<<PriceUnit>>", "")
            sMsgStr = sTemp
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

        Return sMsgStr
    End Function
    'To be used for AxCancelled, EXP*Cancelled, AxPreMrkt
    Public Overridable Function CreateMsgStr(ByVal stRecd As OrderRequest, ByVal dr As DataRow) As String
        'Function used to construct msg for cancelled or preMk, so dr must be needed...so no check for dr passed or not
        Dim sMsgStr As String = String.Empty
        Try
            Dim MsgCd As MessageCodes
            Dim sTemp As String = cORDERREQ
            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, stRecd.TimeInForce))

            ' For exercise-type requests (ExPL) the buy or sell word becomes the exercise choice
            ' from the row, and the rate and stop-loss parts are removed entirely, including the
            ' "at" before the rate.
            If stRecd.ExPL Then
                sTemp = sTemp.Replace("<<BS>>", GetExOrNot(dr("Exercise").ToString()))
                sTemp = sTemp.Replace("<<Qty>>", GetQty(stRecd.Qty, stRecd.Segment, stRecd.MarketLot))
                sTemp = sTemp.Replace("at <<Rate>>", "")
                sTemp = sTemp.Replace("<<SL>> ", "")
            Else
                sTemp = sTemp.Replace("<<BS>>", GetBuySell(dr("BS").ToString))
                ' A zero market lot is filled from the scrip master using the row's scripcode.
                ' This changes the passed-in structure.
                If stRecd.MarketLot = 0 Then stRecd.MarketLot = mdlCommon1.g_objScripMaster.GetMarketLot(Conv2UInt(dr("scripcode")))
                ' Shows the untraded remainder. Example: OrderQty 100, TradedQty 30 gives 70
                ' before lot and share conversion.
                sTemp = sTemp.Replace("<<Qty>>", GetQty(Conv2Int(dr("OrderQty")) - Conv2Int(dr("TradedQty")), stRecd.Segment, stRecd.MarketLot))
                sTemp = sTemp.Replace("<<Rate>>", GetRate(dr("atMkt").ToString, Conv2Sng(dr("Rate")), stRecd.Segment))
                sTemp = sTemp.Replace("<<SL>> ", GetSL(dr("withSL").ToString, Conv2Sng(dr("TriggerRate")), stRecd.Segment))
            End If

            sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(g_objScripMaster.GetValue(Conv2UInt(dr("scripcode")), "CmdtyGrp")))
            sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(Conv2UInt(dr("scripcode")), "L"))

            sTemp = sTemp.Replace("<<Seg>>", GetSegment(dr("Exch").ToString, dr("ExchType").ToString).ToString)
            ' Status "Placed" maps to eExPlace, which GetAction renders as "Sent to Exchange". Any
            ' other status maps to eAxePlaced, which with status 0 renders as "cleared by RMS and
            ' Sent to ExchConn". stRecd.Msg is therefore never used on this path.
            If stRecd.Status = "Placed" Then
                MsgCd = MessageCodes.eExPlace
            Else
                MsgCd = MessageCodes.eAxePlaced
            End If
            sTemp = sTemp.Replace("<<Action>>", GetAction(MsgCd, 0, stRecd.Msg, , ))
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            ' The BrokerOrderID sentence is appended after the template, so it follows the "Order
            ' Placed by" sentence. A zero id adds nothing.
            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function

    ''' <summary>
    ''' Confirmation text for an OrderConf. If no row is passed, it looks one up by LocalOrderID,
    ''' then BrokerOrderID (no exchange id is given, hence "0"). The row supplies side, rate and
    ''' stop-loss, while the quantity is the structure's Qty minus TrdQty.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByVal TIF As eTimeInForce, ByVal dr As DataRow) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Dim dr1() As DataRow
        Try
            sTemp = cORDERCONF
            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, TIF))
            ' A caller that already holds the row can pass it to skip the DataTable.Select lookup.
            If dr Is Nothing Then
                dr1 = GetOrderData(stRecd.LocalOrderID, stRecd.BrokerOrderID, "0", stRecd.Status)
                If dr1.Length > 0 Then dr = dr1(0)
            End If
            If Not dr Is Nothing Then
                ' Exercise confirmations show the exercise choice and drop the rate and stop-loss,
                ' the same as the request overload.
                If stRecd.ExPL Then
                    sTemp = sTemp.Replace("<<BS>>", GetExOrNot(dr("Exercise").ToString))
                    sTemp = sTemp.Replace("<<Qty>>", GetQty(stRecd.Qty, stRecd.Segment, stRecd.MarketLot))
                    sTemp = sTemp.Replace("at <<Rate>>", "")
                    sTemp = sTemp.Replace("<<SL>> ", "")
                Else
                    sTemp = sTemp.Replace("<<BS>>", GetBuySell(dr("BS").ToString))
                    If stRecd.MarketLot = 0 Then stRecd.MarketLot = mdlCommon1.g_objScripMaster.GetMarketLot(Conv2UInt(dr("scripcode")))
                    sTemp = sTemp.Replace("<<Qty>>", GetQty(stRecd.Qty - stRecd.TrdQty, stRecd.Segment, stRecd.MarketLot))
                    Dim sngRate As Single
                    sngRate = Conv2Sng(dr("Rate"))
                    ' For a Modify or Cancel confirmation with a negative status, the price
                    ' carried in the confirmation is shown in place of the stored row rate.
                    If ((stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel) AndAlso stRecd.Status < 0) Then
                        sngRate = stRecd.Price
                    End If
                    sTemp = sTemp.Replace("<<Rate>>", GetRate(dr("atMkt").ToString, sngRate, stRecd.Segment))
                    sTemp = sTemp.Replace("<<SL>> ", GetSL(dr("withSL").ToString, Conv2Sng(dr("TriggerRate")), stRecd.Segment))
                End If

                sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(g_objScripMaster.GetValue(Conv2UInt(dr("scripcode")), "CmdtyGrp")))
                sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(Conv2UInt(dr("scripcode")), "L"))

                sTemp = sTemp.Replace("<<Seg>>", GetSegment(dr("Exch").ToString, dr("ExchType").ToString).ToString)
            Else
                ' When no row is found, the miss is written to logs\ConfMsgsErr.txt under the
                ' application folder and the template is cleared. The later Replace calls then
                ' have nothing to work on, so the message is empty apart from any BrokerOrderID
                ' suffix.
                Dim objFileIO As New clsFileIO
                objFileIO.WriteToFile(Application.StartupPath & "\logs\ConfMsgsErr.txt", _
                               "Record not found for order with LOI:" & stRecd.LocalOrderID & _
                               ", BOI:" & stRecd.BrokerOrderID & _
                               ", status=" & stRecd.Status, False)
                objFileIO = Nothing
                sTemp = ""
            End If
            ' The status is passed as a number here, so GetAction can pick between the RMS-cleared
            ' phrase (status 0) and the structure's Msg text for the RMS group of codes.
            sTemp = sTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg))
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function
    ''' <summary>
    ''' Exchange-confirmation text. The template depends on PreMarket, the row is looked up when not
    ''' supplied, and the quantity rule depends on the message code and request type. bIOC and
    ''' PreMarket only change the wording of confirmed-type actions inside GetAction.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As ExchConf, ByVal MsgCd As MessageCodes, ByVal TIF As eTimeInForce, ByVal dr As DataRow, Optional ByVal bIOC As Boolean = False) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Dim dr1() As DataRow
        Dim iQty As Integer
        Dim i As Integer
        Dim sQty As String
        Dim oWriteLog As clsWriteLog
        Try
            sTemp = cEXCHCONF
            If stRecd.PreMarket Then sTemp = cPREMKTCONF
            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            ' These four error codes mark orders the exchange killed. The request-type prefix is
            ' replaced by a plain "Order", and the action below becomes "Killed by Exchange as"
            ' plus Msg instead of going through GetAction.
            If stRecd.ErrCode = 17080 OrElse stRecd.ErrCode = 17070 _
            OrElse stRecd.ErrCode = 17071 OrElse stRecd.ErrCode = 8029 Then
                sTemp = sTemp.Replace("<<PMC>> order request", "Order")
            Else
                sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, TIF, stRecd.ValidityDate))
            End If

            If dr Is Nothing Then
                ' Commodity segments (NCDEX, MCX, NCME) identify orders by IMOrderID, and the
                ' others by the numeric ExchOrderID as text. The same split decides which id is
                ' shown for <<EOI>>.
                If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.NCME Then
                    dr1 = GetOrderData(0, stRecd.BrokerOrderID, stRecd.IMOrderID, stRecd.Status)
                Else
                    dr1 = GetOrderData(0, stRecd.BrokerOrderID, stRecd.ExchOrderID.ToString, stRecd.Status)
                End If
                If dr1.Length > 0 Then dr = dr1(0)
            End If
            If Not dr Is Nothing Then
                If stRecd.ExPL Then
                    sTemp = sTemp.Replace("<<BS>>", GetExOrNot(dr("Exercise").ToString))
                    sTemp = sTemp.Replace("<<Qty>>", GetQty(stRecd.Qty, stRecd.Segment, stRecd.MarketLot))
                    sTemp = sTemp.Replace("at <<Rate>>", "")
                    sTemp = sTemp.Replace("<<SL>> ", "")
                Else
                    sTemp = sTemp.Replace("<<BS>>", GetBuySell(dr("BS").ToString))
                    ' The lot is read by the confirmation's Token, not by the row's scripcode as
                    ' in the OrderConf overload.
                    If stRecd.MarketLot = 0 Then stRecd.MarketLot = mdlCommon1.g_objScripMaster.GetMarketLot(stRecd.Token)
                    iQty = Conv2Int(dr("OrderQty")) - Conv2Int(dr("TradedQty"))
                    ' Writes the quantity inputs through the global g_oTest writer on each
                    ' non-exercise confirmation that has a row.
                    oWriteLog = g_oTest
                    oWriteLog.Add("iQty=" & iQty & "," & Conv2Str(dr("OrderQty")) & "," & Conv2Str(dr("TradedQty")) & "," & Conv2Str(dr("PendQty")))
                    ' Kill-cancellation shows what was cancelled out of the full order. Example:
                    ' OrderQty 100, TradedQty 20, PendQty 30 gives iQty 80, then 80 - 30 = 50,
                    ' shown as "50 of 100" after lot and share conversion.
                    If MsgCd = MessageCodes.eKillOrderCancelled Then 'need to diaply get based on the value in dr
                        i = iQty - Conv2Int(dr("PendQty"))
                        sQty = GetQty(i, stRecd.Segment, stRecd.MarketLot)
                        sTemp = sTemp.Replace("<<Qty>>", sQty & " of " & GetQty(Conv2Int(dr("OrderQty")), stRecd.Segment, stRecd.MarketLot)) 'always show tot Ordqty
                    ElseIf stRecd.ReqType <> eRequestType.Cancel Then
                        ' For non-cancel requests, a fully traded row (remainder 0) falls back to
                        ' the confirmation's own Qty, so the message does not say 0.
                        If iQty = 0 Then iQty = stRecd.Qty
                        sTemp = sTemp.Replace("<<Qty>>", GetQty(iQty, stRecd.Segment, stRecd.MarketLot))
                    Else 'Cancelled
                        ' Cancellations keep the row remainder even when it is zero.
                        sTemp = sTemp.Replace("<<Qty>>", GetQty(iQty, stRecd.Segment, stRecd.MarketLot))
                    End If

                    ' Price and trigger come from the confirmation, and only the at-market and
                    ' with-SL flags come from the row.
                    sTemp = sTemp.Replace("<<Rate>>", GetRate(dr("atMkt").ToString, stRecd.Price, stRecd.Segment))
                    sTemp = sTemp.Replace("<<SL>> ", GetSL(dr("withSL").ToString, stRecd.TriggerPrice, stRecd.Segment))
                End If

                ' Commodity group, symbol and segment come from the confirmation's Token and
                ' Segment rather than from the row. When no row is found, every placeholder down
                ' to the order id is left unfilled.
                sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stRecd.Token, "CmdtyGrp")))
                sTemp = sTemp.Replace("<<Scrip>>", mdlCommon1.g_objScripMaster.GetSymbol(stRecd.Token, "L"))

                sTemp = sTemp.Replace("<<Seg>>", stRecd.Segment.ToString)
                If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.NCME Then
                    sTemp = sTemp.Replace("<<EOI>>", stRecd.IMOrderID.ToString)
                Else
                    sTemp = sTemp.Replace("<<EOI>>", stRecd.ExchOrderID.ToString)
                End If
            End If
            If stRecd.ErrCode = 17080 OrElse stRecd.ErrCode = 17070 _
            OrElse stRecd.ErrCode = 17071 OrElse stRecd.ErrCode = 8029 Then
                sTemp = sTemp.Replace("<<Action>>", "Killed by Exchange as " & stRecd.Msg)
            Else
                sTemp = sTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg, bIOC, stRecd.PreMarket))
            End If
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function
    ''' <summary>
    ''' Trade or stop-loss-trigger text built with an order row. Any other message code returns an
    ''' empty string at once. If no row is passed and none is found, the work passes to the
    ''' two-argument TradeConf overload, which builds the text from the structure alone.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As TradeConf, ByVal MsgCd As MessageCodes, ByVal dr As DataRow) As String
        Dim sMsgStr As String = String.Empty
        Dim iTrdQty As Integer
        Dim sTemp As String
        Dim dr1() As DataRow
        Dim iMktLot As Integer
        Dim sBS, sPendQty, sQtySum As String
        Try
            If MsgCd = MessageCodes.eTrdConf Then
                sTemp = cTRDCONF
                ' iTrdQty is the quantity this message adds to the pending figure. A stop-loss
                ' trigger has traded nothing, so it is zero there.
                iTrdQty = stRecd.TrdQty
            Else
                If MsgCd = MessageCodes.eSLTriggerd Then
                    sTemp = cSLTRIGD
                    iTrdQty = 0
                Else
                    Return String.Empty
                End If
            End If

            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            ' Only the request type is passed, so no time-in-force or validity text is added to
            ' trade messages.
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType))

            If dr Is Nothing Then
                If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.NCME Then
                    ' A status of 0 makes GetOrderData prefer BrokerOrderID, and the exchange-side
                    ' id is the fallback.
                    dr1 = GetOrderData(0, stRecd.BrokerOrderID, stRecd.IMOrderID, 0)
                Else
                    dr1 = GetOrderData(0, stRecd.BrokerOrderID, stRecd.ExchOrderID.ToString, 0)
                End If
                If dr1.Length > 0 Then dr = dr1(0)
            End If
            If Not dr Is Nothing Then
                If stRecd.OrderQty = 0 Then stRecd.OrderQty = Conv2Int(dr("OrderQty"))
                ' PendQty is taken from the row only when it is zero and the order is not already
                ' accounted for. Example: OrderQty 100, TrdQty 100 gives 100 - 100 = 0, so zero is
                ' kept and the message says FULLY TRADED. With OrderQty 100, TrdQty 40 and PendQty
                ' 0, the row's PendQty is used.
                If stRecd.PendQty = 0 AndAlso stRecd.PendQty <> stRecd.OrderQty - iTrdQty Then stRecd.PendQty = Conv2Int(dr("PendQty"))

                ' Only the first letter of the OrderType enum name is passed, so GetBuySell gives
                ' BUY or SELL for names starting with B or S and HOLDING for any other.
                sBS = stRecd.OrderType.ToString.Substring(0, 1)
                sTemp = sTemp.Replace("<<BS>>", GetBuySell(sBS))

                iMktLot = mdlCommon1.g_objScripMaster.GetMarketLot(stRecd.Token)

                ' Pending plus this trade gives the quantity open before the fill. Example:
                ' PendQty 60, TrdQty 40 shows "40 of 100".
                sPendQty = GetQty(stRecd.PendQty + iTrdQty, stRecd.Segment, iMktLot)
                If MsgCd = MessageCodes.eTrdConf Then
                    sQtySum = GetQty(stRecd.TrdQty, stRecd.Segment, iMktLot)
                    sTemp = sTemp.Replace("<<Qty>>", sQtySum & " of " & sPendQty)
                Else
                    sTemp = sTemp.Replace("<<Qty>>", sPendQty)
                End If

                sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(g_objScripMaster.GetValue(stRecd.Token, "CmdtyGrp")))
                sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(stRecd.Token, "L"))
                sTemp = sTemp.Replace("<<Seg>>", stRecd.Segment.ToString)

                ' <<Rate>> shows the trade price but keeps the row's at-market flag, so an
                ' at-market order reads "Market (Rs. ...)". <<TrdRate>> below gets an empty flag
                ' and is always the plain "Rs." form.
                sTemp = sTemp.Replace("<<Rate>>", GetRate(dr("atMkt").ToString, Conv2Sng(stRecd.TrdPrice), stRecd.Segment))
                sTemp = sTemp.Replace("<<SL>> ", GetSL(dr("withSL").ToString, Conv2Sng(dr("TriggerRate")), stRecd.Segment))

                sTemp = sTemp.Replace("<<TrdRate>>", GetRate("", stRecd.TrdPrice, stRecd.Segment))

                If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.NCME Then
                    sTemp = sTemp.Replace("<<EOI>>", stRecd.IMOrderID.ToString).Replace("<<ETI>>", stRecd.IMTradeID.ToString)
                Else
                    sTemp = sTemp.Replace("<<EOI>>", stRecd.ExchOrderID.ToString).Replace("<<ETI>>", stRecd.ExchTradeID.ToString)
                End If
                ' The pending or fully-traded sentence is added only for trade confirmations, not
                ' for stop-loss triggers.
                If MsgCd = MessageCodes.eTrdConf Then
                    If stRecd.PendQty > 0 Then
                        sTemp &= ". Pending Qty now is " & GetQty(stRecd.PendQty, stRecd.Segment, iMktLot)
                    Else
                        sTemp &= ". Order is now FULLY TRADED"
                    End If
                End If
            Else
                Return CreateMsgStr(stRecd, MsgCd)
            End If
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function
    ''' <summary>
    ''' Market-to-limit text. The client code is passed as both requester and client, so "Order
    ''' Placed by" names the client. The rate and order id are filled only when an order row exists
    ''' or can be found by BrokerOrderID or ExchOrderID.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As MkttoLimit, ByVal MsgCd As MessageCodes, ByVal dr As DataRow) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Dim dr1() As DataRow
        Try
            sTemp = cMKTTOLIMITCONF
            sTemp = getOrdReqCode(sTemp, stRecd.ClientCode, stRecd.ClientCode)
            If dr Is Nothing Then
                ' Status -1 is not 0 or 1, so a nonzero LocalOrderID would be preferred, but
                ' LocalOrderID is given as 0 here, so the lookup goes by BrokerOrderID first.
                dr1 = GetOrderData(0, stRecd.BrokerOrderID, stRecd.ExchOrderID.ToString, -1)
                If dr1.Length > 0 Then dr = dr1(0)
            End If
            If Not dr Is Nothing Then
                ' The price is formatted with the segment format but without the "Rs. " prefix
                ' that GetRate adds in the row-less overload.
                sTemp = sTemp.Replace("<<Rate>>", stRecd.TrdPrice.ToString(GetFormat(stRecd.Segment)))
                sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(g_objScripMaster.GetValue(stRecd.Token, "CmdtyGrp")))
                sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(stRecd.Token, "L"))
                sTemp = sTemp.Replace("<<EOI>>", stRecd.ExchOrderID.ToString)
            End If
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function
    ''' <summary>
    ''' Message-detail text for an order (eMsgDetailOrd) or, for any other code, for a trade. Both
    ''' require a client code, a nonzero Token and an order type other than eNA, and return an empty
    ''' string otherwise.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As MsgDetail, ByVal MsgCd As MessageCodes) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp, sScrip As String
        Try
            If MsgCd = MessageCodes.eMsgDetailOrd Then
                If (stRecd.ClientCode <> "" AndAlso stRecd.Token <> 0 AndAlso stRecd.OrderType <> eOrderType.eNA) Then
                    sTemp = cMSGDETAILS_ORD
                    sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
                    sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType))
                    sTemp = sTemp.Replace("<<BS>>", GetBuySell(stRecd.OrderType.ToString.Substring(0, 1)))

                    ' Quantities are printed raw, with no lot or share conversion through GetQty,
                    ' unlike the other overloads.
                    sTemp = sTemp.Replace("<<Qty>>", stRecd.Qty.ToString)
                    sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(g_objScripMaster.GetValue(stRecd.Token, "CmdtyGrp")))
                    sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(stRecd.Token, "L"))
                    sTemp = sTemp.Replace("<<Seg>>", stRecd.Segment.ToString)
                    sTemp = sTemp.Replace("<<Rate>>", GetRate(IIf(stRecd.AtMarket, "Y", "N").ToString, stRecd.LimitPrice, stRecd.Segment))
                    sTemp = sTemp.Replace("<<SL>> ", GetSL(CStr(IIf(stRecd.StopLoss, "Y", "N")), stRecd.TriggerPrice, stRecd.Segment))
                    sTemp = sTemp.Replace("<<EOI>>", stRecd.ExchOrderID.ToString)
                    sTemp = sTemp.Replace("<<Action>>", stRecd.Status)
                    sTemp = sTemp.Replace("<<PriceUnit>>", "")
                    sMsgStr = sTemp
                End If
            Else
                If (stRecd.ClientCode <> "" AndAlso stRecd.Token <> 0 AndAlso stRecd.OrderType <> eOrderType.eNA) Then
                    sTemp = cMSGDETAILS_TRD
                    sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
                    sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType))
                    sTemp = sTemp.Replace("<<BS>>", GetBuySell(stRecd.OrderType.ToString.Substring(0, 1)))
                    ' The whole "traded of total, pending" phrase goes into the quantity slot.
                    ' Example: TrdQty 40, Qty 100, PendQty 60 gives "40 of 100. Pending Qty now is
                    ' 60".
                    sTemp = sTemp.Replace("<<Qty>>", stRecd.TrdQty & " of " & stRecd.Qty & ". Pending Qty now is " & stRecd.PendQty)
                    sScrip = g_objScripMaster.GetSymbol(stRecd.Token, "L")
                    sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(g_objScripMaster.GetValue(stRecd.Token, "CmdtyGrp")))
                    sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(stRecd.Token, "L"))
                    sTemp = sTemp.Replace("<<Seg>>", stRecd.Segment.ToString)
                    sTemp = sTemp.Replace("<<Rate>>", GetRate(IIf(stRecd.AtMarket, "Y", "N").ToString, stRecd.LimitPrice, stRecd.Segment))
                    sTemp = sTemp.Replace("<<SL>> ", GetSL(CStr(IIf(stRecd.StopLoss, "Y", "N")), stRecd.TriggerPrice, stRecd.Segment))
                    sTemp = sTemp.Replace("<<PriceUnit>>", "")
                    sMsgStr = sTemp
                End If
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function
    ''' <summary>
    ''' Spread request text built only from the request and its two legs. Each leg gives its own buy
    ''' or sell word and symbol, while the quantity, rate, stop-loss and commodity group are shared.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stOER As SPDOrderRequest) As String
        Dim sMsgStr As String = String.Empty
        Try
            Dim sTemp As String = cSPDORDERREQ
            sTemp = getOrdReqCode(sTemp, stOER.OrderRequesterCode, stOER.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stOER.ReqType, stOER.TimeInForce))
            sTemp = sTemp.Replace("<<Leg1BS>>", stOER.Leg1Inst.OrderType.ToString.ToUpper)
            sTemp = sTemp.Replace("<<Leg2BS>>", stOER.Leg2Inst.OrderType.ToString.ToUpper)
            Dim sQuoteUnit, sPrice_Quotation As String
            Dim sInstName, sCmdtyGrp As String
            sQuoteUnit = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stOER.Leg1Inst.Token, "Quotation_Unit"))
            sPrice_Quotation = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stOER.Leg1Inst.Token, "Price_Quotation"))
            sInstName = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stOER.Leg1Inst.Token, "inst_name"))
            sTemp = sTemp.Replace("<<Qty>>", GetQty(stOER.Qty, stOER.Segment, stOER.MarketLot))
            sTemp = sTemp.Replace("<<Rate>>", GetRate(IIf(stOER.AtMarket, "Y", "N").ToString, stOER.LimitPrice, stOER.Segment))
            sTemp = sTemp.Replace("<<SL>> ", GetSL(IIf(stOER.StopLoss, "Y", "N").ToString, stOER.TriggerPrice, stOER.Segment))
            sCmdtyGrp = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stOER.Leg1Inst.Token, "CmdtyGrp"))
            ' Replace changes every occurrence, so leg 1's commodity group is written before both
            ' leg symbols.
            sTemp = sTemp.Replace("<<MktTyp>>", sCmdtyGrp)

            sTemp = sTemp.Replace("<<Leg1Scrip>>", g_objScripMaster.GetSymbol(stOER.Leg1Inst.Token, "L"))
            sTemp = sTemp.Replace("<<Leg2Scrip>>", g_objScripMaster.GetSymbol(stOER.Leg2Inst.Token, "L"))
            sTemp = sTemp.Replace("<<Seg>>", stOER.Segment.ToString)

            sTemp = sTemp.Replace("<<Action>>", stOER.Status)
            sTemp = sTemp.Replace("<<PriceUnit>>", "")
            sMsgStr = sTemp
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

        Return sMsgStr
    End Function
    ''' <summary>
    ''' Spread confirmation. It always looks the row up (there is no row parameter) by LocalOrderID
    ''' or BrokerOrderID, and reads both legs' sides and scrip codes from the row's Leg1 and Leg2
    ''' columns.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As SpdOrderConf, ByVal MsgCd As MessageCodes, ByVal TIF As eTimeInForce) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Dim dr() As DataRow
        Try
            sTemp = cSPDORDERCONF
            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, TIF))
            dr = GetOrderData(stRecd.LocalOrderID, stRecd.BrokerOrderID, "0", stRecd.Status)
            ' GetOrderData reduces several matches to the latest one, so exactly one row here
            ' means a match was found.
            If dr.Length = 1 Then
                sTemp = sTemp.Replace("<<Leg1BS>>", GetBuySell(dr(0)("Leg1BS").ToString))
                sTemp = sTemp.Replace("<<Leg2BS>>", GetBuySell(dr(0)("Leg2BS").ToString))
                If stRecd.MarketLot = 0 Then stRecd.MarketLot = mdlCommon1.g_objScripMaster.GetMarketLot(Conv2UInt(dr(0)("Leg1ScripCode")))
                sTemp = sTemp.Replace("<<Qty>>", GetQty(Conv2Int(dr(0)("OrderQty")) - Conv2Int(dr(0)("TradedQty")), stRecd.Segment, stRecd.MarketLot))
                sTemp = sTemp.Replace("<<Rate>>", GetRate(dr(0)("AtMkt").ToString, Conv2Sng(dr(0)("Rate")), stRecd.Segment))
                sTemp = sTemp.Replace("<<SL>> ", GetSL(dr(0)("WithSL").ToString, Conv2Sng(dr(0)("TriggerRate")), stRecd.Segment))
                sTemp = sTemp.Replace("<<MktTyp>>", g_objScripMaster.GetValue(Conv2UInt(dr(0)("Leg1ScripCode")), "CmdtyGrp").ToString)
                sTemp = sTemp.Replace("<<Leg1Scrip>>", g_objScripMaster.GetSymbol(Conv2UInt(dr(0)("Leg1ScripCode")), "L"))
                sTemp = sTemp.Replace("<<Leg2Scrip>>", g_objScripMaster.GetSymbol(Conv2UInt(dr(0)("Leg2ScripCode")), "L"))
                sTemp = sTemp.Replace("<<Seg>>", GetSegment(dr(0)("Exch").ToString, dr(0)("ExchType").ToString).ToString)
            Else
                Dim objFileIO As New clsFileIO
                objFileIO.WriteToFile(Application.StartupPath & "\logs\ConfMsgsErr.txt", _
                               "Record not found for order with LOI:" & stRecd.LocalOrderID & _
                               ", BOI:" & stRecd.BrokerOrderID & _
                               ", status=" & stRecd.Status, False)
                objFileIO = Nothing
            End If
            sTemp = sTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg))
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

        Return sMsgStr
    End Function
    ''' <summary>
    ''' Spread exchange confirmation, looked up by IMOrderID for commodity segments and by
    ''' ExchOrderID otherwise. When a row is found, the exchange order id shown is the row's
    ''' ExchOrderID column.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As SPDExchConf, ByVal MsgCd As MessageCodes, ByVal TIF As eTimeInForce, Optional ByVal bIOC As Boolean = False) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Dim dr() As DataRow
        Dim iQty As Integer
        Try
            sTemp = cSPDEXCHCONF
            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, TIF))
            If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.NCME Then
                dr = GetOrderData(0, stRecd.BrokerOrderID, stRecd.IMOrderID, stRecd.Status)
            Else
                dr = GetOrderData(0, stRecd.BrokerOrderID, stRecd.ExchOrderID.ToString, stRecd.Status)
            End If
            If dr.Length > 0 Then
                ' Exercise spreads keep the leg sides but drop rate and stop-loss and show the
                ' confirmation's own quantity.
                If stRecd.ExPL Then
                    sTemp = sTemp.Replace("<<Leg1BS>>", GetBuySell(dr(0)("Leg1BS").ToString))
                    sTemp = sTemp.Replace("<<Leg2BS>>", GetBuySell(dr(0)("Leg2BS").ToString))
                    sTemp = sTemp.Replace("<<Qty>>", GetQty(stRecd.Qty, stRecd.Segment, stRecd.MarketLot))
                    sTemp = sTemp.Replace("at <<Rate>>", "")
                    sTemp = sTemp.Replace("<<SL>> ", "")
                Else
                    sTemp = sTemp.Replace("<<Leg1BS>>", GetBuySell(dr(0)("Leg1BS").ToString))
                    sTemp = sTemp.Replace("<<Leg2BS>>", GetBuySell(dr(0)("Leg2BS").ToString))
                    If stRecd.MarketLot = 0 Then stRecd.MarketLot = mdlCommon1.g_objScripMaster.GetMarketLot(Conv2UInt(dr(0)("Leg1ScripCode")))
                    iQty = 0
                    ' Non-cancel requests show the row remainder, falling back to the
                    ' confirmation's Qty when that is zero. Cancellations show the full OrderQty
                    ' rather than the remainder.
                    If stRecd.ReqType <> eRequestType.Cancel Then
                        iQty = Conv2Int(dr(0)("OrderQty")) - Conv2Int(dr(0)("TradedQty"))
                        If iQty = 0 Then iQty = stRecd.Qty
                        sTemp = sTemp.Replace("<<Qty>>", GetQty(iQty, stRecd.Segment, stRecd.MarketLot))
                    Else
                        sTemp = sTemp.Replace("<<Qty>>", GetQty(Conv2Int(dr(0)("OrderQty")), stRecd.Segment, stRecd.MarketLot))
                    End If
                    sTemp = sTemp.Replace("<<Rate>>", GetRate(dr(0)("AtMkt").ToString, Conv2Sng(dr(0)("Rate")), stRecd.Segment))
                    sTemp = sTemp.Replace("<<SL>> ", GetSL(dr(0)("WithSL").ToString, Conv2Sng(dr(0)("TriggerRate")), stRecd.Segment))
                End If
                sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(mdlCommon1.g_objScripMaster.GetValue(Conv2UInt(dr(0)("Leg1ScripCode")), "CmdtyGrp")))
                sTemp = sTemp.Replace("<<Leg1Scrip>>", mdlCommon1.g_objScripMaster.GetSymbol(Conv2UInt(dr(0)("Leg1ScripCode")), "L"))
                sTemp = sTemp.Replace("<<Leg2Scrip>>", mdlCommon1.g_objScripMaster.GetSymbol(Conv2UInt(dr(0)("Leg2ScripCode")), "L"))
                sTemp = sTemp.Replace("<<Seg>>", GetSegment(dr(0)("Exch").ToString, dr(0)("ExchType").ToString).ToString)
                sTemp = sTemp.Replace("<<EOI>>", dr(0)("ExchOrderID").ToString)
            End If
            sTemp = sTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg, bIOC))
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function
    ''' <summary>
    ''' Market-wide-limit alert. It is produced only when ScripName is non-empty and OPPerc is
    ''' nonzero, and is empty otherwise. MsgCd is not used.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As ExchMessagesNew, ByVal MsgCd As MessageCodes) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Try
            If stRecd.ScripName <> "" AndAlso stRecd.OPPerc <> 0 Then
                sTemp = cEXCHMSG
                sTemp = sTemp.Replace("<<scripname>>", stRecd.ScripName)
                ' Exch and ExchType are stored as character codes and are turned back into single
                ' characters with Chr, and the two characters are written next to each other
                ' before the time.
                sTemp = sTemp.Replace("<<exch>>", Chr(CType(stRecd.Exch, Int32)))
                sTemp = sTemp.Replace("<<exchtype>>", Chr(CType(stRecd.ExchType, Int32)))
                sTemp = sTemp.Replace("<<mwl>>", stRecd.MWL.ToString)
                sTemp = sTemp.Replace("<<opperc>>", stRecd.OPPerc.ToString)
                ' "hh" is the 12-hour hour and the format has no AM/PM marker.
                sTemp = sTemp.Replace("<<time>>", stRecd.MsgDt.ToString("dd-MMM-yyyy hh:mm:ss"))
                sTemp = sTemp.Replace("<<PriceUnit>>", "")
                sMsgStr = sTemp
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function


    ''' <summary>
    ''' Row-less OrderConf text built from the structure alone. Exercise confirmations (ExPL) return
    ''' an empty string at once.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Try

            If stRecd.ExPL Then Return sMsgStr
            sTemp = cORDERCONF
            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType))
            sTemp = sTemp.Replace("<<BS>>", GetBuySell(stRecd.OrderType))
            If stRecd.MarketLot = 0 Then stRecd.MarketLot = mdlCommon1.g_objScripMaster.GetMarketLot(stRecd.Token)
            sTemp = sTemp.Replace("<<Qty>>", GetQty(stRecd.Qty, stRecd.Segment, stRecd.MarketLot))
            ' This GetRate overload always gives the "Rs." form, so at-market orders show their
            ' price, not "Market". Stop-loss text is removed entirely.
            sTemp = sTemp.Replace("<<Rate>>", GetRate(stRecd.Price, stRecd.Segment))
            sTemp = sTemp.Replace("<<SL>> ", String.Empty)
            sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(g_objScripMaster.GetValue(stRecd.Token, "CmdtyGrp")))
            sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(stRecd.Token, "L"))

            sTemp = sTemp.Replace("<<Seg>>", stRecd.Segment.ToString)

            sTemp = sTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg))
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp

            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function

    ''' <summary>
    ''' Row-less exchange confirmation. Exercise confirmations return empty. Side, quantity, price,
    ''' trigger and ids all come from the ExchConf structure and the scrip master.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As ExchConf, ByVal MsgCd As MessageCodes) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Dim bIOC As Boolean
        Dim iQty As Integer
        Try
            If stRecd.ExPL Then Return sMsgStr
            ' An IOC order that is being cancelled sets bIOC, so GetAction words a confirmed-type
            ' code as "cancelled by Exchange".
            If stRecd.TimeInForce = eTimeInForce.IOC AndAlso stRecd.ReqType = eRequestType.Cancel Then bIOC = True

            sTemp = cEXCHCONF
            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, stRecd.TimeInForce))
            sTemp = sTemp.Replace("<<BS>>", GetBuySell(stRecd.OrderType))
            If stRecd.MarketLot = 0 Then stRecd.MarketLot = mdlCommon1.g_objScripMaster.GetMarketLot(stRecd.Token)
            ' Remainder = Qty - TrdQty. Non-cancel requests replace a zero remainder with Qty,
            ' while cancellations keep it, as in the row-based overload.
            iQty = Conv2Int(stRecd.Qty - stRecd.TrdQty)
            If stRecd.ReqType <> eRequestType.Cancel Then
                If iQty = 0 Then iQty = stRecd.Qty
                sTemp = sTemp.Replace("<<Qty>>", GetQty(iQty, stRecd.Segment, stRecd.MarketLot))
            Else
                sTemp = sTemp.Replace("<<Qty>>", GetQty(iQty, stRecd.Segment, stRecd.MarketLot))
            End If
            sTemp = sTemp.Replace("<<Rate>>", GetRate(stRecd.Price, stRecd.Segment))
            Dim sWithSL As String = "Y"
            ' With no separate flag in the structure, a nonzero trigger price is what marks a
            ' stop-loss order here.
            If stRecd.TriggerPrice = 0 Then sWithSL = "N"
            sTemp = sTemp.Replace("<<SL>> ", GetSL(sWithSL, stRecd.TriggerPrice, stRecd.Segment))
            sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stRecd.Token, "CmdtyGrp")))

            sTemp = sTemp.Replace("<<Scrip>>", mdlCommon1.g_objScripMaster.GetSymbol(stRecd.Token, "L"))

            sTemp = sTemp.Replace("<<Seg>>", stRecd.Segment.ToString)

            ' NCME uses IMOrderID only when one is present and otherwise falls back to
            ' ExchOrderID. NCDEX and MCX always use IMOrderID.
            If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse (stRecd.Segment = ExchSegment.NCME AndAlso stRecd.IMOrderID <> String.Empty) Then
                sTemp = sTemp.Replace("<<EOI>>", stRecd.IMOrderID.ToString)
            Else
                sTemp = sTemp.Replace("<<EOI>>", stRecd.ExchOrderID.ToString)
            End If

            sTemp = sTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg, bIOC))
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function

    ''' <summary>
    ''' Row-less trade or stop-loss-trigger text. It is also the fallback for the row-based
    ''' TradeConf overload when no row exists. Codes other than eTrdConf and eSLTriggerd return an
    ''' empty string.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As TradeConf, ByVal MsgCd As MessageCodes) As String
        Dim dr As DataRow
        Dim sMsgStr As String = String.Empty
        Dim iMktLot As Integer
        Dim sTemp As String
        Dim dr1() As DataRow
        Dim sPendQty, sQtySum As String
        Dim sBSVal As String

        Try

            If MsgCd = MessageCodes.eTrdConf Then
                sTemp = cTRDCONF
                ' Even without a supplied row, a trade confirmation still tries the table when dt
                ' is set, but only to fill OrderQty and PendQty when they are zero. Unlike the
                ' row-based overload, a zero PendQty is replaced from the row even when the order
                ' is fully traded.
                If Not dt Is Nothing Then

                    If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.NCME Then
                        dr1 = GetOrderData(0, stRecd.BrokerOrderID, stRecd.IMOrderID, 0)
                    Else
                        dr1 = GetOrderData(0, stRecd.BrokerOrderID, stRecd.ExchOrderID.ToString, 0)
                    End If

                    If dr1.Length > 0 Then dr = dr1(0)
                    If stRecd.OrderQty = 0 AndAlso dr1.Length > 0 Then stRecd.OrderQty = Conv2Int(dr("OrderQty"))
                    If stRecd.PendQty = 0 AndAlso dr1.Length > 0 Then stRecd.PendQty = Conv2Int(dr("PendQty"))
                End If
            Else
                If MsgCd = MessageCodes.eSLTriggerd Then
                    sTemp = cSLTRIGD
                    ' For a trigger, an unset pending quantity is taken to be the whole order.
                    ' Example: OrderQty 50, PendQty 0 shows 50.
                    If stRecd.PendQty = 0 Then stRecd.PendQty = stRecd.OrderQty
                Else
                    Return String.Empty
                End If
            End If

            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType))
            sBSVal = stRecd.OrderType.ToString.Substring(0, 1)
            sTemp = sTemp.Replace("<<BS>>", GetBuySell(sBSVal))

            iMktLot = mdlCommon1.g_objScripMaster.GetMarketLot(stRecd.Token)

            ' Example: PendQty 60 and TrdQty 40 show "40 of 100" for a trade. For a trigger,
            ' TrdQty is added too, so it should normally be zero there.
            sPendQty = GetQty(stRecd.PendQty + stRecd.TrdQty, stRecd.Segment, iMktLot)
            If MsgCd = MessageCodes.eTrdConf Then
                sQtySum = GetQty(stRecd.TrdQty, stRecd.Segment, iMktLot)
                sTemp = sTemp.Replace("<<Qty>>", sQtySum & " of " & sPendQty)
            Else
                sTemp = sTemp.Replace("<<Qty>>", sPendQty)
            End If
            sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(g_objScripMaster.GetValue(stRecd.Token, "CmdtyGrp")))
            sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(stRecd.Token, "L"))
            sTemp = sTemp.Replace("<<Seg>>", stRecd.Segment.ToString)
            sTemp = sTemp.Replace("<<Rate>>", GetRate(stRecd.TrdPrice, stRecd.Segment))
            Dim sWithSL As String = "Y"
            If Not stRecd.WithSL Then sWithSL = "N"
            ' Only the with-SL flag is known here, so a zero trigger is passed and GetSL produces
            ' " with STOPLOSS " with no trigger price.
            sTemp = sTemp.Replace("<<SL>> ", GetSL(sWithSL, 0, stRecd.Segment))

            sTemp = sTemp.Replace("<<TrdRate>>", GetRate("", stRecd.TrdPrice, stRecd.Segment))

            If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse (stRecd.Segment = ExchSegment.NCME AndAlso stRecd.IMOrderID <> String.Empty) Then
                sTemp = sTemp.Replace("<<EOI>>", stRecd.IMOrderID.ToString).Replace("<<ETI>>", stRecd.IMTradeID.ToString)
            Else
                sTemp = sTemp.Replace("<<EOI>>", stRecd.ExchOrderID.ToString).Replace("<<ETI>>", stRecd.ExchTradeID.ToString)
            End If

            ' Here the pending or fully-traded sentence is added for stop-loss triggers as well as
            ' trades.
            If stRecd.PendQty > 0 Then
                sTemp &= ". Pending Qty now is " & GetQty(stRecd.PendQty, stRecd.Segment, iMktLot)
            Else
                sTemp &= ". Order is now FULLY TRADED"
            End If

            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp

            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

        Return sMsgStr
    End Function

    ''' <summary>
    ''' Row-less market-to-limit text. The rate uses GetRate's "Rs." form and the order id comes
    ''' from the structure, so it is filled even when no table row exists.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As MkttoLimit, ByVal MsgCd As MessageCodes) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Try
            sTemp = cMKTTOLIMITCONF
            sTemp = getOrdReqCode(sTemp, stRecd.ClientCode, stRecd.ClientCode)
            sTemp = sTemp.Replace("<<Rate>>", GetRate(stRecd.TrdPrice, stRecd.Segment))
            sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(g_objScripMaster.GetValue(stRecd.Token, "CmdtyGrp")))
            sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(stRecd.Token, "L"))
            sTemp = sTemp.Replace("<<EOI>>", stRecd.ExchOrderID.ToString)
            sTemp = sTemp.Replace("<<PriceUnit>>", "")
            sMsgStr = sTemp
            If stRecd.BrokerOrderID <> 0 Then sMsgStr &= ". BrokerOrderID is " & stRecd.BrokerOrderID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function

    ''' <summary>
    ''' Builds the product-type change text from the order row. The row needs Exch, Exchtype,
    ''' OrderReqCode, ClientCode, ProdType (castable to eProdType), BS, OrderQty, scripcode, name,
    ''' AtMkt and Rate. The old type comes from the row and the new type from the confirmation. The
    ''' quantity is OrderQty in shares or lots, as the other messages show it.
    ''' </summary>
    Public Function MsgStr4ProdType(ByVal dr As DataRow, ByVal st As ChgProdTypeConf) As String
        ' Order type, quantity, symbol and rate all come from the row. The confirmation only
        ' supplies the new product type and the broker order id.
        Dim sMsgStr As String = String.Empty
        Try
            Dim sTemp As String = cPRODTYP
            ' The segment is worked out once from the row's exchange columns and reused for the
            ' quantity, the text and the rate format.
            Dim Seg As ExchSegment = GetSegment(dr("Exch").ToString, dr("Exchtype").ToString)
            sTemp = getOrdReqCode(sTemp, dr("OrderReqCode").ToString, dr("ClientCode").ToString)
            ' The stored ProdType value is cast straight to eProdType, so a value with no enum
            ' member is printed as its number.
            sTemp = sTemp.Replace("<<OldProdTyp>>", CType(dr("ProdType"), eProdType).ToString)
            sTemp = sTemp.Replace("<<NewProdTyp>>", st.ProdType.ToString)
            sTemp = sTemp.Replace("<<BS>>", GetBuySell(dr("BS").ToString))
            sTemp = sTemp.Replace("<<Qty>>", GetQty(Conv2Int(dr("OrderQty")), Seg, mdlCommon1.g_objScripMaster.GetMarketLot(Conv2UInt(dr("scripcode")))))
            sTemp = sTemp.Replace("<<MktTyp>>", Conv2Str(mdlCommon1.g_objScripMaster.GetValue(Conv2UInt(dr("scripcode")), "CmdtyGrp")))
            sTemp = sTemp.Replace("<<Scrip>>", mdlCommon1.g_objScripMaster.GetSymbol(Conv2UInt(dr("scripcode")), "L"))

            sTemp = sTemp.Replace("<<Seg>>", Seg.ToString)
            sTemp = sTemp.Replace("<<Rate>>", GetRate(dr("AtMkt").ToString, Conv2Sng(dr("Rate")), Seg))
            sTemp = sTemp.Replace("<<BOI>>", st.BrokerOrderID.ToString)
            sTemp = sTemp.Replace("<<PriceUnit>>", "")
            sMsgStr = sTemp
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function
    ''' <summary>
    ''' Fills the "placed by" and client parts. If requester and client differ, the text reads
    ''' "order request for CLIENT to ..." and names the requester as placer. If they are equal, "
    ''' &lt;&lt;clcd&gt;&gt;" and its space are removed ("order request to ...") and the client is
    ''' named as placer. On an exception it returns an empty string, not the input.
    ''' </summary>
    Private Function getOrdReqCode(ByVal sBaseMsg As String, ByVal sOrderRequesterCode As String, ByVal sClientCode As String) As String
        Dim sMsg As String = String.Empty
        Try
            If sOrderRequesterCode <> sClientCode Then
                sBaseMsg = sBaseMsg.Replace("<<ordreqstr>>", sOrderRequesterCode)
                sBaseMsg = sBaseMsg.Replace("<<clcd>>", "for " & sClientCode)
            Else
                sBaseMsg = sBaseMsg.Replace("<<ordreqstr>>", sClientCode)
                sBaseMsg = sBaseMsg.Replace(" <<clcd>>", "")
            End If
            ' Removes <<PriceUnit>> along with the requester parts, so the text is clean even for
            ' callers that never remove it themselves.
            sBaseMsg = sBaseMsg.Replace("<<PriceUnit>>", "")
            sMsg = sBaseMsg
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsg
    End Function

    ''' <summary>
    ''' Gives "Place", "Modify" or "Cancel", then adds the time-in-force name unless TIF is None,
    ''' and for GTD adds the validity date in dd-MMM-yy form. Example: Place with IOC gives "Place
    ''' IOC". A request type outside the three named cases gives only the TIF part, with a leading
    ''' space.
    ''' </summary>
    Private Function GetReqType(ByVal ReqType As eRequestType, Optional ByVal TIF As eTimeInForce = eTimeInForce.None, _
                                Optional ByVal ValidityDate As Date = Nothing) As String
        Dim sReqType As String = String.Empty
        Try
            ' The enum is compared through an Int16 conversion, and each Case is converted to that
            ' type for the comparison.
            Select Case CType(ReqType, Int16)
                Case eRequestType.Place
                    sReqType = "Place"
                Case eRequestType.Modify
                    sReqType = "Modify"
                Case eRequestType.Cancel
                    sReqType = "Cancel"
            End Select
            If TIF <> eTimeInForce.None Then
                sReqType &= " " & TIF.ToString
                If TIF = eTimeInForce.GTD AndAlso Not IsNothing(ValidityDate) Then
                    sReqType &= " till date " & ValidityDate.ToString("dd-MMM-yy")
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sReqType
    End Function
    ''' <summary>
    ''' Maps message codes to request words. For exercise codes, status 0 adds "Do-not-Excercise"
    ''' and any other status adds "Exercise", e.g. eExeModify with status 3 gives "Modify Exercise".
    ''' Codes not listed give an empty string.
    ''' </summary>
    Private Function GetReqType(ByVal MsgCode As MessageCodes, ByVal iStatus As Int16) As String
        Dim sReqType As String = String.Empty
        Try
            Select Case MsgCode
                Case MessageCodes.eAxPlace
                    sReqType = "Place"
                Case MessageCodes.eAxModify
                    sReqType = "Modify"
                Case MessageCodes.eAxCancel
                    sReqType = "Cancel"
                Case MessageCodes.eExePlace
                    sReqType = "Place "
                    If iStatus = 0 Then
                        sReqType &= "Do-not-Excercise"
                    Else
                        sReqType &= "Exercise"
                    End If
                Case MessageCodes.eExeModify
                    sReqType = "Modify "
                    If iStatus = 0 Then
                        sReqType &= "Do-not-Excercise"
                    Else
                        sReqType &= "Exercise"
                    End If
                Case MessageCodes.eExeCancel
                    sReqType = "Cancel "
                    If iStatus = 0 Then
                        sReqType &= "Do-not-Excercise"
                    Else
                        sReqType &= "Exercise"
                    End If
            End Select
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sReqType
    End Function
    ''' <summary>
    ''' Spread request types are printed as their enum names.
    ''' </summary>
    Private Function GetReqType(ByVal ReqType As eSpdOrdType) As String
        Return ReqType.ToString
    End Function
    ''' <summary>
    ''' Finds order rows in dt. It tries LocalOrderID or BrokerOrderID first, then the exchange
    ''' order id unless it is "0", then LocalOrderID again. When several rows match, it returns only
    ''' the one with the latest LocalOrderTime.
    ''' </summary>
    Private Function GetOrderData(ByVal iLocalOrderID As Int32, ByVal iBrokerOrderID As UInt64, ByVal sExchOrdID As String, ByVal iStatus As Int16) As DataRow()
        Dim DataRows() As DataRow = {}
        Try
            Dim sFilter As String = String.Empty
            Dim dr() As DataRow
            ' LocalOrderID is the first choice, but when a BrokerOrderID exists and the status is
            ' 0 or 1, the broker id is tried first. The final LocalOrderID retry below still
            ' covers rows that have no broker id yet.
            Dim bByLocalID As Boolean = (iLocalOrderID <> 0)
            If iBrokerOrderID <> 0 Then
                Select Case iStatus
                    Case 0, 1
                        bByLocalID = False
                End Select
            End If
            If bByLocalID Then
                sFilter = "LocalOrderID=" & iLocalOrderID
            ElseIf iBrokerOrderID <> 0 Then
                sFilter = "BrokerOrderID=" & iBrokerOrderID
            End If
            If sFilter <> String.Empty Then DataRows = dt.Select(sFilter)

            If DataRows.Length = 0 AndAlso sExchOrdID <> "0" Then
                ' Single quotes are doubled so the id can sit inside a quoted DataTable.Select
                ' string filter.
                sFilter = "ExchOrderID='" & Replace(sExchOrdID, "'", "''") & "'"
                DataRows = dt.Select(sFilter)
            End If

            If DataRows.Length = 0 Then
                If iLocalOrderID <> 0 Then
                    sFilter = "LocalOrderID=" & iLocalOrderID
                    DataRows = dt.Select(sFilter)
                End If
            End If
            ' Only times after 1 Jan 1980 count, and the comparison is strict, so of two rows with
            ' the same latest time the first one found wins. The caller receives a one-element
            ' array.
            If DataRows.Length > 1 Then
                Dim MaxDate As Date
                Dim MaxInd As Integer
                ReDim dr(0)
                MaxDate = DateSerial(1980, 1, 1)
                MaxInd = -1
                For i As Integer = 0 To DataRows.Length - 1
                    Dim dtLocal As Date
                    dtLocal = Conv2Date(DataRows(i)("LocalOrderTime"))
                    If dtLocal > MaxDate Then
                        MaxDate = dtLocal
                        MaxInd = i
                    End If
                Next
                dr(0) = DataRows(MaxInd)
                Return dr
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return DataRows
    End Function
    ''' <summary>
    ''' Maps the stored side letters: "B" to BUY, "S" to SELL. Anything else, including lower case
    ''' or an empty string, gives HOLDING.
    ''' </summary>
    Private Function GetBuySell(ByVal sBS As String) As String
        Dim sBuySell As String = String.Empty
        Try
            If sBS = "B" Then
                sBuySell = "BUY"
            ElseIf sBS = "S" Then
                sBuySell = "SELL"
            Else
                sBuySell = "HOLDING"
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sBuySell
    End Function
    ''' <summary>
    ''' Same mapping for the order-type enum. Members other than Buy and Sell give HOLDING.
    ''' </summary>
    Private Function GetBuySell(ByVal eBS As eOrderType) As String
        Dim sBuySell As String = String.Empty
        Try
            If eBS = eOrderType.Buy Then
                sBuySell = "BUY"
            ElseIf eBS = eOrderType.Sell Then
                sBuySell = "SELL"
            Else
                sBuySell = "HOLDING"
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sBuySell
    End Function
    ''' <summary>
    ''' Only an exact "Y" means exercise. Any other value, including "y" or an empty string, gives
    ''' "DO NOT Exercise".
    ''' </summary>
    Private Function GetExOrNot(ByVal sExercise As String) As String
        Dim sExOrNot As String = String.Empty
        Try
            If sExercise = "Y" Then
                sExOrNot = "Exercise"
            Else
                sExOrNot = "DO NOT Exercise"
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sExOrNot
    End Function
    ''' <summary>
    ''' Converts a quantity for display. If the user preference gives lots for the segment, the
    ''' number is unchanged with a " lot" unit. NSE cash, BSE cash and NSE F&amp;O show shares,
    ''' multiplied by the lot when the lot is above 1. Other segments are multiplied by the lot and
    ''' have no unit. Example: 3 lots of 50 in NSEFO with lots off gives "150 shares".
    ''' </summary>
    Private Function GetQty(ByVal iQty As Int32, ByVal Seg As ExchSegment, ByVal iMktLot As Integer) As String
        Dim sQty As String = String.Empty
        Dim sLotOrShr As String
        Try
            If gblPref.QtyType(Seg) Then
                sLotOrShr = " lot"
            ElseIf Seg = ExchSegment.NSECash OrElse Seg = ExchSegment.BSECash OrElse Seg = ExchSegment.NSEFO Then
                sLotOrShr = " share"
                ' A market lot of 0 or 1 leaves the count as given for share segments. In the last
                ' branch below, a lot of 0 makes the quantity 0.
                If iMktLot > 1 Then iQty *= iMktLot
            Else
                iQty = iQty * iMktLot
                sLotOrShr = String.Empty
            End If
            sQty = iQty & sLotOrShr
            ' The plural "s" is added only when a unit word exists, so "1 lot" but "2 lots", and
            ' unit-less quantities never get one.
            If iQty <> 1 AndAlso sLotOrShr <> String.Empty Then sQty &= "s"
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sQty
    End Function
    ''' <summary>
    ''' Segment number format: four decimals for NSECURR and MCXSXCASH, two for the rest. The
    ''' leading "00" pads small values, e.g. 5.3 becomes "05.30".
    ''' </summary>
    Private Function GetFormat(ByVal Seg As ExchSegment) As String
        Dim sFormat As String = "#00.00"
        Try
            Select Case Seg
                Case ExchSegment.NSECURR, ExchSegment.MCXSXCASH
                    sFormat = "#00.0000"
            End Select
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sFormat
    End Function

    ''' <summary>
    ''' A case-insensitive "Y" flag gives "Market", with the price in brackets if it is nonzero,
    ''' e.g. "Market (Rs. 101.50)". Any other flag, including an empty one, gives "Rs. 101.50".
    ''' </summary>
    Private Function GetRate(ByVal sAtMkt As String, ByVal sngRate As Single, ByVal Seg As ExchSegment) As String
        Dim sRate As String = String.Empty
        Dim sFormat As String
        Try
            sFormat = GetFormat(Seg)
            If String.Compare(sAtMkt, "Y", True) = 0 Then
                sRate = "Market"
                If sngRate <> 0 Then
                    sRate &= " (Rs. " & sngRate.ToString(sFormat) & ")"
                End If
            Else
                sRate = "Rs. " & sngRate.ToString(sFormat)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sRate
    End Function
    ''' <summary>
    ''' Always the plain "Rs." form, for callers that have no at-market flag.
    ''' </summary>
    Private Function GetRate(ByVal sngRate As Single, ByVal Seg As ExchSegment) As String
        Dim sRate As String = String.Empty
        Try
            Dim sFormat As String = GetFormat(Seg)
            sRate = "Rs. " & sngRate.ToString(sFormat)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sRate
    End Function
    ''' <summary>
    ''' A case-insensitive "Y" gives stop-loss text with a space on each side, with the trigger
    ''' included when it is nonzero. Otherwise it gives an empty string, which is why callers
    ''' replace "&lt;&lt;SL&gt;&gt; " including its space.
    ''' </summary>
    Private Function GetSL(ByVal sWithSL As String, ByVal sngTriggerRate As Single, ByVal seg As ExchSegment) As String
        Dim sSL As String = String.Empty
        Try
            Dim sFormat As String = GetFormat(seg)
            If String.Compare(sWithSL, "Y", True) = 0 Then
                If sngTriggerRate = 0 Then
                    sSL = " with STOPLOSS "
                Else
                    sSL = " with STOPLOSS at Trigger of Rs. " & sngTriggerRate.ToString(sFormat) & " "
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sSL
    End Function
    ''' <summary>
    ''' Maps a message code to the action phrase placed after "is". Status matters only for the RMS
    ''' group: 0 gives the cleared phrase, and any other status passes sMsg through. Codes not
    ''' listed give an empty string, leaving "is ." in the text.
    ''' </summary>
    Private Function GetAction(ByVal MsgCode As MessageCodes, ByVal iStatus As Int16, Optional ByVal sMsg As String = "", Optional ByVal bIOC As Boolean = False, Optional ByVal bPreMkt As Boolean = False) As String
        Dim sAction As String = String.Empty
        Try
            Select Case MsgCode
                Case MessageCodes.eAxPlace, MessageCodes.eAxModify, MessageCodes.eAxCancel, _
                        MessageCodes.eExePlace, MessageCodes.eExeModify, MessageCodes.eExeCancel, _
                        MessageCodes.eAxeOrderReq, MessageCodes.eAxeOrderCancelled, _
                        MessageCodes.eExeOrderReq, MessageCodes.eExeOrderCancelled, MessageCodes.eExeOrderExpired, _
                        MessageCodes.SPDOrderPlaceRecdByBroker, MessageCodes.SPDOrderModifyRecdByBroker, MessageCodes.SPDOrderCancelRecdByBroker
                    sAction = "received by " & gBrokerRights.ShortBrokerName
                Case MessageCodes.eAxePlaced, MessageCodes.eAxeModified, MessageCodes.eAxeCancelled, _
                        MessageCodes.eAxeOrderReqCleared, MessageCodes.eAxeOrderCancelCleared, _
                        MessageCodes.eExePlaced, MessageCodes.eExeModified, MessageCodes.eExeCancelled, _
                        MessageCodes.SpdOrderPlaceRMS, MessageCodes.SpdOrderModifyRMS, MessageCodes.SPDOrderCancelRMS
                    If iStatus = 0 Then
                        sAction = "cleared by RMS and Sent to ExchConn"
                    Else
                        sAction = sMsg
                    End If
                Case MessageCodes.eExPlace, MessageCodes.eExModify, MessageCodes.eExCancel, _
                    MessageCodes.ePrmOrderSent, _
                    MessageCodes.eExeExPlace, MessageCodes.eExeExModify, MessageCodes.eExeExCancel, _
                    MessageCodes.eAxOrderIFSent, MessageCodes.SPDSentToExch
                    sAction = "Sent to Exchange"
                Case MessageCodes.eConfirmed, MessageCodes.eModifed, MessageCodes.eCancelled, _
                    MessageCodes.eSpdConfirmed, MessageCodes.eSpdModified, MessageCodes.eSpdCancelled, _
                    MessageCodes.ePreMrktConf, _
                    MessageCodes.eExeConfirmed, MessageCodes.eExeModifed, MessageCodes.eExeCxlConfirmed, _
                    MessageCodes.eOrderExpired
                    ' For confirmed-type codes, pre-market drops "by Exchange" and bIOC turns
                    ' "confirmed" into "cancelled". Example: pre-market and IOC together give
                    ' "cancelled".
                    If bPreMkt Then
                        If bIOC Then sAction = "cancelled" Else sAction = "confirmed"
                    Else
                        If bIOC Then sAction = "cancelled by Exchange" Else sAction = "confirmed by Exchange"
                    End If

                Case MessageCodes.eExRejected, MessageCodes.eModRejected, MessageCodes.eAxCnlRejected, _
                    MessageCodes.ePrmRejected, MessageCodes.eAxeModRejected, _
                    MessageCodes.eExeOrderRejected, MessageCodes.eExeModifyRejected, MessageCodes.eExeCancelRejected, MessageCodes.eRMSOrdRejected
                    sAction = "Rejected by Exchange as " & sMsg
                Case MessageCodes.eTriggerdOrder, MessageCodes.ePrmTriggerd
                    sAction = "Frozen by Exchange"
                Case MessageCodes.eOrderKilled, MessageCodes.eKillOrderCancelled
                    sAction = "Killed by Exchange"
                    ' The reason is added only when one is given, so an empty sMsg leaves just
                    ' "Killed by Exchange".
                    If sMsg <> String.Empty Then sAction &= " as " & sMsg
                Case MessageCodes.eABError, MessageCodes.ePromError, MessageCodes.eModError
                    sAction = "Rejected by Broker as " & sMsg
                Case MessageCodes.eAxPartialOrderTraded, MessageCodes.eAxeOrderTraded, MessageCodes.eExeOrderTraded
                    sAction = "Received by Exchange"
            End Select
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sAction
    End Function
    ''' <summary>
    ''' Trade request text built from the request alone. The side word is the upper-cased TrdReqType
    ''' name, the rate is the raw TrdPrice text without segment formatting or "Rs.", and
    ''' &lt;&lt;TRDID&gt;&gt; is the ExchTradeID.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stTER As TradeRequest) As String
        Dim sMsgStr As String = String.Empty
        Try
            Dim sTemp As String = cTRADEREQ
            sTemp = getOrdReqCode(sTemp, stTER.OrderRequesterCode, stTER.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stTER.ReqType))
            sTemp = sTemp.Replace("<<BS>>", stTER.TrdReqType.ToString.ToUpper)
            Dim sQuoteUnit, sPrice_Quotation As String
            Dim sInstName, sCmdtyGrp As String
            sQuoteUnit = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stTER.Token, "Quotation_Unit"))
            sPrice_Quotation = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stTER.Token, "Price_Quotation"))
            sInstName = Conv2Str(mdlCommon1.g_objScripMaster.GetValue(stTER.Token, "inst_name"))

            sTemp = sTemp.Replace("<<Qty>>", GetQty(stTER.Qty, stTER.Segment, stTER.MarketLot))

            ' A missing commodity group gives an empty string here instead of going through
            ' Conv2Str.
            Dim obj As Object = mdlCommon1.g_objScripMaster.GetValue(stTER.Token, "CmdtyGrp")
            If obj Is Nothing Then
                sCmdtyGrp = ""
            Else
                sCmdtyGrp = obj.ToString
            End If
            sTemp = sTemp.Replace("<<MktTyp>>", sCmdtyGrp)
            sTemp = sTemp.Replace("<<Scrip>>", stTER.Symbol)

            sTemp = sTemp.Replace("<<Seg>>", stTER.Segment.ToString)

            sTemp = sTemp.Replace("<<Action>>", stTER.Status)
            sTemp = sTemp.Replace("<<Rate>>", stTER.TrdPrice.ToString)
            sTemp = sTemp.Replace("<<PriceUnit>>", "")
            ' getOrdReqCode above has already filled <<ordreqstr>>, so this replacement finds
            ' nothing left in the template.
            sTemp = sTemp.Replace("<<ordreqstr>>", stTER.OrderRequesterCode)
            sTemp = sTemp.Replace("<<TRDID>>", stTER.ExchTradeID.ToString)
            sMsgStr = sTemp
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

        Return sMsgStr
    End Function
    ''' <summary>
    ''' Trade-request confirmation. The requester is compared with OldClientCode, and side, traded
    ''' quantity, rate, scrip, segment and trade id come from the trade row found by LocalTradeID or
    ''' BrokerTradeID.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As TradeReqConf, ByVal MsgCd As MessageCodes) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Dim drTrades() As DataRow
        Try
            sTemp = cTRADECONF
            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.OldClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType))

            drTrades = GetTradeData(stRecd.LocalTradeID, stRecd.BrokerTradeID, "0", stRecd.Status)
            If drTrades.Length > 0 Then
                sTemp = sTemp.Replace("<<BS>>", GetBuySell(drTrades(0)("BS").ToString))
                If stRecd.MarketLot = 0 Then stRecd.MarketLot = mdlCommon1.g_objScripMaster.GetMarketLot(Conv2UInt(drTrades(0)("ScripCode")))
                sTemp = sTemp.Replace("<<Qty>>", GetQty(Conv2Int(drTrades(0)("TradedQty")), stRecd.Segment, stRecd.MarketLot))
                sTemp = sTemp.Replace("<<Rate>>", GetRate(Conv2Sng(drTrades(0)("Rate")), stRecd.Segment))
                sTemp = sTemp.Replace("<<MktTyp>>", g_objScripMaster.GetValue(Conv2UInt(drTrades(0)("ScripCode")), "CmdtyGrp").ToString)
                sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(Conv2UInt(drTrades(0)("ScripCode")), "L"))
                sTemp = sTemp.Replace("<<Seg>>", GetSegment(drTrades(0)("Exch").ToString, drTrades(0)("ExchType").ToString).ToString)
                sTemp = sTemp.Replace("<<TRDID>>", drTrades(0)("ExchTradeID").ToString)
            Else
                ' A missing trade row is logged to the same ConfMsgsErr.txt file with the order
                ' wording and trade ids, and the placeholders stay in the text.
                Dim objFileIO As New clsFileIO
                objFileIO.WriteToFile(Application.StartupPath & "\logs\ConfMsgsErr.txt", _
                               "Record not found for order with LOI:" & stRecd.LocalTradeID & _
                               ", BOI:" & stRecd.BrokerTradeID & _
                               ", status=" & stRecd.Status, False)
                objFileIO = Nothing
            End If
            sTemp = sTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg))
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            ' Trade-request messages end with a BrokerReqID sentence built from BrokerTradeID, not
            ' a BrokerOrderID sentence.
            If stRecd.BrokerTradeID <> 0 Then sMsgStr &= ". BrokerReqID is " & stRecd.BrokerTradeID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function
    ''' <summary>
    ''' Exchange confirmation of a trade request, looked up by BrokerTradeID and then by exchange
    ''' id. &lt;&lt;TRDID&gt;&gt; is filled from the confirmation's ExchTradeID.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As TrdExchConf, ByVal MsgCd As MessageCodes) As String
        Dim sMsgStr As String = String.Empty
        Dim sTemp As String
        Dim dr() As DataRow
        Try
            sTemp = cTRDEXCHCONF
            sTemp = getOrdReqCode(sTemp, stRecd.OrderRequesterCode, stRecd.ClientCode)
            sTemp = sTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType))

            ' For NCDEX and MCX an empty exchange id is passed. GetTradeData still runs its
            ' ExchOrderID filter, which then matches rows whose ExchOrderID is empty.
            If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm Then
                dr = GetTradeData(0, stRecd.BrokerTradeID, "", stRecd.Status)
            Else
                dr = GetTradeData(0, stRecd.BrokerTradeID, stRecd.ExchTradeID.ToString, stRecd.Status)
            End If

            If dr.Length > 0 Then
                sTemp = sTemp.Replace("<<BS>>", GetBuySell(dr(0)("BS").ToString))
                If stRecd.MarketLot = 0 Then stRecd.MarketLot = mdlCommon1.g_objScripMaster.GetMarketLot(Conv2UInt(dr(0)("ScripCode")))
                sTemp = sTemp.Replace("<<Qty>>", GetQty(Conv2Int(dr(0)("TradedQty")), stRecd.Segment, stRecd.MarketLot))
                sTemp = sTemp.Replace("<<Rate>>", GetRate(Conv2Sng(dr(0)("Rate")), stRecd.Segment))
                sTemp = sTemp.Replace("<<MktTyp>>", g_objScripMaster.GetValue(Conv2UInt(dr(0)("ScripCode")), "CmdtyGrp").ToString)
                sTemp = sTemp.Replace("<<Scrip>>", g_objScripMaster.GetSymbol(Conv2UInt(dr(0)("ScripCode")), "L"))
                sTemp = sTemp.Replace("<<Seg>>", GetSegment(dr(0)("Exch").ToString, dr(0)("ExchType").ToString).ToString)
                sTemp = sTemp.Replace("<<EOI>>", dr(0)("ExchTradeID").ToString) 'EOI=ExchTradeID in case of Trade Request
                sTemp = sTemp.Replace("<<TRDID>>", stRecd.ExchTradeID.ToString)
            End If
            sTemp = sTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg))
            sTemp = sTemp.Replace("<<PriceUnit>>", "")

            sMsgStr = sTemp
            If stRecd.BrokerTradeID <> 0 Then sMsgStr &= ". BrokerReqID is " & stRecd.BrokerTradeID
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sMsgStr
    End Function
    ''' <summary>
    ''' Trade counterpart of GetOrderData, searching the LocalTradeID and BrokertradeID columns.
    ''' Unlike GetOrderData, it always runs the ExchOrderID filter when nothing has matched, even
    ''' for "0", and it returns every match without reducing them to one, so callers use the first
    ''' row.
    ''' </summary>
    Private Function GetTradeData(ByVal iLocalOrderID As Int32, ByVal iBrokerOrderID As UInt64, ByVal sExchOrdID As String, ByVal iStatus As Int16) As DataRow()
        Dim DataRows() As DataRow = {}
        Try
            Dim sFilter As String = String.Empty
            Dim bByLocalID As Boolean = (iLocalOrderID <> 0)
            ' Same choice as for orders: with a broker id and status 0 or 1, the broker id is
            ' tried before the local id.
            If iBrokerOrderID <> 0 Then
                Select Case iStatus
                    Case 0, 1
                        bByLocalID = False
                End Select
            End If
            If bByLocalID Then
                sFilter = "LocalTradeID=" & iLocalOrderID
            ElseIf iBrokerOrderID <> 0 Then
                sFilter = "BrokertradeID=" & iBrokerOrderID
            End If
            If sFilter <> String.Empty Then DataRows = dt.Select(sFilter)

            If DataRows.Length = 0 Then
                sFilter = "ExchOrderID='" & Replace(sExchOrdID, "'", "''") & "'"
                DataRows = dt.Select(sFilter)
            End If

            If DataRows.Length = 0 Then
                If iLocalOrderID <> 0 Then
                    sFilter = "LocalTradeID=" & iLocalOrderID
                    DataRows = dt.Select(sFilter)
                End If
            End If

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return DataRows
    End Function

End Class
