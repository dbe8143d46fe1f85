' Keeps a net position book per client and instrument, built from trade confirmations and market
' prices. Each position holds quantities, values, average rates, and booked and MTM profit, both
' for the full position and for a net that leaves out X (BoD) trades. Positions are keyed
' "token|client", with "|prodtype" appended for NSE and BSE cash. They live either as NetPosn
' structures in m_htPosn (AddUpdate, published by Struct2Dt) or directly as rows of the table dt
' (AddUpdateOnTrdConf). When the FIFO preference is set, each trade is also pushed onto per-key
' buy, sell and X lists in m_htFIFOStack, which CalcNetValue and GetNetVal walk to value the open
' quantity. UpdateCurrRate feeds last prices into both stores and recomputes profit through
' CalcBkdPL, and CreateDt must run before any row is written.
Imports GalneVex.Custom
Imports GalneVex.CashNSE_Trans
Imports xTrnsData
Imports ClassLibrary

Public Class clsNPNew
    Inherits clsRepNew
    Sub New(ByVal sUserID As String)
        MyBase.New(sUserID)
    End Sub

    ''' <summary>
    ''' Maps the position key to a boxed NetPosn. Because NetPosn is a structure, a value read from
    ''' here is a copy, so every change must be stored back under the same key, as AddUpdate and
    ''' UpdateCurrRate do.
    ''' </summary>
    Private m_htPosn As New Hashtable
    ''' <summary>
    ''' Maps the same position key to a three-element ArrayList array: index 0 holds buy lots, 1
    ''' sell lots and 2 X lots, each a QtyValue with quantity and total value. A key is present only
    ''' once a trade has reached Add2FIFOStack, and CalcBkdPL uses that presence to choose how
    ''' booked and MTM profit are split.
    ''' </summary>
    Private m_htFIFOStack As New Hashtable
    Public Property FIFOStack() As Hashtable
        Get
            ' Hashtable.Clone is shallow, so the caller gets its own key table but shares the
            ' ArrayList arrays inside it with this instance; the setter, by contrast, adopts the
            ' passed table itself.
            Return m_htFIFOStack.Clone
        End Get
        Set(ByVal Value As Hashtable)
            m_htFIFOStack = Value
        End Set
    End Property

    ''' <summary>
    ''' One lot or one running total. Value is already multiplied by market lot and multiplication
    ''' factor, so Value divided by Qty is a per-quantity amount in those units. Rate is filled only
    ''' for the totals in NetPosn; stack entries leave it at zero.
    ''' </summary>
    <Serializable()> _
    Private Structure QtyValue
        Dim Qty As Integer
        Dim Value As Double
        Dim Rate As Single
    End Structure

    ''' <summary>
    ''' Running position for one key. Buy, Sell and BoD each accumulate one side; Net moves with all
    ''' three, while IDNet moves only with buys and sells, so it leaves out X quantity. CurrRate is
    ''' the last price written by UpdateCurrRate, and the four profit fields hold CalcBkdPL's
    ''' results.
    ''' </summary>
    Private Structure NetPosn
        Dim ClientCode As String
        Dim Segment As ExchSegment
        Dim Token As UInt32
        Dim Name As String
        Dim T2T As String
        Dim BoD As QtyValue
        Dim Buy As QtyValue
        Dim Sell As QtyValue
        Dim Net As QtyValue
        Dim IDNet As QtyValue
        Dim CurrRate As Single
        Dim BkdPL As Double
        Dim MTMPL As Double
        Dim IDBkdPL As Double
        Dim IDMTMPL As Double
        Dim ProdType As Integer
        Dim TrdConf As TradeConf
    End Structure
    ''' <summary>
    ''' Applies one trade confirmation to the NetPosn kept in m_htPosn without touching dt;
    ''' Struct2Dt copies these positions into rows afterwards.
    ''' </summary>
    Public Function AddUpdate(ByVal stTrdConf As TradeConf) As DataRow
        Dim dr As DataRow = Nothing
        Try
            ' Example: token 500325 for client C01 in BSE cash with product type 1 gives
            ' "500325|C01|1". In other segments the product type is left out, so all product types
            ' share one position.
            Dim sKey As String = stTrdConf.Token & "|" & stTrdConf.ClientCode
            If stTrdConf.Segment = ExchSegment.NSECash Or stTrdConf.Segment = ExchSegment.BSECash Then
                sKey += "|" & stTrdConf.ProdType
            End If
            ' A zero factor is replaced by 1 so that values are not zeroed and the rate divisions
            ' below do not divide by zero.
            Dim fMultFact As Single = g_objScripMaster.GetMultFactor(stTrdConf.Token)
            If fMultFact = 0 Then fMultFact = 1
            Dim cp As New NetPosn

            If m_htPosn.Contains(sKey) Then cp = m_htPosn.Item(sKey)
            cp.Token = stTrdConf.Token
            cp.ClientCode = stTrdConf.ClientCode
            cp.Segment = stTrdConf.Segment
            ' Currency and commodity segments store product type 0, though only the two cash
            ' segments put the product type into the key.
            Select Case stTrdConf.Segment
                Case ExchSegment.NSECurr, ExchSegment.BSECurr, ExchSegment.MCXComm, ExchSegment.NCDEXComm, ExchSegment.MCXSXCASH, ExchSegment.ICEXComm
                    cp.ProdType = 0
                Case Else
                    cp.ProdType = stTrdConf.ProdType
            End Select


            ' Only NSE F&O and the MCX and NCDEX commodity segments count quantity in lots;
            ' elsewhere the lot size stays 1, so quantity is in units.
            Dim mlot As Integer = 1
            Select Case stTrdConf.Segment
                Case ExchSegment.NSEFO, ExchSegment.MCXComm, ExchSegment.NCDEXComm
                    mlot = g_objScripMaster.GetMarketLot(stTrdConf.Token)

            End Select
            cp.Name = g_objScripMaster.GetSymbol(stTrdConf.Token, "L")
            If stTrdConf.OrderType = eOrderType.BUY Then
                cp.Buy.Qty += stTrdConf.TrdQty
                ' Value is quantity times lot size times price times factor, and the rate divides
                ' lot size and factor back out. Example: 2 lots of 50 at 100 with factor 1 add
                ' 10000 to value, and the rate is 10000 / (2 * 50) / 1 = 100.
                cp.Buy.Value += stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                cp.Buy.Rate = Divide(cp.Buy.Value, (cp.Buy.Qty * mlot)) / fMultFact
                cp.Net.Qty += stTrdConf.TrdQty
                cp.IDNet.Qty += stTrdConf.TrdQty
                ' In FIFO mode the net value is not accumulated but recomputed from the lot lists
                ' after the new lot is pushed, so Add2FIFOStack must run before CalcNetValue.
                ' Otherwise value moves by the trade amount, which gives a weighted-average cost.
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sKey, "B", stTrdConf.TrdQty, stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact)
                    cp.Net.Value = CalcNetValue(sKey, cp.Net.Qty, False)
                    cp.IDNet.Value = CalcNetValue(sKey, cp.IDNet.Qty, True)
                Else
                    cp.Net.Value += stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                    cp.IDNet.Value += stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                End If
                cp.Net.Rate = Divide(cp.Net.Value, (cp.Net.Qty * mlot)) / fMultFact
                cp.IDNet.Rate = Divide(cp.IDNet.Value, (cp.IDNet.Qty * mlot)) / fMultFact

            ElseIf stTrdConf.OrderType = eOrderType.SELL Then
                cp.Sell.Qty += stTrdConf.TrdQty
                cp.Sell.Value += stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                cp.Sell.Rate = Divide(cp.Sell.Value, (cp.Sell.Qty * mlot)) / fMultFact
                ' A sell lowers both net quantities and, outside FIFO mode, subtracts the sale
                ' amount, so a short position ends with negative quantity and negative value while
                ' the net rate stays positive.
                cp.Net.Qty -= stTrdConf.TrdQty
                cp.IDNet.Qty -= stTrdConf.TrdQty
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sKey, "S", stTrdConf.TrdQty, stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact)
                    cp.Net.Value = CalcNetValue(sKey, cp.Net.Qty, False)
                    cp.IDNet.Value = CalcNetValue(sKey, cp.IDNet.Qty, True)
                Else
                    cp.Net.Value -= stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                    cp.IDNet.Value -= stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                End If
                cp.Net.Rate = Divide(cp.Net.Value, (cp.Net.Qty * mlot)) / fMultFact
                cp.IDNet.Rate = Divide(cp.IDNet.Value, (cp.IDNet.Qty * mlot)) / fMultFact

            ElseIf stTrdConf.OrderType = eOrderType.X Then
                ' X trades feed the BoD totals and the full net only; IDNet is left alone so it
                ' keeps reflecting buys and sells alone.
                cp.BoD.Qty += stTrdConf.TrdQty
                cp.BoD.Value += stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                cp.BoD.Rate = Divide(cp.BoD.Value, (cp.BoD.Qty * mlot)) / fMultFact
                cp.Net.Qty += stTrdConf.TrdQty
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sKey, "X", stTrdConf.TrdQty, stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact)
                    cp.Net.Value = CalcNetValue(sKey, cp.Net.Qty, False)
                Else
                    cp.Net.Value += stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                End If
                cp.Net.Rate = Divide(cp.Net.Value, (cp.Net.Qty * mlot)) / fMultFact
            End If

            ' Folds BoD into the side its sign belongs to. A positive BoD is added to the buys; a
            ' negative one is added by magnitude to the sells, because subtracting a negative
            ' quantity and value increases them. A zero BoD takes the else branch and changes
            ' nothing.
            Dim iBoDQty As Integer = cp.BoD.Qty
            Dim iBuyQty As Integer = cp.Buy.Qty
            Dim iSellQty As Integer = cp.Sell.Qty
            Dim dPurchVal As Double = cp.BoD.Value
            Dim dBuyVal As Double = cp.Buy.Value
            Dim dSellVal As Double = cp.Sell.Value
            If iBoDQty > 0 Then
                iBuyQty = iBuyQty + iBoDQty
                dBuyVal += dPurchVal
            Else
                iSellQty = iSellQty - iBoDQty
                dSellVal -= dPurchVal
            End If
            ' Average-price booked profit on the matched quantity. Example: buys of 10 for 1000
            ' and sells of 6 for 660 give min(10, 6) * (110 - 100) = 60. CalcBkdPL uses it only
            ' when no lot lists exist for the key.
            Dim sngBkdPL As Single = Math.Min(iBuyQty, iSellQty) * (Divide(dSellVal, iSellQty) - Divide(dBuyVal, iBuyQty))
            ' The full position passes the BoD value so that total profit counts the opening cost;
            ' the second call passes 0 because IDNet leaves X trades out. Both calls share the
            ' same buy and sell values and the same average-price booked figure.
            Dim dblBkdMtm() As Double = CalcBkdPL(sKey, cp.Net.Qty, cp.Net.Value, cp.CurrRate, cp.BoD.Value, cp.Buy.Value, cp.Sell.Value, mlot, fMultFact, sngBkdPL)
            Dim dblIDBkdMtm() As Double = CalcBkdPL(sKey, cp.IDNet.Qty, cp.IDNet.Value, cp.CurrRate, 0, cp.Buy.Value, cp.Sell.Value, mlot, fMultFact, sngBkdPL)
            cp.BkdPL = dblBkdMtm(0)
            cp.MTMPL = dblBkdMtm(1)
            cp.IDBkdPL = dblIDBkdMtm(0)
            cp.IDMTMPL = dblIDBkdMtm(1)
            ' The last confirmation applied is kept with the position and ends up in the UserData
            ' column.
            cp.TrdConf = stTrdConf
            ' Writing back is required because cp is a copy of the stored structure.
            If m_htPosn.Contains(sKey) Then
                m_htPosn.Item(sKey) = cp
            Else
                m_htPosn.Add(sKey, cp)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Applies one trade confirmation directly to its row in dt, creating the row when none
    ''' matches, and returns that row; m_htPosn is not touched.
    ''' </summary>
    Public Function AddUpdateOnTrdConf(ByVal stTrdConf As TradeConf) As DataRow
        Dim dr As DataRow = Nothing
        Try
            ' The filter picks the same position the hash key does: token and client, plus product
            ' type for NSE and BSE cash.
            Dim sFilter As String = "scripcode=" & stTrdConf.Token & " and clientcode='" & stTrdConf.ClientCode & "'"
            If stTrdConf.Segment = ExchSegment.NSECash Or stTrdConf.Segment = ExchSegment.BSECash Then
                sFilter += "and prodtype=" & stTrdConf.ProdType
            End If
            Dim drows() As DataRow = dt.Select(sFilter)
            If drows.Length > 0 Then
                dr = drows(0)
            Else
                dr = dt.Rows.Add()
            End If

            Dim fMultFact As Single = g_objScripMaster.GetMultFactor(stTrdConf.Token)
            If fMultFact = 0 Then fMultFact = 1

            dr.Item("scripcode") = stTrdConf.Token
            dr.Item("ClientCode") = stTrdConf.ClientCode
            ' ClientName is written only when the client is found in g_htClients.
            If g_htClients.ContainsKey(stTrdConf.ClientCode) Then dr.Item("ClientName") = g_htClients.Item(stTrdConf.ClientCode)
            dr.Item("Exch") = GetExch(stTrdConf.Segment)
            dr.Item("ExchType") = GetExchType(stTrdConf.Segment)

            Select Case stTrdConf.Segment
                Case ExchSegment.NSECurr, ExchSegment.BSECurr, ExchSegment.MCXComm, ExchSegment.NCDEXComm, ExchSegment.MCXSXCASH, ExchSegment.ICEXComm
                    dr.Item("ProdType") = 0
                Case Else
                    dr.Item("ProdType") = stTrdConf.ProdType
            End Select


            Dim mlot As Integer = 1
            Select Case stTrdConf.Segment
                Case ExchSegment.NSEFO, ExchSegment.MCXComm, ExchSegment.NCDEXComm
                    mlot = g_objScripMaster.GetMarketLot(stTrdConf.Token)
            End Select

            If stTrdConf.SecID = "" Then dr.Item("ScripCode") = stTrdConf.Token
            dr.Item("Name") = g_objScripMaster.GetSymbol(stTrdConf.Token, "L")
            ' Built exactly like the key in AddUpdate and UpdateCurrRate, so lot lists found under
            ' it belong to this row.
            Dim sSrchKey As String = stTrdConf.Token & "|" & stTrdConf.ClientCode
            If stTrdConf.Segment = ExchSegment.NSECash Or stTrdConf.Segment = ExchSegment.BSECash Then
                sSrchKey += "|" & stTrdConf.ProdType
            End If
            If stTrdConf.OrderType = eOrderType.BUY Then
                dr.Item("BuyQty") = Conv2Int(dr.Item("BuyQty")) + stTrdConf.TrdQty
                dr.Item("BuyValue") = Conv2Dbl(dr.Item("BuyValue")) + stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                dr.Item("AvgBuyRate") = Divide(Conv2Dbl(dr.Item("Buyvalue")), (Conv2Int(dr.Item("BuyQty")) * mlot)) / fMultFact
                dr.Item("NetQty") = Conv2Int(dr.Item("NetQty")) + stTrdConf.TrdQty
                dr.Item("IDNetQty") = Conv2Int(dr.Item("IDNetQty")) + stTrdConf.TrdQty

                ' Same two valuation modes as AddUpdate. FIFO mode recomputes NetValue and
                ' IDNetValue from the lot lists after the new lot is pushed; otherwise the trade
                ' amount is added to the running value.
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sSrchKey, "B", stTrdConf.TrdQty, stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact)
                    dr.Item("NetValue") = CalcNetValue(sSrchKey, Conv2Int(dr.Item("NetQty")), False)
                    dr.Item("IDNetValue") = CalcNetValue(sSrchKey, Conv2Int(dr.Item("IDNetQty")), True)
                Else
                    dr.Item("NetValue") = Conv2Dbl(dr.Item("NetValue")) + stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                    dr.Item("IDNetValue") = Conv2Dbl(dr.Item("IDNetValue")) + stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                End If
                dr.Item("NetAvgRate") = Divide(Conv2Dbl(dr.Item("Netvalue")), (Conv2Int(dr.Item("NetQty")) * mlot)) / fMultFact
                dr.Item("IDNetAvgRate") = Divide(Conv2Dbl(dr.Item("IDNetvalue")), (Conv2Int(dr.Item("IDNetQty")) * mlot)) / fMultFact

            ElseIf stTrdConf.OrderType = eOrderType.SELL Then
                dr.Item("SellQty") = Conv2Int(dr.Item("SellQty")) + stTrdConf.TrdQty
                dr.Item("SellValue") = Conv2Dbl(dr.Item("SellValue")) + stTrdConf.TrdQty * stTrdConf.TrdPrice * mlot * fMultFact
                dr.Item("AvgSellRate") = Divide(Conv2Dbl(dr.Item("Sellvalue")), (Conv2Int(dr.Item("SellQty")) * mlot)) / fMultFact
                dr.Item("NetQty") = Conv2Int(dr.Item("NetQty")) - stTrdConf.TrdQty
                dr.Item("IDNetQty") = Conv2Int(dr.Item("IDNetQty")) - stTrdConf.TrdQty

                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sSrchKey, "S", stTrdConf.TrdQty, stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact)
                    dr.Item("NetValue") = CalcNetValue(sSrchKey, Conv2Int(dr.Item("NetQty")), False)
                    dr.Item("IDNetValue") = CalcNetValue(sSrchKey, Conv2Int(dr.Item("IDNetQty")), True)
                Else
                    dr.Item("NetValue") = Conv2Dbl(dr.Item("NetValue")) - stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                    dr.Item("IDNetValue") = Conv2Dbl(dr.Item("IDNetValue")) - stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                End If
                dr.Item("NetAvgRate") = Divide(Conv2Dbl(dr.Item("Netvalue")), (Conv2Int(dr.Item("NetQty")) * mlot)) / fMultFact
                dr.Item("IDNetAvgRate") = Divide(Conv2Dbl(dr.Item("IDNetvalue")), (Conv2Int(dr.Item("IDNetQty")) * mlot)) / fMultFact

            ElseIf stTrdConf.OrderType = eOrderType.X Then
                ' X trades update BoD quantity, PurchValue, PurchPrice and the full net, leaving
                ' the IDNet columns alone. Here NetValue is accumulated by amount in both modes,
                ' while in FIFO mode the lot is still pushed onto list 2 for later valuations.
                dr.Item("BODQty") = Conv2Int(dr.Item("BODQty")) + stTrdConf.TrdQty
                dr.Item("PurchValue") = Conv2Dbl(dr.Item("PurchValue")) + stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                dr.Item("PurchPrice") = Divide(Conv2Dbl(dr.Item("PurchValue")), (Conv2Int(dr.Item("BODQty")) * mlot)) / fMultFact
                dr.Item("NetQty") = Conv2Int(dr.Item("NetQty")) + stTrdConf.TrdQty
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sSrchKey, "X", stTrdConf.TrdQty, stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact)
                End If
                dr.Item("NetValue") = Conv2Dbl(dr.Item("NetValue")) + stTrdConf.TrdQty * mlot * stTrdConf.TrdPrice * fMultFact
                dr.Item("NetAvgRate") = Divide(Conv2Dbl(dr.Item("Netvalue")), (Conv2Int(dr.Item("NetQty")) * mlot)) / fMultFact
            End If

            ' Same fold of BoD into buys or sells as in AddUpdate, read from the row after this
            ' trade has been applied.
            Dim iBoDQty As Integer = Conv2Int(dr.Item("BoDQty"))
            Dim iBuyQty As Integer = Conv2Int(dr.Item("BuyQty"))
            Dim iSellQty As Integer = Conv2Int(dr.Item("SellQty"))
            Dim dPurchVal As Double = Conv2Dbl(dr.Item("PurchValue"))
            Dim dBuyVal As Double = Conv2Dbl(dr.Item("BuyValue"))
            Dim dSellVal As Double = Conv2Dbl(dr.Item("SellValue"))

            If iBoDQty > 0 Then
                iBuyQty = iBuyQty + iBoDQty
                dBuyVal += dPurchVal
            Else
                iSellQty = iSellQty - iBoDQty
                dSellVal -= dPurchVal
            End If
            Dim sngBkdPL As Single = Math.Min(iBuyQty, iSellQty) * (Divide(dSellVal, iSellQty) - Divide(dBuyVal, iBuyQty))
            ' The current rate is read from the row, so until UpdateCurrRate has written one,
            ' CalcBkdPL returns zeros for a non-flat position.
            Dim dblBkdMtm() As Double = CalcBkdPL(sSrchKey, Conv2Int(dr.Item("NetQty")), Conv2Dbl(dr.Item("NetValue")), Conv2Sng(dr.Item("CurrRate")), Conv2Dbl(dr.Item("PurchValue")), Conv2Dbl(dr.Item("BuyValue")), Conv2Dbl(dr.Item("SellValue")), mlot, fMultFact, sngBkdPL)
            Dim dblIDBkdMtm() As Double = CalcBkdPL(sSrchKey, Conv2Int(dr.Item("IDNetQty")), Conv2Dbl(dr.Item("IDNetValue")), Conv2Sng(dr.Item("CurrRate")), 0, Conv2Dbl(dr.Item("BuyValue")), Conv2Dbl(dr.Item("SellValue")), mlot, fMultFact, sngBkdPL)
            dr.Item("BookedPL") = dblBkdMtm(0)
            dr.Item("MTMPL") = dblBkdMtm(1)
            dr.Item("IDBookedPL") = dblIDBkdMtm(0)
            dr.Item("IDMTMPL") = dblIDBkdMtm(1)

            dr.Item("userdata") = stTrdConf
            ' Commits the edits so the row carries no pending changes.
            dt.AcceptChanges()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Rebuilds dt from scratch out of m_htPosn, one row per key, after clearing all existing rows.
    ''' Call it after AddUpdate to publish the structure-held positions.
    ''' </summary>
    Public Sub Struct2Dt()
        Try
            dt.Clear()
            If m_htPosn.Count > 0 Then
                Dim myEnumerator As IDictionaryEnumerator = m_htPosn.GetEnumerator()
                While myEnumerator.MoveNext()
                    Dim de As DictionaryEntry = CType(myEnumerator.Current, DictionaryEntry)
                    ' Unboxing gives a copy of the structure, which is only read here.
                    Dim cp As NetPosn = de.Value
                    Dim dr As DataRow
                    dr = dt.Rows.Add()

                    dr.Item("scripcode") = cp.Token
                    dr.Item("ClientCode") = cp.ClientCode
                    If g_htClients.ContainsKey(cp.ClientCode) Then dr.Item("ClientName") = g_htClients.Item(cp.ClientCode)
                    dr.Item("Exch") = GetExch(cp.Segment)
                    dr.Item("ExchType") = GetExchType(cp.Segment)
                    dr.Item("ProdType") = cp.ProdType
                    dr.Item("Name") = cp.Name
                    dr.Item("BuyQty") = cp.Buy.Qty
                    dr.Item("BuyValue") = cp.Buy.Value
                    dr.Item("AvgBuyRate") = cp.Buy.Rate
                    dr.Item("SellQty") = cp.Sell.Qty
                    dr.Item("SellValue") = cp.Sell.Value
                    dr.Item("AvgSellRate") = cp.Sell.Rate
                    dr.Item("NetQty") = cp.Net.Qty
                    dr.Item("NetValue") = cp.Net.Value
                    dr.Item("NetAvgRate") = cp.Net.Rate
                    dr.Item("IDNetQty") = cp.IDNet.Qty
                    dr.Item("IDNetValue") = cp.IDNet.Value
                    dr.Item("IDNetAvgRate") = cp.IDNet.Rate
                    dr.Item("BoDQty") = cp.BoD.Qty
                    dr.Item("PurchValue") = cp.BoD.Value
                    dr.Item("PurchPrice") = cp.BoD.Rate
                    dr.Item("BookedPL") = cp.BkdPL
                    dr.Item("MTMPL") = cp.MTMPL
                    dr.Item("IDBookedPL") = cp.IDBkdPL
                    dr.Item("IDMTMPL") = cp.IDMTMPL
                    dr.Item("userdata") = cp.TrdConf
                    dt.AcceptChanges()

                End While
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one lot to the list chosen by BuySell: "B" goes to list 0, "S" to list 1 and
    ''' anything else to list 2. Quantity and value keep their signs, so a negative X trade adds a
    ''' negative lot, which GetNetVal handles through Math.Abs and the sign of the lot.
    ''' </summary>
    Private Sub Add2FIFOStack(ByVal sKey As String, ByVal BuySell As String, ByVal iQty As Integer, ByVal dVal As Double)
        Try
            Dim qv As New QtyValue
            qv.Qty = iQty
            qv.Value = dVal
            If m_htFIFOStack.Contains(sKey) Then
                Dim al() As ArrayList = m_htFIFOStack.Item(sKey)
                If BuySell = "B" Then
                    al(0).Add(qv)
                ElseIf BuySell = "S" Then
                    al(1).Add(qv)
                Else
                    al(2).Add(qv) ' For BSE Bonus Issue
                End If
                m_htFIFOStack.Item(sKey) = al
            Else
                ' The first trade for a key creates all three lists, so later lookups by index
                ' never meet a missing list.
                Dim al(2) As ArrayList
                al(0) = New ArrayList
                al(1) = New ArrayList
                al(2) = New ArrayList
                If BuySell = "B" Then
                    al(0).Add(qv)
                ElseIf BuySell = "S" Then
                    al(1).Add(qv)
                Else
                    al(2).Add(qv) ' For BSE Bonus Issue
                End If
                m_htFIFOStack.Add(sKey, al)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a market-watch last price to every row of the token, across all clients and product
    ''' types, recomputes their profit and returns those rows.
    ''' </summary>
    Public Function UpdateCurrRate(ByVal stMW As MktWatch) As DataRow()
        Dim drows() As DataRow = New DataRow(-1) {}
        Try
            Dim drs() As DataRow = dt.Select("scripcode=" & stMW.Token)
            ' With no matching rows this yields an empty array, which is also what the caller
            ' gets.
            ReDim drows(drs.Length - 1)
            If drs.Length > 0 AndAlso Not drs(0) Is Nothing Then
                For Ctr As Integer = 0 To drs.Length - 1
                    drows(Ctr) = drs(Ctr)
                    Dim eSeg As ExchSegment = GetSegment(drs(Ctr).Item("Exch").ToString(), drs(Ctr).Item("ExchType").ToString())
                    Dim sSrchKey As String = stMW.Token & "|" & Conv2Str(drs(Ctr).Item("clientCode"))
                    Select Case eSeg
                        Case ExchSegment.NSECash, ExchSegment.BSECash
                            sSrchKey &= "|" & Conv2Str(drs(Ctr).Item("ProdType"))
                    End Select

                    Dim cp As New NetPosn
                    ' The price is stored in the structure only when AddUpdate has created one for
                    ' the key; the row is updated either way.
                    If m_htPosn.Contains(sSrchKey) Then
                        cp = m_htPosn.Item(sSrchKey)
                        cp.CurrRate = stMW.LastRate
                        m_htPosn.Item(sSrchKey) = cp
                    End If

                    drows(Ctr).Item("CurrRate") = stMW.LastRate

                    Dim fMultFact As Single = g_objScripMaster.GetMultFactor(stMW.Token)
                    If fMultFact = 0 Then fMultFact = 1
                    Dim iMktlot As Integer = 1
                    Select Case eSeg
                        Case ExchSegment.NSEFO, ExchSegment.MCXComm, ExchSegment.NCDEXComm
                            iMktlot = g_objScripMaster.GetMarketLot(stMW.Token)
                    End Select
                    Dim dblNetAvgRate As Double = Conv2Dbl(drows(Ctr).Item("NetAvgRate"))
                    ' Recomputes the FIFO net value when the net average rate is more than 5%
                    ' below the last price. Example: an average of 90 against a last price of 100
                    ' gives 1 - 0.9 = 0.1 and triggers it, while 97 gives 0.03 and does not. A
                    ' zero average, or a key without lot lists, skips it.
                    If (1 - dblNetAvgRate / stMW.LastRate) > 0.05 AndAlso dblNetAvgRate <> 0 AndAlso m_htFIFOStack.Contains(sSrchKey) Then
                        drows(Ctr).Item("NetValue") = CalcNetValue(sSrchKey, Conv2Int(drows(Ctr).Item("NetQty")), False)
                        drows(Ctr).Item("NetAvgRate") = Divide(Conv2Dbl(drows(Ctr).Item("Netvalue")), (Conv2Int(drows(Ctr).Item("NetQty")) * iMktlot)) / fMultFact
                    End If
                    ' BoD, buy and sell figures come from the row here, unlike the touchline
                    ' overload, which reads them from the structure.
                    Dim iBoDQty As Integer = Conv2Int(drows(Ctr).Item("BoDQty"))
                    Dim iBuyQty As Integer = Conv2Int(drows(Ctr).Item("BuyQty"))
                    Dim iSellQty As Integer = Conv2Int(drows(Ctr).Item("SellQty"))
                    Dim dPurchVal As Double = Conv2Dbl(drows(Ctr).Item("PurchValue"))
                    Dim dBuyVal As Double = Conv2Dbl(drows(Ctr).Item("BuyValue"))
                    Dim dSellVal As Double = Conv2Dbl(drows(Ctr).Item("SellValue"))
                    If iBoDQty > 0 Then
                        iBuyQty = iBuyQty + iBoDQty
                        dBuyVal += dPurchVal
                    Else
                        iSellQty = iSellQty - iBoDQty
                        dSellVal -= dPurchVal
                    End If
                    Dim sngBkdPL As Single = Math.Min(iBuyQty, iSellQty) * (Divide(dSellVal, iSellQty) - Divide(dBuyVal, iBuyQty))
                    Dim dblBkdMtm() As Double = CalcBkdPL(sSrchKey, Conv2Int(drows(Ctr).Item("NetQty")), Conv2Dbl(drows(Ctr).Item("NetValue")), Conv2Sng(drows(Ctr).Item("CurrRate")), Conv2Dbl(drows(Ctr).Item("PurchValue")), Conv2Dbl(drows(Ctr).Item("BuyValue")), Conv2Dbl(drows(Ctr).Item("SellValue")), iMktlot, fMultFact, sngBkdPL)
                    Dim dblIDBkdMtm() As Double = CalcBkdPL(sSrchKey, Conv2Int(drows(Ctr).Item("IDNetQty")), Conv2Dbl(drows(Ctr).Item("IDNetValue")), Conv2Sng(drows(Ctr).Item("CurrRate")), 0, Conv2Dbl(drows(Ctr).Item("BuyValue")), Conv2Dbl(drows(Ctr).Item("SellValue")), iMktlot, fMultFact, sngBkdPL)
                    drows(Ctr).Item("BookedPL") = dblBkdMtm(0)
                    drows(Ctr).Item("MTMPL") = dblBkdMtm(1)
                    drows(Ctr).Item("IDBookedPL") = dblIDBkdMtm(0)
                    drows(Ctr).Item("IDMTMPL") = dblIDBkdMtm(1)
                Next
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return drows

    End Function


    ''' <summary>
    ''' Applies a BSE touchline last price to the first row of the token only and recomputes that
    ''' row's profit.
    ''' </summary>
    Public Function UpdateCurrRate(ByVal stTL As BSETouchline) As DataRow
        Dim drow As DataRow = Nothing
        Try
            Dim drs() As DataRow = dt.Select("scripcode=" & stTL.Token)
            If drs.Length > 0 Then
                drow = drs(0)
                Dim eSeg As ExchSegment = GetSegment(drs(0).Item("Exch").ToString(), drs(0).Item("ExchType").ToString())
                Dim sSrchKey As String = stTL.Token & "|" & Conv2Str(drs(0).Item("clientCode"))
                Select Case eSeg
                    Case ExchSegment.NSECash, ExchSegment.BSECash
                        sSrchKey &= "|" & Conv2Str(drs(0).Item("ProdType"))
                End Select

                Dim cp As New NetPosn
                If m_htPosn.Contains(sSrchKey) Then
                    cp = m_htPosn.Item(sSrchKey)
                    cp.CurrRate = stTL.LastRate
                    m_htPosn.Item(sSrchKey) = cp
                End If

                drow.Item("CurrRate") = stTL.LastRate

                Dim fMultFact As Single = g_objScripMaster.GetMultFactor(CUInt(stTL.Token))
                If fMultFact = 0 Then fMultFact = 1
                ' Lot size stays 1 in this overload for every segment.
                Dim iMktlot As Integer = 1
                ' cp holds the stored structure if the key exists, otherwise an empty NetPosn; in
                ' that case all these figures are zero and so is the average-price booked profit.
                Dim iBoDQty As Integer = cp.BoD.Qty
                Dim iBuyQty As Integer = cp.Buy.Qty
                Dim iSellQty As Integer = cp.Sell.Qty
                Dim dPurchVal As Double = cp.BoD.Value
                Dim dBuyVal As Double = cp.Buy.Value
                Dim dSellVal As Double = cp.Sell.Value
                If iBoDQty > 0 Then
                    iBuyQty = iBuyQty + iBoDQty
                    dBuyVal += dPurchVal
                Else
                    iSellQty = iSellQty - iBoDQty
                    dSellVal -= dPurchVal
                End If
                Dim sngBkdPL As Single = Math.Min(iBuyQty, iSellQty) * (Divide(dSellVal, iSellQty) - Divide(dBuyVal, iBuyQty))
                Dim dblBkdMtm() As Double = CalcBkdPL(sSrchKey, Conv2Int(drow.Item("NetQty")), Conv2Dbl(drow.Item("NetValue")), Conv2Sng(drow.Item("CurrRate")), Conv2Dbl(drow.Item("PurchValue")), Conv2Dbl(drow.Item("BuyValue")), Conv2Dbl(drow.Item("SellValue")), iMktlot, fMultFact, sngBkdPL)
                Dim dblIDBkdMtm() As Double = CalcBkdPL(sSrchKey, Conv2Int(drow.Item("IDNetQty")), Conv2Dbl(drow.Item("IDNetValue")), Conv2Sng(drow.Item("CurrRate")), 0, Conv2Dbl(drow.Item("BuyValue")), Conv2Dbl(drow.Item("SellValue")), iMktlot, fMultFact, sngBkdPL)
                drow.Item("BookedPL") = dblBkdMtm(0)
                drow.Item("MTMPL") = dblBkdMtm(1)
                drow.Item("IDBookedPL") = dblIDBkdMtm(0)
                drow.Item("IDMTMPL") = dblIDBkdMtm(1)

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return drow

    End Function

    ''' <summary>
    ''' Moves a trade between clients. It reverses the trade on the old client with a negative
    ''' quantity, then applies it to the new one, both through AddUpdateOnTrdConf at the original rate.
    ''' Nothing happens unless the old client has a row for the token.
    ''' </summary>
    Public Function UpdForTrdModf(ByVal stTM As TrdModf, ByVal trdDr As DataRow) As DataRow()
        ' Element 0 receives the old client's row and element 1 the new client's; both stay
        ' Nothing when the old client has no row for the token.
        Dim drows() As DataRow = New DataRow(1) {Nothing, Nothing}
        Try
            Dim sClCd As String = "ClientCode='" & stTM.OldClientCode & "' and scripcode=" & stTM.Token
            Dim dr() As DataRow = dt.Select(sClCd)
            If dr.Length > 0 Then
                Dim iQty As Integer = Conv2Int(trdDr("TradedQty"))
                Dim sngRate As Single = Conv2Sng(trdDr("Rate"))
                Dim stTradeConf As TradeConf = TM2TC(stTM, stTM.OldClientCode, -1 * iQty, sngRate)
                drows(0) = AddUpdateOnTrdConf(stTradeConf)
                stTradeConf = TM2TC(stTM, stTM.NewClientCode, iQty, sngRate)
                drows(1) = AddUpdateOnTrdConf(stTradeConf)
            End If
            dt.AcceptChanges()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return drows
    End Function

    ''' <summary>
    ''' Builds a TradeConf for a given client, quantity and rate from a trade modification. Product
    ''' type is not copied from the modification, so it is whatever a new TradeConf holds.
    ''' </summary>
    Private Function TM2TC(ByVal stTM As TrdModf, ByVal sClCd As String, ByVal iQty As Integer, ByVal sngRate As Single) As TradeConf
        Dim stTC As New TradeConf
        Try
            With stTC
                .Segment = stTM.Seg
                .OrderType = stTM.OrdType
                .Token = stTM.Token
                .TrdQty = iQty
                .TrdPrice = sngRate
                .ClientCode = sClCd
                .ExchOrderID = stTM.ExchOrdID
                .ExchTradeID = stTM.ExchTradeID
                .ExchTradeTime = stTM.LastModfTime
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stTC
    End Function

    ''' <summary>
    ''' Select with no filter returns every row of dt as an array; an empty array is returned if
    ''' that fails.
    ''' </summary>
    Public Function GetAllNetPosn() As DataRow()
        Try
            Return dt.Select()
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow(-1) {}
        End Try
    End Function
    ''' <summary>
    ''' Exact lookup that includes product type; returns the first match or Nothing. Currency and
    ''' commodity rows hold product type 0.
    ''' </summary>
    Public Function GetNetPosn(ByVal sClCd As String, ByVal iToken As UInt32, ByVal ProdType As eProdType) As DataRow
        Try
            Dim str As String = "ClientCode='" & sClCd & "' and ScripCode=" & iToken & " and ProdType=" & Conv2Int(ProdType)
            Dim dr() As DataRow = dt.Select(str)
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                Return dr(0)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns every product type of one client and token.
    ''' </summary>
    Public Function GetNetPosn(ByVal sClCd As String, ByVal iToken As UInt32) As DataRow()
        Dim dr() As DataRow = New DataRow(-1) {}
        Try
            Dim str As String = "ClientCode='" & sClCd & "' and ScripCode=" & iToken
            dr = dt.Select(str)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Returns every row for a token across all clients; GetPosnAndPL sums these.
    ''' </summary>
    Public Function GetNetPosn(ByVal iToken As UInt32) As DataRow()
        Dim dr() As DataRow = New DataRow(-1) {}
        Try
            Dim str As String = "ScripCode=" & iToken
            dr = dt.Select(str)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Sums a token's rows into a tooltip. With the InclPosn preference the full net, value and
    ''' profit columns are used; otherwise the IDNet ones, which leave X trades out.
    ''' </summary>
    Public Function GetPosnAndPL(ByVal iToken As UInt32) As mdlCommon1.MWToolTip
        GetPosnAndPL = New MWToolTip
        Try
            Dim dr() As DataRow = GetNetPosn(iToken)
            GetPosnAndPL.Token = iToken
            GetPosnAndPL.ContDesc = g_objScripMaster.GetSymbol(iToken, "L")
            Dim iMktlot As Integer = g_objScripMaster.GetMarketLot(iToken)
            If Not dr Is Nothing AndAlso dr.Length > 0 Then
                For Ctr As Integer = 0 To dr.Length - 1
                    If gblPref.InclPosn Then
                        ' Position is reported in units as net quantity times the market lot from
                        ' the scrip master. Example: 3 lots of 50 give 150.
                        GetPosnAndPL.CurrPosn += Conv2Int(dr(Ctr).Item("NetQty")) * iMktlot
                        GetPosnAndPL.PosnValue += Conv2Dbl(dr(Ctr).Item("NetValue"))
                        GetPosnAndPL.BkdPL += Conv2Dbl(dr(Ctr).Item("BookedPL"))
                        GetPosnAndPL.MTMPL += Conv2Dbl(dr(Ctr).Item("MTMPL"))
                    Else
                        GetPosnAndPL.CurrPosn += Conv2Int(dr(Ctr).Item("IDNetQty")) * iMktlot
                        GetPosnAndPL.PosnValue += Conv2Dbl(dr(Ctr).Item("IDNetValue"))
                        GetPosnAndPL.BkdPL += Conv2Dbl(dr(Ctr).Item("IDBookedPL"))
                        GetPosnAndPL.MTMPL += Conv2Dbl(dr(Ctr).Item("IDMTMPL"))
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Defines the 31 columns of dt, creating the table first if needed. It must run before any
    ''' method that writes rows, since those address columns by name.
    ''' </summary>
    Public Sub CreateDt()
        Try
            If dt Is Nothing Then dt = New DataTable("NetPosn")
            Dim sCols(,) As Object
            ReDim sCols(30, 2)
            ' Each row of sCols holds name, type and size; the size becomes MaxLength only for
            ' string columns, and other types ignore it.
            sCols(0, 0) = "ClientCode" : sCols(0, 1) = GetType(String) : sCols(0, 2) = 10
            sCols(1, 0) = "ClientName" : sCols(1, 1) = GetType(String) : sCols(1, 2) = 50
            sCols(2, 0) = "Exch" : sCols(2, 1) = GetType(String) : sCols(2, 2) = 1
            sCols(3, 0) = "ExchType" : sCols(3, 1) = GetType(String) : sCols(3, 2) = 1
            sCols(4, 0) = "ScripCode" : sCols(4, 1) = GetType(Double) : sCols(4, 2) = 10
            sCols(5, 0) = "Name" : sCols(5, 1) = GetType(String) : sCols(5, 2) = 50
            sCols(6, 0) = "T2T" : sCols(6, 1) = GetType(String) : sCols(6, 2) = 1
            sCols(7, 0) = "BODQty" : sCols(7, 1) = GetType(Integer) : sCols(7, 2) = 4
            sCols(8, 0) = "PurchValue" : sCols(8, 1) = GetType(Double) : sCols(8, 2) = 8
            sCols(9, 0) = "PurchPrice" : sCols(9, 1) = GetType(Single) : sCols(9, 2) = 4
            sCols(10, 0) = "BuyQty" : sCols(10, 1) = GetType(Integer) : sCols(10, 2) = 4
            sCols(11, 0) = "AvgBuyRate" : sCols(11, 1) = GetType(Single) : sCols(11, 2) = 4
            sCols(12, 0) = "BuyValue" : sCols(12, 1) = GetType(Double) : sCols(12, 2) = 8
            sCols(13, 0) = "SellQty" : sCols(13, 1) = GetType(Integer) : sCols(13, 2) = 4
            sCols(14, 0) = "AvgSellRate" : sCols(14, 1) = GetType(Single) : sCols(14, 2) = 4
            sCols(15, 0) = "SellValue" : sCols(15, 1) = GetType(Double) : sCols(15, 2) = 8
            sCols(16, 0) = "NetQty" : sCols(16, 1) = GetType(Integer) : sCols(16, 2) = 4
            sCols(17, 0) = "NetAvgRate" : sCols(17, 1) = GetType(Single) : sCols(17, 2) = 4
            sCols(18, 0) = "NetValue" : sCols(18, 1) = GetType(Double) : sCols(18, 2) = 8
            sCols(19, 0) = "BookedPL" : sCols(19, 1) = GetType(Single) : sCols(19, 2) = 4
            sCols(20, 0) = "MTMPL" : sCols(20, 1) = GetType(Single) : sCols(20, 2) = 4
            sCols(21, 0) = "CurrRate" : sCols(21, 1) = GetType(Single) : sCols(21, 2) = 4
            sCols(22, 0) = "ExerciseQty" : sCols(22, 1) = GetType(Integer) : sCols(22, 2) = 4
            sCols(23, 0) = "DonotExerQty" : sCols(23, 1) = GetType(Integer) : sCols(23, 2) = 4

            sCols(24, 0) = "IDNetQty" : sCols(24, 1) = GetType(Integer) : sCols(24, 2) = 4
            sCols(25, 0) = "IDNetAvgRate" : sCols(25, 1) = GetType(Single) : sCols(25, 2) = 4
            sCols(26, 0) = "IDNetValue" : sCols(26, 1) = GetType(Double) : sCols(26, 2) = 8
            sCols(27, 0) = "IDBookedPL" : sCols(27, 1) = GetType(Single) : sCols(27, 2) = 4
            sCols(28, 0) = "IDMTMPL" : sCols(28, 1) = GetType(Single) : sCols(28, 2) = 4
            sCols(29, 0) = "ProdType" : sCols(29, 1) = GetType(Integer) : sCols(29, 2) = 4
            sCols(30, 0) = "UserData" : sCols(30, 1) = GetType(Object) : sCols(30, 2) = 0
            Dim clm As DataColumn
            For ctr As Integer = 0 To sCols.GetUpperBound(0)
                clm = New DataColumn
                clm.ColumnName = sCols(ctr, 0).ToString
                clm.DataType = CType(sCols(ctr, 1), Type)
                If clm.DataType Is GetType(String) Then clm.MaxLength = Conv2Int(sCols(ctr, 2))
                dt.Columns.Add(clm)
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Resets all state: rows, positions and lot lists. The lot table is replaced with a new one
    ''' rather than cleared, so a table handed out earlier through the FIFOStack setter is left
    ''' untouched.
    ''' </summary>
    Public Sub ClearDT()
        Try
            dt.Clear()
            m_htFIFOStack = New Hashtable
            m_htPosn.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Function CalcBkdPL(ByVal BoDQty As Integer, _
                               ByVal sngPurchPrice As Single, _
                               ByVal BuyQty As Integer, _
                               ByVal sngAvgBuyRate As Single, _
                               ByVal SellQty As Integer, _
                               ByVal sngAvgSellRate As Single, _
                               ByVal sngCurrPrice As Single, _
                               ByVal iMktlot As Integer, _
                               ByVal dPurchVal As Double, _
                               ByVal dBuyVal As Double, _
                               ByVal dSellVal As Double) As Double()
        Dim dblBkdMtm(2) As Double
        Try
            Dim iBuyQty As Integer = BoDQty + BuyQty
            Dim sngAvgBuyPurchRate As Single = 0
            If iBuyQty <> 0 Then
                sngAvgBuyPurchRate = (BoDQty * sngPurchPrice + BuyQty * sngAvgBuyRate) / iBuyQty
            End If
            If iBuyQty = SellQty Then
                ' Netqty is ZERO, hence MTM should be ZERO, Bkd should be Value(Sell+Buy)
                dblBkdMtm(0) = dSellVal - dPurchVal - dBuyVal
                dblBkdMtm(1) = 0
                dblBkdMtm(2) = dblBkdMtm(0)
            Else
                sngAvgSellRate = System.Math.Round(sngAvgSellRate, 2)
                sngAvgBuyPurchRate = System.Math.Round(sngAvgBuyPurchRate, 2)
                sngPurchPrice = System.Math.Round(sngPurchPrice, 2)
                dblBkdMtm(0) = Math.Min(iBuyQty, SellQty) * (sngAvgSellRate - sngAvgBuyPurchRate)
                If sngCurrPrice > 0 Then
                    dblBkdMtm(2) = ((SellQty * sngAvgSellRate) + ((BoDQty + BuyQty - SellQty) * sngCurrPrice) - (BoDQty * sngPurchPrice) - (BuyQty * sngAvgBuyRate)) * iMktlot
                    dblBkdMtm(1) = dblBkdMtm(2) - dblBkdMtm(0)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dblBkdMtm
    End Function
    ''' <summary>
    ''' Values the open quantity of a key from its lot lists. A long position draws on buy lots, a
    ''' short one on sell lots negated, and for the full net (bID False) any quantity still
    ''' uncovered is drawn from the X lots. Returns 0 for a flat position or for a key without
    ''' lists.
    ''' </summary>
    Private Function CalcNetValue(ByVal sKey As String, ByVal iNetQty As Integer, ByVal bID As Boolean) As Double
        CalcNetValue = Nothing
        Try
            If m_htFIFOStack.Contains(sKey) Then
                Dim iBalQty As Integer = 0
                Dim dblNetVal As Double = 0
                Dim al() As ArrayList = m_htFIFOStack.Item(sKey)
                If iNetQty > 0 Then
                    iBalQty = iNetQty
                    dblNetVal = GetNetVal(al(0), iBalQty)
                    ' GetNetVal lowers iBalQty by what it consumed, so a nonzero balance here
                    ' means the buy lots ran out before covering the net quantity. Example: a net
                    ' of 12 with only 8 bought leaves 4 to value from the X lots.
                    If iBalQty > 0 AndAlso Not bID Then dblNetVal += GetNetVal(al(2), iBalQty) ' Added for BSE Bonus Issues
                    CalcNetValue = dblNetVal
                ElseIf iNetQty < 0 Then
                    iBalQty = -1 * iNetQty
                    ' Sell lots carry positive value, so the negation makes a short position's
                    ' value negative, matching the non-FIFO path.
                    dblNetVal = -1 * GetNetVal(al(1), iBalQty)
                    If iBalQty > 0 AndAlso Not bID Then dblNetVal += GetNetVal(al(2), iBalQty) ' Added for BSE Bonus Issues
                    CalcNetValue = dblNetVal
                Else
                    CalcNetValue = 0
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Walks the list from the last lot to the first, so the open quantity is valued at the most
    ''' recently added lots, which are the ones still open when earlier lots close first. iBalQty is
    ''' ByRef and returns whatever quantity remains uncovered.
    ''' </summary>
    Private Function GetNetVal(ByVal al As ArrayList, ByRef iBalQty As Integer) As Double
        GetNetVal = Nothing
        Try
            Dim dNetVal As Double = 0
            For n As Integer = al.Count - 1 To 0 Step -1
                Dim qv As QtyValue = al.Item(n)
                ' Example: lots of 5 for 500 then 10 for 1100, balance 12. The last lot is
                ' smaller, so 1100 is taken and the balance drops to 2. The first lot is larger,
                ' so 2 * (500 / 5) = 200 is added, and 1300 is returned with balance 0.
                If Math.Abs(qv.Qty) = iBalQty Then
                    iBalQty = 0
                    Return dNetVal + qv.Value
                ElseIf Math.Abs(qv.Qty) > iBalQty Then
                    ' A partially used lot is taken pro rata at its per-quantity value; that lot's
                    ' sign is then applied to the whole sum gathered so far.
                    dNetVal += iBalQty * (qv.Value / qv.Qty)
                    iBalQty = 0
                    Return CInt(IIf(qv.Qty < 0, -1, 1)) * dNetVal
                Else
                    dNetVal += qv.Value
                    iBalQty = iBalQty - qv.Qty
                End If
            Next
            ' Reached when the lots run out; the balance left in iBalQty tells the caller how much
            ' was uncovered.
            Return dNetVal
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns three values: index 0 booked profit, 1 MTM profit and 2 total profit. Total is the
    ''' market value of the open quantity plus sales, minus buys and BoD cost.
    ''' </summary>
    Private Function CalcBkdPL(ByVal sKey As String, _
                               ByVal iNetQty As Integer, _
                               ByVal dNetVal As Double, _
                               ByVal sngCurrRate As Single, _
                               ByVal dPurchVal As Double, _
                               ByVal dBuyVal As Double, _
                               ByVal dSellVal As Double, _
                               ByVal iMktLot As Integer, _
                               ByVal MultFactor As Single, _
                               ByVal sngBkdPL As Single) As Double()
        Dim dblBkdMtm(2) As Double
        Dim dblMTM As Double
        ' Without a current price a non-flat position cannot be marked, so all three values stay
        ' zero; a flat position still gets its total from sales and purchases.
        If sngCurrRate = 0 AndAlso iNetQty <> 0 Then Return dblBkdMtm
        Try
            ' Example: a net of 4 at current rate 105, factor 1, lot 1, with buys 1000, sells 660
            ' and no BoD: market value 420 and total 420 + 660 - 1000 = 80.
            dblMTM = iNetQty * sngCurrRate * MultFactor * iMktLot
            dblBkdMtm(2) = dblMTM + dSellVal - dBuyVal - dPurchVal

            ' With lot lists, MTM is market value minus the FIFO cost of the open quantity, and
            ' booked is the rest of the total. Continuing the example, a cost of 4 * 100 = 400
            ' gives MTM 20 and booked 60. Without lists, the average-price booked figure is taken
            ' and MTM is the remainder, here also 60 and 20.
            If m_htFIFOStack.Contains(sKey) Then
                dblBkdMtm(1) = dblMTM - dNetVal
                dblBkdMtm(0) = dblBkdMtm(2) - dblBkdMtm(1)
            Else
                dblBkdMtm(0) = sngBkdPL
                dblBkdMtm(1) = dblBkdMtm(2) - sngBkdPL
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dblBkdMtm
    End Function

End Class    'class clsNPNew
