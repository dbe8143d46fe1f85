' Opens and fills the shared order entry form from whichever window the user acted in, builds
' OrderPacket and SPDOrderPacket values from order requests, trade confirmations or a bare token,
' refreshes scrip toolbars on market watch windows, and keeps an in-memory table of index values.
' OpenOrderForm picks its data source by the active form's Name and copies quote or position data
' into g_objFrmOrder, often through the token overload of PopOrdPkt. It shows the form only when a
' token and a Place request are set. The module-level globals are shared across calls:
' g_objFrmOrder is reused until it is disposed, and g_slIndices is updated in place by
' UpdateIdxGblVar. Every routine logs exceptions through ErrorLog and does not raise them to the
' caller.
Imports System.Data.SQLite
Imports ClassLibrary
Imports GalneVex.Custom
Imports GalneVex
Imports PKInfrastructure.Epoch

Partial Public Module mdlCommon1
#Region "'--- Variables ---"
  Public g_objFrmCurrMW As frmCurrMW
  ''' <summary>
  ''' Keyed by the index code as Short and holding stMDIIndex values; UpdateIdxGblVar reads,
  ''' replaces and adds entries here, so the list must exist before index updates arrive or each
  ''' update is lost to ErrorLog.
  ''' </summary>
  Public g_slIndices As SortedList
  Public g_ofrmHeatMap As frmHeatMap
  ''' <summary>
  ''' The single order entry form reused by OpenOrderForm; it is renamed to "g_objFrmOrder" when
  ''' shown, which is the name the refresh case in OpenOrderForm matches.
  ''' </summary>
  Public g_objFrmOrder As frmOrder
  Public g_ofrmNotif As frmNotif
#End Region

  '*******************************************************************************
  ' Name       : OpenOrderForm
  ' Purpose    : This routine is used to call the OrderForm
  '*******************************************************************************
  Public Sub OpenOrderForm(ByVal ActForm As Form, ByVal OrderType As eOrderType, Optional ByVal rect As Rectangle = Nothing, Optional ByVal bOCOOrder As Boolean = False)
    Try
      Dim iToken As UInt32
      Dim iQty As Int32
      Dim stOrdPkt As OrderPacket
      Dim strActForm As String
      Dim ofrmTabsMW As frmTabsMW, ofrmMktWatch As frmMarketWatch, ofrmCurrMW As frmCurrMW
      Dim ofrmMktDepth As frmMarketDepth
      Dim ofrmNetPosn As frmReport
      Dim ofrmSnapQuote As frmSnapQuote
      Dim ofrmHoldings As frmHoldings
      Dim ofrmHeatMap As frmHeatMap
      Dim ofrmNotif As frmNotif

      ' Placing an order needs the interactive connection, so nothing is created or changed while
      ' it is down.
      If Not gblVar.RCConnected Then
        MsgBox("Interactive Server is not connected. Please reconnect before placing order")
        Exit Sub
      End If

      ' The form is built only when it is missing or disposed, so rect affects placement only on
      ' creation; otherwise the existing instance, with its earlier Token and RequestType, is
      ' refilled.
      If g_objFrmOrder Is Nothing OrElse g_objFrmOrder.IsDisposed Then
        g_objFrmOrder = New frmOrder(rect)
      End If
      ' A locked form keeps its current order untouched, and the call returns without showing
      ' anything.
      If g_objFrmOrder.OrderLocked Then
        Exit Sub
      End If

      ' Cases compare the active form's Name, not its type, uppercased on both sides so casing
      ' does not matter; several cases match names assigned to forms at run time, such as
      ' "g_objFrmOrder" set at the end of this routine.
      strActForm = ActForm.Name.ToUpper()
      Select Case strActForm
        Case "frmTabs".ToUpper(), "frmTabsMW".ToUpper()
          ofrmTabsMW = DirectCast(ActForm, frmTabsMW)

          ' Takes the hot row of the market watch hosted as the first control of the selected tab,
          ' and leaves the loop on the first match.
          For Each ofrmTab As TabPage In ofrmTabsMW.tabForms.TabPages
            If TypeOf ofrmTabsMW.tabForms.SelectedTab.Controls.Item(0) Is frmMarketWatch Then
              ofrmMktWatch = DirectCast(ofrmTabsMW.tabForms.SelectedTab.Controls.Item(0), frmMarketWatch)
              g_objFrmOrder.Token = ofrmMktWatch.HotToken
              g_objFrmOrder.BidPrice = ofrmMktWatch.HotBidRate
              g_objFrmOrder.BidQty = ofrmMktWatch.HotBidQty
              g_objFrmOrder.OffQty = ofrmMktWatch.HotOffQty
              g_objFrmOrder.OffPrice = ofrmMktWatch.HotOffRate
              g_objFrmOrder.LastRate = ofrmMktWatch.HotLastRate
              Exit For
            End If
          Next
        Case "frmMarketWatch".ToUpper
          ofrmMktWatch = DirectCast(ActForm, frmMarketWatch)
          g_objFrmOrder.Token = ofrmMktWatch.HotToken
          g_objFrmOrder.BidPrice = ofrmMktWatch.HotBidRate
          g_objFrmOrder.BidQty = ofrmMktWatch.HotBidQty
          g_objFrmOrder.OffQty = ofrmMktWatch.HotOffQty
          g_objFrmOrder.OffPrice = ofrmMktWatch.HotOffRate
          g_objFrmOrder.LastRate = ofrmMktWatch.HotLastRate

        Case "g_objFrmCurrMW".ToUpper
          ofrmCurrMW = DirectCast(ActForm, frmCurrMW)
          g_objFrmOrder.Token = ofrmCurrMW.HotToken
          g_objFrmOrder.BidPrice = ofrmCurrMW.HotBidRate
          ' Quantities are cleared because only rates are copied from the currency watch.
          g_objFrmOrder.BidQty = 0
          g_objFrmOrder.OffQty = 0
          g_objFrmOrder.OffPrice = ofrmCurrMW.HotOffRate
          g_objFrmOrder.LastRate = ofrmCurrMW.HotLastRate

        Case "frmOrder".ToUpper, "frmChart".ToUpper
          'do nothing

        Case "g_objfrmMktDepth".ToUpper, "frmMarketDepth".ToUpper
          ofrmMktDepth = DirectCast(ActForm, frmMarketDepth)
          g_objFrmOrder.Token = ofrmMktDepth.Token
          g_objFrmOrder.BidQty = ofrmMktDepth.BidQty
          g_objFrmOrder.OffQty = ofrmMktDepth.OffQty
          g_objFrmOrder.BidPrice = ofrmMktDepth.BidRate
          g_objFrmOrder.OffPrice = ofrmMktDepth.OffRate
          g_objFrmOrder.LastRate = ofrmMktDepth.LastRate

        Case "g_objfrmSnapQuoteC".ToUpper, "g_objfrmSnapQuoteD".ToUpper
          ofrmSnapQuote = DirectCast(ActForm, frmSnapQuote)
          g_objFrmOrder.Token = ofrmSnapQuote.Token
          g_objFrmOrder.BidQty = ofrmSnapQuote.BidQty
          g_objFrmOrder.OffQty = ofrmSnapQuote.OffQty
          g_objFrmOrder.BidPrice = ofrmSnapQuote.BidRate
          g_objFrmOrder.OffPrice = ofrmSnapQuote.OffRate
          g_objFrmOrder.LastRate = ofrmSnapQuote.LastRate

        ' Report windows not named as order book or net position fall through without filling
        ' anything.
        Case "frmReport".ToUpper

        Case "g_objfrmOrdBook".ToUpper
          With DirectCast(ActForm, frmReport)
            iToken = .HotToken
            ' Order book: a blank packet for the hot token with quantity 0; the client is cleared
            ' and SquareOff is turned off, overriding the defaults that the token overload sets.
            stOrdPkt = PopOrdPkt(iToken, .HotSegment, OrderType, 0)
            stOrdPkt.OrderPlacedFor = String.Empty
            stOrdPkt.SquareOff = False
            g_objFrmOrder.OrderPacket = stOrdPkt
            g_objFrmOrder.Token = iToken
            g_objFrmOrder.RequestType = eRequestType.Place
            g_objFrmOrder.LastRate = .HotLastRate
          End With

        Case "g_objfrmNetPosn".ToUpper
          ofrmNetPosn = DirectCast(ActForm, frmReport)
          iQty = ofrmNetPosn.HotNetQty
          ' A flat position (quantity 0) fills nothing. Otherwise the side reverses the position:
          ' a net quantity of -30 becomes a Buy of 30 and +30 becomes a Sell of 30, for the client
          ' of the hot row.
          If iQty <> 0 Then
            If iQty < 0 Then OrderType = eOrderType.Buy
            If iQty > 0 Then OrderType = eOrderType.Sell
            iToken = ofrmNetPosn.HotToken
            stOrdPkt = PopOrdPkt(iToken, ofrmNetPosn.HotSegment, OrderType, System.Math.Abs(iQty))
            stOrdPkt.OrderPlacedFor = ofrmNetPosn.HotClCd
            g_objFrmOrder.OrderPacket = stOrdPkt
            g_objFrmOrder.Token = iToken
            g_objFrmOrder.RequestType = eRequestType.Place
            g_objFrmOrder.LastRate = ofrmNetPosn.HotLastRate
          End If

        Case "frmHoldings".ToUpper
          ofrmHoldings = DirectCast(ActForm, frmHoldings)
          ' Holdings always yield a delivery Sell of the held quantity, with the offer price set
          ' from the last rate.
          stOrdPkt = PopOrdPkt(ofrmHoldings.HotToken, ofrmHoldings.Segment, eOrderType.Sell, ofrmHoldings.HotQty)
          stOrdPkt.OrderPlacedFor = ofrmHoldings.HotClCd
          stOrdPkt.ProdType = eProdType.Delivery
          g_objFrmOrder.OrderPacket = stOrdPkt
          g_objFrmOrder.Token = ofrmHoldings.HotToken
          g_objFrmOrder.OffQty = ofrmHoldings.HotQty
          g_objFrmOrder.OffPrice = ofrmHoldings.HotLastRate
          g_objFrmOrder.LastRate = ofrmHoldings.HotLastRate
          g_objFrmOrder.RequestType = eRequestType.Place

        Case "g_ofrmHeatMap".ToUpper
          ofrmHeatMap = DirectCast(ActForm, frmHeatMap)
          g_objFrmOrder.Token = ofrmHeatMap.HotToken
          g_objFrmOrder.BidPrice = ofrmHeatMap.HotBidRate
          g_objFrmOrder.BidQty = ofrmHeatMap.HotBidQty
          g_objFrmOrder.OffQty = ofrmHeatMap.HotOffQty
          g_objFrmOrder.OffPrice = ofrmHeatMap.HotOffRate
          g_objFrmOrder.LastRate = ofrmHeatMap.HotLastRate

        Case "g_ofrmNotif".ToUpper
          ofrmNotif = DirectCast(ActForm, frmNotif)
          ' Only the token is taken; rates and quantities stay whatever the reused form already
          ' held.
          g_objFrmOrder.Token = ofrmNotif.HotToken

        Case "g_objFrmOrder".ToUpper
          ' Called with the order form itself: its quotes are refreshed from an open window
          ' showing the same token. Tabbed and standalone market watches end the search on a
          ' match, but a market depth match copies its values and the search goes on, so a later
          ' matching window can overwrite them.
          Dim Found As Boolean = False
          For Each ActiveChild As Form In g_objMDINeutrino.MdiChildren
            If TypeOf ActiveChild Is frmTabsMW Then
              Dim ofrmTabs As frmTabsMW = DirectCast(ActiveChild, frmTabsMW)

              For Each ofrmTab As TabPage In ofrmTabs.tabForms.TabPages
                If TypeOf ofrmTabs.tabForms.SelectedTab.Controls.Item(0) Is frmMarketWatch Then
                  ofrmMktWatch = DirectCast(ofrmTabs.tabForms.SelectedTab.Controls.Item(0), frmMarketWatch)
                  If ofrmMktWatch.HotToken = g_objFrmOrder.Token Then
                    g_objFrmOrder.BidPrice = ofrmMktWatch.HotBidRate
                    g_objFrmOrder.BidQty = ofrmMktWatch.HotBidQty
                    g_objFrmOrder.OffQty = ofrmMktWatch.HotOffQty
                    g_objFrmOrder.OffPrice = ofrmMktWatch.HotOffRate
                    g_objFrmOrder.LastRate = ofrmMktWatch.HotLastRate
                    Found = True
                    Exit For
                  End If
                End If
              Next
              If (Found) Then
                Exit For
              End If
            ElseIf TypeOf ActiveChild Is frmMarketWatch Then
              ofrmMktWatch = DirectCast(ActiveChild, frmMarketWatch)
              If ofrmMktWatch.HotToken = g_objFrmOrder.Token Then
                g_objFrmOrder.BidPrice = ofrmMktWatch.HotBidRate
                g_objFrmOrder.BidQty = ofrmMktWatch.HotBidQty
                g_objFrmOrder.OffQty = ofrmMktWatch.HotOffQty
                g_objFrmOrder.OffPrice = ofrmMktWatch.HotOffRate
                g_objFrmOrder.LastRate = ofrmMktWatch.HotLastRate
                Exit For
              End If
            ElseIf TypeOf ActiveChild Is frmMarketDepth Then
              ofrmMktDepth = DirectCast(ActiveChild, frmMarketDepth)
              If ofrmMktDepth.Token = g_objFrmOrder.Token Then
                g_objFrmOrder.BidPrice = ofrmMktDepth.BidRate
                g_objFrmOrder.BidQty = ofrmMktDepth.BidQty
                g_objFrmOrder.OffQty = ofrmMktDepth.OffQty
                g_objFrmOrder.OffPrice = ofrmMktDepth.OffRate
                g_objFrmOrder.LastRate = ofrmMktDepth.LastRate
              End If
            End If
          Next ActiveChild
      End Select

      With g_objFrmOrder
        ' Shown only when a token is set and the request is Place; a fresh form depends on the
        ' case above setting both, while a reused form may carry them over from an earlier call.
        If .Token <> 0 AndAlso .RequestType = eRequestType.Place Then
          .IsOCOOrder = bOCOOrder
          ' Removing before adding keeps exactly one subscription however many times the same
          ' instance is reopened.
          RemoveHandler g_objFrmOrder.FormClosed, AddressOf OnOrderFormClosed
          AddHandler g_objFrmOrder.FormClosed, AddressOf OnOrderFormClosed
          .ReqForm = ActForm
          .OrderType = OrderType
          .MdiParent = g_objMDINeutrino
          ' Renaming makes a later call with this form as ActForm hit the "g_objFrmOrder" refresh
          ' case.
          .Name = "g_objFrmOrder"
          .Show()
          .Focus()
        End If
      End With

    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub

  Private Sub OnOrderFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
    Try
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub

  Public Function PopOrdPkt(ByVal stOER As OrderRequest) As OrderPacket
    ' Builds a packet for an existing order from its request record, carrying the old order IDs,
    ' volumes and times for a later modify or cancel. The result is created before the Try, so on
    ' an exception the caller gets the packet filled up to the failing step.
    PopOrdPkt = New OrderPacket()
    Try
      With stOER
        PopOrdPkt.Token = .Token
        ' Market lot, and below trade-to-trade and tick size, come from the scrip master by token,
        ' not from the request.
        PopOrdPkt.MarketLot = g_objScripMaster.GetMarketLot(PopOrdPkt.Token)
        PopOrdPkt.Segment = .Segment
        PopOrdPkt.OrderType = .OrderType
        PopOrdPkt.Symbol = .Symbol
        PopOrdPkt.Series = .Series
        PopOrdPkt.ExpiryDate = .ExpiryDate
        PopOrdPkt.StrikeRate = .StrikePrice
        PopOrdPkt.OptionType = .InstType.ToString
        PopOrdPkt.InstType = .InstType
        PopOrdPkt.UnderlyingType = .UnderlyingType
        PopOrdPkt.OrderQty = .PendQty

        PopOrdPkt.AtMarket = .AtMarket
        PopOrdPkt.OrderPrice = .LimitPrice
        PopOrdPkt.StopLoss = .StopLoss
        ' Trigger price is copied only for stop-loss orders; otherwise it keeps the packet's
        ' default.
        If .StopLoss Then PopOrdPkt.TriggerPrice = .TriggerPrice
        PopOrdPkt.SLTriggered = .SLTriggered
        PopOrdPkt.PreOpen = .PreOpen
        PopOrdPkt.ProdType = .ProdType

        ' Disclosed quantity is capped at the pending quantity: pending 40 with disclosed 100
        ' gives 40, while pending 40 with disclosed 10 keeps 10.
        If .PendQty < .DiscQty Then
          PopOrdPkt.DiscQty = .PendQty
        Else
          PopOrdPkt.DiscQty = .DiscQty
        End If

        PopOrdPkt.IOC = False
        PopOrdPkt.SquareOff = False
        PopOrdPkt.TradeToTrade = g_objScripMaster.IsTrade2Trade(PopOrdPkt.Token)

        PopOrdPkt.OldOrderNumber = .ExchOrderID
        ' The IM order number is carried only for the NSE F&O, NSE cash and MCX commodity
        ' segments.
        If .Segment = ExchSegment.NSEFO OrElse .Segment = ExchSegment.NSECash OrElse .Segment = ExchSegment.MCXComm Then
          PopOrdPkt.OldIMOrdNo = .IMOrderID
        End If
        PopOrdPkt.OldOrderVolume = .Qty
        PopOrdPkt.OldTradedQty = .TrdQty
        PopOrdPkt.OldBrokerOrderID = .BrokerOrderID

        ' For NSE currency, BSE F&O, BSE currency and MCX-SX cash, a nonzero last modified time
        ' replaces the exchange order time; every other segment, or a zero modified time, keeps
        ' the original exchange order time.
        If (PopOrdPkt.Segment = ExchSegment.NSECurr OrElse PopOrdPkt.Segment = ExchSegment.BSEFO OrElse _
           PopOrdPkt.Segment = ExchSegment.BSECurr OrElse PopOrdPkt.Segment = ExchSegment.MCXSXCASH) AndAlso ._LastModifiedTime <> 0 Then
          PopOrdPkt.ExchOrderTime = ._LastModifiedTime
        Else
          PopOrdPkt.ExchOrderTime = ._ExchOrderTime
        End If
        PopOrdPkt.LastModifTime = ._LastModifiedTime
        PopOrdPkt.ExchTradeTime = ._LastTradedTime
        PopOrdPkt.OrderPlacedBy = gblVar.UserID
        PopOrdPkt.OrderPlacedFor = .ClientCode
        PopOrdPkt.Owner = .Owner
        PopOrdPkt.TickSize = g_objScripMaster.GetTickSize(PopOrdPkt.Token)
        PopOrdPkt.TerminalID = .TerminalID
        PopOrdPkt.ValidityDate = .ValidityDate
        PopOrdPkt.TimeInForce = .TimeInForce
        PopOrdPkt.NNFField = .NNFField
        PopOrdPkt.ECIP = .ECIP
        PopOrdPkt.AfterHours = False
      End With
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Function


  Public Function PopOrdPkt(ByVal stTrdConf As TradeConf) As OrderPacket
    ' Builds a square-off packet from a trade confirmation: the quantity is the absolute traded
    ' quantity, so -25 becomes 25, with price and trigger zeroed and SquareOff set, while the side
    ' is copied from the confirmation unchanged.
    PopOrdPkt = New OrderPacket()
    Try
      With stTrdConf
        PopOrdPkt.Token = .Token
        PopOrdPkt.Segment = .Segment
        PopOrdPkt.OrderType = .OrderType
        PopOrdPkt.OrderQty = System.Math.Abs(.TrdQty)

        PopOrdPkt.AtMarket = False
        PopOrdPkt.ProdType = .ProdType
        If PopOrdPkt.AtMarket = False Then PopOrdPkt.OrderPrice = 0.0!
        PopOrdPkt.StopLoss = False
        PopOrdPkt.TriggerPrice = 0.0!
        PopOrdPkt.MarketLot = g_objScripMaster.GetMarketLot(PopOrdPkt.Token)
        PopOrdPkt.IOC = False
        PopOrdPkt.SquareOff = True
        PopOrdPkt.TradeToTrade = g_objScripMaster.IsTrade2Trade(PopOrdPkt.Token)
        PopOrdPkt.OrderPlacedBy = gblVar.UserID
        PopOrdPkt.OrderPlacedFor = .ClientCode
        PopOrdPkt.TickSize = g_objScripMaster.GetTickSize(PopOrdPkt.Token)
        PopOrdPkt.AfterHours = False
      End With
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Function

  '*******************************************************************************
  ' Name       : PopOrdPkt
  ' Purpose    : This routine is used to populate the instance of order packet and 
  '              call order form
  '*******************************************************************************
  Public Function PopOrdPkt(ByVal iToken As UInt32, ByVal Seg As ExchSegment, ByVal OrdTyp As eOrderType, ByVal iQty As Int32) As OrderPacket
    ' Builds a default packet from a token alone: limit price 0, no stop loss, zero disclosed
    ' quantity, SquareOff on, and the client taken from gblVar.ClCdForOrder. OpenOrderForm
    ' overrides the client, and for the order book also SquareOff, after calling this.
    PopOrdPkt = New OrderPacket
    Try
      With PopOrdPkt
        .Token = iToken
        .Segment = Seg

        .OrderType = OrdTyp
        .OrderQty = iQty

        .AtMarket = False
        If .AtMarket = False Then : .OrderPrice = 0.0! : End If
        .StopLoss = False
        .TriggerPrice = 0.0!

        .DiscQty = 0
        .IOC = False
        .SquareOff = True
        .TradeToTrade = g_objScripMaster.IsTrade2Trade(PopOrdPkt.Token)
        .OrderPlacedBy = gblVar.UserID
        .OrderPlacedFor = gblVar.ClCdForOrder
        .MarketLot = g_objScripMaster.GetMarketLot(PopOrdPkt.Token)
        .TickSize = g_objScripMaster.GetTickSize(PopOrdPkt.Token)
        .AfterHours = False
      End With
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Function

  Public Function PopOrdPkt(ByVal stOER As SPDOrderRequest) As SPDOrderPacket
    ' Spread version of the request overload, with the same disclosed quantity cap and the same
    ' segment rules for the IM order number and exchange time; market lot, trade-to-trade flag and
    ' tick size come from the first leg's token.
    PopOrdPkt = New SPDOrderPacket
    Try
      With stOER
        PopOrdPkt.Leg1Inst = .Leg1Inst
        PopOrdPkt.Leg2Inst = .Leg2Inst
        PopOrdPkt.MarketLot = g_objScripMaster.GetMarketLot(PopOrdPkt.Leg1Inst.Token)
        PopOrdPkt.Segment = .Segment
        PopOrdPkt.UnderlyingType = .UnderlyingType
        PopOrdPkt.OrderQty = .PendQty

        PopOrdPkt.AtMarket = .AtMarket
        PopOrdPkt.OrderPrice = .LimitPrice
        PopOrdPkt.StopLoss = .StopLoss
        If .StopLoss Then PopOrdPkt.TriggerPrice = .TriggerPrice
        PopOrdPkt.SLTriggered = .SLTriggered
        PopOrdPkt.PreOpen = .PreOpen
        PopOrdPkt.ProdType = .ProdType

        If .PendQty < .DiscQty Then
          PopOrdPkt.DiscQty = .PendQty
        Else
          PopOrdPkt.DiscQty = .DiscQty
        End If
        PopOrdPkt.IOC = False
        PopOrdPkt.SquareOff = False
        PopOrdPkt.TradeToTrade = g_objScripMaster.IsTrade2Trade(PopOrdPkt.Leg1Inst.Token)

        PopOrdPkt.OldOrderNumber = .ExchOrderID
        If .Segment = ExchSegment.NSEFO OrElse .Segment = ExchSegment.NSECash OrElse .Segment = ExchSegment.MCXComm Then
          PopOrdPkt.OldIMOrdNo = .IMOrderID
        End If
        PopOrdPkt.OldOrderVolume = .Qty
        PopOrdPkt.OldTradedQty = .TrdQty
        PopOrdPkt.OldBrokerOrderID = .BrokerOrderID

        If (PopOrdPkt.Segment = ExchSegment.NSECurr OrElse PopOrdPkt.Segment = ExchSegment.BSEFO OrElse _
           PopOrdPkt.Segment = ExchSegment.BSECurr OrElse PopOrdPkt.Segment = ExchSegment.MCXSXCASH) AndAlso ._LastModifiedTime <> 0 Then
          PopOrdPkt.ExchOrderTime = ._LastModifiedTime
        Else
          PopOrdPkt.ExchOrderTime = ._ExchOrderTime
        End If
        PopOrdPkt.ExchTradeTime = ._LastTradedTime
        PopOrdPkt.OrderPlacedBy = gblVar.UserID
        PopOrdPkt.OrderPlacedFor = .ClientCode
        PopOrdPkt.TickSize = g_objScripMaster.GetTickSize(PopOrdPkt.Leg1Inst.Token)
        PopOrdPkt.TerminalID = .TerminalID
        PopOrdPkt.ValidityDate = .ValidityDate
        PopOrdPkt.TimeInForce = .TimeInForce
        PopOrdPkt.NNFField = .NNFField
        PopOrdPkt.ECIP = .ECIP
        PopOrdPkt.AfterHours = False
      End With
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Function

  '*******************************************************************************
  ' Name       : UpdateScripMaster
  ' Purpose    : this sub is intented to update the scrips list on the dropdown
  '              window by exploring each of the toolstrip already placed on the
  '              forms
  '*******************************************************************************
  Public Sub UpdateScripMaster()
    ' Walks the MDI children and rebuilds the scrip toolbar of each market watch, both standalone
    ' ones and those hosted as the first control of every tab page in a tabbed window. Children
    ' are matched by Name, and the tabbed case also checks the type before casting.
    Try
      Dim ofrmTabsMW As frmTabsMW, ofrmMktWatch As frmMarketWatch
      For Each ActiveChild As Form In g_objMDINeutrino.MdiChildren
        If ActiveChild.Name.ToUpper() = "frmTabsMW".ToUpper() Then
          If TypeOf (ActiveChild) Is frmTabsMW Then
            ofrmTabsMW = DirectCast(ActiveChild, frmTabsMW)
            For Each ofrmTab As TabPage In ofrmTabsMW.tabForms.TabPages
              If TypeOf ofrmTab.Controls.Item(0) Is frmMarketWatch Then
                ofrmMktWatch = DirectCast(ofrmTab.Controls.Item(0), frmMarketWatch)
                ofrmMktWatch.PopulateScripSelToolBar()
              End If
            Next
          End If
        ElseIf ActiveChild.Name.ToUpper() = "frmMarketWatch".ToUpper() Then
          ofrmMktWatch = DirectCast(ActiveChild, frmMarketWatch)
          ofrmMktWatch.PopulateScripSelToolBar()
        End If
      Next ActiveChild
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub

#Region "Indices"
  '*******************************************************************************
  ' Name       : UpdateIdxGblVar
  ' Purpose    : Function to keep updating the index list in memory for currently 
  '*******************************************************************************
  Public Sub UpdateIdxGblVar(ByVal stIdx As Indices)
    Try
      ' An empty array updates nothing; each element goes through the single-index overload, which
      ' skips zero values.
      For intCntr As Integer = 0 To stIdx.Indices.Length - 1
        UpdateIdxGblVar(stIdx.Indices(intCntr))
      Next intCntr
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub


  Private Sub PopIndex(ByRef Index As stIndex, ByVal sngIdxValue As Single, ByVal sngPrevClose As Single)
    Try
      ' Index is ByRef, so the caller's stored entry is changed directly. The value is always
      ' replaced, and the change is computed against the passed previous close, falling back to
      ' the stored one when the passed one is 0. Example: value 110 against close 100 gives change
      ' 10 and percent ((110/100)-1)*100 = 10. With no nonzero close, both are set to 0 and no
      ' division is made.
      Index.IndexValue = sngIdxValue

      If sngPrevClose = 0 Then sngPrevClose = Index.PrevClose

      If sngPrevClose = 0 Then
        Index.Change = 0 : Index.PercentChange = 0
      Else
        Index.Change = sngIdxValue - sngPrevClose
        Index.PercentChange = ((sngIdxValue / sngPrevClose) - 1) * 100
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub

  Public Sub UpdateIdxGblVar(ByVal stIdx As Index)
    Dim bFound As Boolean
    Dim iIdxCode As Short
    Dim stMDIIdx As stMDIIndex
    Try
      ' A zero value is treated as no data and leaves the table untouched.
      If stIdx.IndexValue = 0 Then Exit Sub

      ' NIFTY50's name is replaced by the enum member name before the name comparison below.
      If stIdx.IndexCode = eIndices.NIFTY50 Then stIdx.IndexName = stIdx.IndexCode.ToString

      stMDIIdx = New stMDIIndex
      iIdxCode = CShort(stIdx.IndexCode)
      bFound = g_slIndices.Contains(iIdxCode)
      If bFound Then
        stMDIIdx = CType(g_slIndices(iIdxCode), stMDIIndex)
        ' An entry counts as found only when both the code and the trimmed name match, ignoring
        ' case; the same code with another name goes to the branch below.
        bFound = String.Compare(stMDIIdx.Index.IndexName.Trim(), stIdx.IndexName, True) = 0
      End If

      If bFound Then
        PopIndex(stMDIIdx.Index, stIdx.IndexValue, stIdx.ClosingIndex)
        g_slIndices(iIdxCode) = stMDIIdx
      ElseIf stIdx.IndexName <> String.Empty Then
        stMDIIdx.Index.IndexID = CShort(stIdx.IndexCode)
        stMDIIdx.Index.IndexName = stIdx.IndexName
        PopIndex(stMDIIdx.Index, stIdx.IndexValue, stIdx.ClosingIndex)
        If g_slIndices.Contains(iIdxCode) Then
          g_slIndices(iIdxCode) = stMDIIdx
        Else
          g_slIndices.Add(iIdxCode, stMDIIdx)
        End If
      End If
    Catch ex As Exception
      ErrorLog(ex)
    End Try
  End Sub
#End Region
End Module
