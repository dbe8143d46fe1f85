' Stand-in for the broker's market information answers: the commodity (MCXComm) and currency
' (NSECurr) scrip masters in the layouts the terminal reads, contract descriptions and the spread
' comparison, all computed from the scrips of clsMarket.
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Public Module mdlMarketInfo
    ''' <summary>Sends the master of a commodity or currency segment; False for the other segments.
    ''' Commodities go as CommMasterDnldResp pages of 100, the last one marked complete; currency
    ''' futures as mdlRC.SendFNOMaster sends them.</summary>
    Public Function SendMaster(ByVal oConn As clsConn, ByVal Seg As ExchSegment, ByVal lScrips As List(Of clsMarket.clsScrip), ByVal bFull As Boolean, ByVal iUpdated As UInteger) As Boolean
        Select Case Seg
            Case ExchSegment.MCXComm
                Dim alRows As List(Of CommMasterDnldArray) = lScrips.Select(Function(o) New CommMasterDnldArray With {
                    .ScripCode = o.Token, .Symbol = o.Symbol, .MktLot = CUInt(o.MktLot), .Expiry = ExpirySecs(o), .TickSize = o.TickSize,
                    .LastRate = o.Last, .PreviousClose = o.PrevClose, .RecordUpdatedOn = iUpdated, .Multiplier = 1, .PriceMultiplier = 1,
                    .CommodityGRP = o.Series, .inst_name = "FUTCOM", .CPType = o.CPType, .Allwd2Trd = True, .Quotation_Unit = "1", .Price_Quotation = "1"}).ToList
                oConn.SendPages(MessageCodes.MCXCommMasterDwnldResp, alRows, CommMasterDnldResp.cNOOFRECS,
                          Function(a, b) New CommMasterDnldResp With {.Segment = Seg, .Details = a, .Full = bFull, .DownloadComplete = b})
            Case ExchSegment.NSECurr
                mdlRC.SendFNOMaster(oConn, Seg, lScrips, bFull, iUpdated)
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>The spread comparison: a row per underlying with futures, its cash scrip as the spot and
    ''' its futures by expiry as near, next and far, at their last prices. The tokens are subscribed, so
    ''' the window's cells follow the quotes.</summary>
    Public Sub SendSpdComp(ByVal oConn As clsConn)
        Dim dt As New DataTable("SpdComp")
        For Each sCol As String In New String() {"Name", "SpotToken", "Spot", "NearToken", "Near", "NextToken", "Next", "FarToken", "Far"}
            dt.Columns.Add(sCol, If(sCol = "Name", GetType(String), If(sCol.EndsWith("Token"), GetType(UInteger), GetType(Single))))
        Next
        Dim lFut As List(Of clsMarket.clsScrip) = g_objMarket.GetScrips(ExchSegment.NSEFO).Where(Function(o) o.CPType = "XX").OrderBy(Function(o) o.Expiry).ToList
        For Each sSymbol As String In lFut.Select(Function(o) o.Symbol).Distinct
            Dim aRow As New List(Of Object) From {sSymbol}
            Dim lLegs As New List(Of clsMarket.clsScrip) From {g_objMarket.GetScrips(ExchSegment.NSECash).FirstOrDefault(Function(o) o.Symbol = sSymbol)}
            lLegs.AddRange(lFut.Where(Function(o) o.Symbol = sSymbol).Take(3))
            While lLegs.Count < 4 : lLegs.Add(Nothing) : End While
            For Each o As clsMarket.clsScrip In lLegs
                aRow.Add(If(o Is Nothing, 0UI, o.Token))
                aRow.Add(If(o Is Nothing, 0.0F, g_objMarket.GetMktWatch(o).LastRate))
                If o Is Nothing Then Continue For
                SyncLock oConn.htTokens
                    oConn.htTokens(o.Token) = o
                End SyncLock
            Next
            dt.Rows.Add(aRow.ToArray)
        Next
        oConn.SendTable(MessageCodes.SpdComp, dt)
    End Sub

    ''' <summary>The contract description of the scrip asked for, from its line in scrips.csv: lot, tick,
    ''' the day's price band (as the watch's circuits, 20% either way), margins of a tenth of the contract value, and
    ''' the futures of its underlying before and after it as near and far products.</summary>
    Public Sub SendContractDesc(ByVal oConn As clsConn, ByVal byBody() As Byte)
        Dim o As clsMarket.clsScrip = g_objMarket.GetScrip(CType(Bytes2Struct(byBody, GetType(ScripDetailRequest)), ScripDetailRequest).ScripCode(0))
        If o Is Nothing Then Return
        Dim stMW As MktWatch = g_objMarket.GetMktWatch(o)
        Dim sBand As String = stMW.LowerCircuit.ToString("0.00##") & " - " & stMW.UpperCircuit.ToString("0.00##")
        Dim sngMargin As Single = CSng(Math.Round(o.PrevClose * o.MktLot * 0.1, 2))
        Dim lFut As List(Of clsMarket.clsScrip) = g_objMarket.GetScrips(o.Segment).Where(Function(f) f.Symbol = o.Symbol AndAlso f.CPType = "XX").OrderBy(Function(f) f.Expiry).ToList
        Dim st As New ContractDesc With {.ScripCode = o.Token, .Name = o.Symbol, .Information = o.Name, .ULAsset = o.Symbol, .CommGrp = o.Series,
            .DeliveryUnit = "1", .DeliverableQty = o.MktLot, .TradingCurrency = "INR", .SettingCurrency = "INR", .BasePrice = o.PrevClose,
            .QuotationUnit = "1", .TradingLot = o.MktLot.ToString, .TradingUnit = "1", .PriceTick = o.TickSize, .DPR = sBand, .LifeTimePriceRange = "20%",
            .MktLot = o.MktLot.ToString, .PriceNumerator = 1, .PriceDenominator = 1, .GeneralNumerator = 1, .GeneralDenominator = 1, .PriceQuotation = "1",
            .InitMargin = 10, .InitBuyMargin = sngMargin, .InitSellMargin = sngMargin, .Multiplier = 1, .MaxOrderSize = 100,
            .MaxOrderValue = CInt(Math.Min(Integer.MaxValue, o.PrevClose * o.MktLot * 100)), .Specification = o.Name, .LifeTimePR = sBand, .Location = "",
            .BoardLotQty = o.MktLot, .MinLotQty = o.MktLot, .FreezeQty = o.MktLot * 100}
        If o.Expiry <> Nothing Then
            st.ContStartDt = o.Expiry.AddMonths(-3)
            st.ContEndDt = o.Expiry
            Dim i As Integer = lFut.FindIndex(Function(f) f.Expiry >= o.Expiry)
            If i > 0 Then st.Near_Month_Inst = CInt(lFut(i - 1).Token)
            If i >= 0 AndAlso i + 1 < lFut.Count Then st.Far_Month_Inst = CInt(lFut(i + 1).Token)
        End If
        oConn.Send(MessageCodes.ContractDesc, st)
    End Sub

    ''' <summary>Commodity expiries are stored as seconds from 1980 at the start of the expiry day (the
    ''' terminal matches them with no 14:30 offset).</summary>
    Private Function ExpirySecs(ByVal o As clsMarket.clsScrip) As UInteger
        Return CUInt(SecondsFrom1980(o.Expiry))
    End Function
End Module
