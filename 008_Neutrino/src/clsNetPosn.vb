''' <summary>
''' Keeps each client's net position per instrument in two stores: the DataTable dt read by callers
''' and the Hashtable m_htPosn of NetPosn values. Both are keyed by token, client and, for NSEFO and
''' BSEFO, product type. Trades come in through AddUpdate, which changes only m_htPosn, or
''' AddUpdateOnTrdConf, which changes the dt row and then copies it into m_htPosn; in FIFO mode both
''' also push lots onto m_htFIFOStack, whose lots value the open quantity. Price ticks are queued
''' and applied on a pool thread that recomputes booked and MTM P&amp;L and raises LastRateUpdated.
''' Struct2Dt and Trd2NetPosn rebuild the stores in bulk.
''' </summary>
Public Class clsNetPosn : Inherits clsReports

#Region "Event declarations"
    ''' <summary>
    ''' Raised by ProcessQueue once for each dequeued tick, after SyncLock dt and the busy flag are
    ''' released. The array has one slot per dt row whose scrip code equals the tick's token, in the
    ''' order dt.Select returned them. A slot is filled only when that row's key is found in
    ''' m_htPosn, and the array is empty when no row matches.
    ''' </summary>
    Public Event LastRateUpdated(ByVal aNPs() As mdlCommon1.NetPosn)
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Ticks waiting to be applied. EnqueueLastRate adds at the tail and ProcessQueue removes from
    ''' the head, each under SyncLock m_QMW, so ticks are applied in arrival order.
    ''' </summary>
    Private m_QMW As Queue(Of mdlCommon1.LastRate)
    ''' <summary>
    ''' Set when EnqueueLastRate queues a ProcessQueue worker and cleared by that worker when it
    ''' sees an empty queue or fails. While it is True, new ticks are only enqueued, and the running
    ''' worker picks them up.
    ''' </summary>
    Private m_bQInProc As Boolean
    ''' <summary>
    ''' Row found or appended by the most recent AddTrdConf call. It is set before the trade is
    ''' applied, so it names the row even when a later step fails.
    ''' </summary>
    Private m_LastUpdatedRow As DataRow
    ''' <summary>
    ''' Hand-rolled busy flag shared by the methods that touch dt. Each method spins until it is
    ''' False, then sets it. Every exit path must clear it or later callers spin forever. Ticks,
    ''' trades, downloads and the windows reach dt from different threads: each reads or changes it
    ''' under SyncLock dt, taken before this flag.
    ''' </summary>
    Private m_bInProcess As Boolean
    ''' <summary>
    ''' Positions keyed "token|client", with "|prodtype" added for NSEFO and BSEFO, holding NetPosn
    ''' values. Reads and writes take SyncLock m_htPosn. Where dt is also locked (Struct2Dt,
    ''' AddTrdConf, ProcessQueue, ClearDT), dt is always taken first, which keeps the two locks in
    ''' one order.
    ''' </summary>
    Private m_htPosn As Hashtable
    ''' <summary>
    ''' FIFO lots per position key. Each value is an array of three ArrayLists of QtyValue: index 0
    ''' holds buys, 1 sells and 2 carried-forward lots, newest last. A key exists only after a trade
    ''' has gone through Add2FIFOStack, and CalcBkdPL switches to FIFO P&amp;L just for keys found
    ''' here.
    ''' </summary>
    Private m_htFIFOStack As Hashtable
#End Region

#Region "Properties"
    Public ReadOnly Property LastUpdatedRow() As DataRow
        Get
            Return m_LastUpdatedRow
        End Get
    End Property

    ''' <summary>
    ''' Returns a full copy made with DataTable.Copy, so a caller can bind or iterate it while ticks
    ''' and trades keep changing dt. The copy does not follow later changes, and the property
    ''' returns Nothing if copying throws.
    ''' </summary>
    Public ReadOnly Property dtCopy() As DataTable
        Get
            Try
                Dim ddt As DataTable
                SyncLock dt
                    While m_bInProcess
                        ' Unlike the other waiters, this one also pumps window messages while
                        ' spinning, so a call from the UI thread keeps the form responsive.
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(1)
                    End While

                    m_bInProcess = True
                    ddt = dt.Copy
                    m_bInProcess = False
                End SyncLock

                Return ddt
            Catch ex As Exception
                m_bInProcess = False
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Get hands out a shallow Clone. The caller gets its own key map, but the ArrayList arrays
    ''' inside are the same objects this instance uses, so changing a list changes the live stacks.
    ''' Set swaps the whole map without taking any lock.
    ''' </summary>
    Public Property FIFOStack() As Hashtable
        Get
            Return CType(m_htFIFOStack.Clone, Hashtable)
        End Get
        Set(ByVal value As Hashtable)
            m_htFIFOStack = value
        End Set
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Passes "NetPosn.dat" to clsReports. CreateDt has to run here because most methods lock dt,
    ''' and SyncLock throws on Nothing.
    ''' </summary>
    Public Sub New(Optional ByVal sUserID As String = "")
        MyBase.New(sUserID, "NetPosn.dat")
        m_bInProcess = False
        m_htPosn = New Hashtable
        m_htFIFOStack = New Hashtable
        CreateDt()
        m_QMW = New Queue(Of mdlCommon1.LastRate)
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Applies one trade confirmation to the NetPosn in m_htPosn only. dt is not touched; the
    ''' result reaches the table when Struct2Dt copies the hashtable. Quantities are in lots and
    ''' values are money: qty × market lot × price × multiplier. For example, 2 lots of 50 at 100
    ''' with multiplier 1 add 10000 to value, and the rate comes back out as 10000 / (2 × 50) / 1 =
    ''' 100.
    ''' </summary>
    Public Function AddUpdate(ByVal stTrdConf As GalneVex.Custom.TradeConf) As DataRow
        Dim dr As DataRow = Nothing
        Dim dBuyVal As Double
        Dim dSellVal As Double
        Dim dBODVal As Double
        Dim iBuyQty As Integer
        Dim iSellQty As Integer
        Dim iBODQty As Integer
        Dim iMarketLot As Integer
        Dim sngBkdPL As Single
        Dim sngMult As Single
        Dim dBKNMTM() As Double
        Dim sKey As String
        Dim dBKIDNMTM() As Double

        Try
            ' Waits for and takes the busy flag, though this method only touches m_htPosn. Every
            ' exit below must clear the flag. The flag is checked and set under SyncLock dt, as
            ' the tick worker and the other methods do, so only one of them can take it.
            EnterProcess(m_bInProcess, dt)
            ' Builds the same key as GetKey. Token 500 and client "C1" give "500|C1" in a cash
            ' segment and "500|C1|1" in NSEFO with product type 1, so F&O product types are kept
            ' apart.
            sKey = stTrdConf.Token & "|" & stTrdConf.ClientCode

            If stTrdConf.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse _
            stTrdConf.Segment = GalneVex.Custom.ExchSegment.BSEFO Then
                sKey = sKey & "|" & CInt(stTrdConf.ProdType)
            End If

            sngMult = g_objScripMaster.GetMultFactor(stTrdConf.Token)
            ' A missing multiplier (0) is taken as 1, so trade values are not zeroed and the rate
            ' divisions below do not divide by zero.
            If sngMult = 0 Then sngMult = 1

            ' A key not yet present starts from a fresh NetPosn. An existing entry is copied out,
            ' changed, and written back at the end of the method.
            Dim np As New mdlCommon1.NetPosn
            SyncLock m_htPosn
                If m_htPosn.Contains(sKey) Then
                    np = CType(m_htPosn(sKey), mdlCommon1.NetPosn)
                End If
            End SyncLock

            'Token, ClientCode, Segment, ProdType, Name
            np.Token = stTrdConf.Token
            np.ClientCode = stTrdConf.ClientCode
            np.Segment = stTrdConf.Segment
            ' Cash, commodity, CME and COMEX positions store product type 0, while F&O positions
            ' keep the trade's product type, matching the key rule above.
            Select Case stTrdConf.Segment
                Case GalneVex.Custom.ExchSegment.NSECash, GalneVex.Custom.ExchSegment.BSECash, _
                GalneVex.Custom.ExchSegment.NCDEXComm, GalneVex.Custom.ExchSegment.MCXComm, _
                GalneVex.Custom.ExchSegment.CME, GalneVex.Custom.ExchSegment.COMEX
                    np.ProdType = 0
                Case Else
                    np.ProdType = CInt(stTrdConf.ProdType)
            End Select

            'MarketLot
            iMarketLot = 1
            ' Only these segments take a market lot from the scrip master; other segments count
            ' single units. A lot of 0 from the master falls back to 1 below.
            Select Case stTrdConf.Segment
                Case GalneVex.Custom.ExchSegment.MCXComm, GalneVex.Custom.ExchSegment.NCDEXComm, _
                GalneVex.Custom.ExchSegment.BSEFO, GalneVex.Custom.ExchSegment.NSECurr, _
                GalneVex.Custom.ExchSegment.NSEFO
                    iMarketLot = g_objScripMaster.GetMarketLot(stTrdConf.Token)
            End Select
            If iMarketLot = 0 Then iMarketLot = 1

            np.Name = g_objScripMaster.GetSymbol(stTrdConf.Token, "L")

            'Update for trade
            If stTrdConf.OrderType = GalneVex.Custom.eOrderType.Buy Then
                np.Buy.Qty += stTrdConf.TrdQty
                np.Buy.Value += stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult

                np.Buy.Rate = Divide(np.Buy.Value, (np.Buy.Qty * iMarketLot)) / sngMult

                np.Net.Qty += stTrdConf.TrdQty
                np.IDNet.Qty += stTrdConf.TrdQty
                ' In FIFO mode the lot is pushed onto the buy stack and net value is recomputed
                ' from the newest open lots by CalcNetValue. Otherwise net value is a running sum
                ' of signed trade values, which gives average cost. IDNet is valued without
                ' carried lots.
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sKey, "B", stTrdConf.TrdQty, stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult)
                    np.Net.Value = CalcNetValue(sKey, np.Net.Qty, False)
                    np.IDNet.Value = CalcNetValue(sKey, np.IDNet.Qty, True)
                Else
                    np.Net.Value += stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult
                    np.IDNet.Value += stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult
                End If

                np.Net.Rate = Divide(np.Net.Value, (np.Net.Qty * iMarketLot)) / sngMult
                np.IDNet.Rate = Divide(np.IDNet.Value, (np.IDNet.Qty * iMarketLot)) / sngMult

            ElseIf stTrdConf.OrderType = GalneVex.Custom.eOrderType.Sell Then
                np.Sell.Qty += stTrdConf.TrdQty
                np.Sell.Value += stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult

                np.Sell.Rate = Divide(np.Sell.Value, (np.Sell.Qty * iMarketLot)) / sngMult

                ' A sell lowers both net quantities, so a short position shows a negative NetQty
                ' with a negative value.
                np.Net.Qty -= stTrdConf.TrdQty
                np.IDNet.Qty -= stTrdConf.TrdQty
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sKey, "S", stTrdConf.TrdQty, stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult)
                    np.Net.Value = CalcNetValue(sKey, np.Net.Qty, False)
                    np.IDNet.Value = CalcNetValue(sKey, np.IDNet.Qty, True)
                Else
                    np.Net.Value -= stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult
                    np.IDNet.Value -= stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult
                End If

                np.Net.Rate = Divide(np.Net.Value, (np.Net.Qty * iMarketLot)) / sngMult
                np.IDNet.Rate = Divide(np.IDNet.Value, (np.IDNet.Qty * iMarketLot)) / sngMult
            ElseIf stTrdConf.OrderType = GalneVex.Custom.eOrderType.X Then
                np.BoD.Qty += stTrdConf.TrdQty
                np.BoD.Value += stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult

                np.BoD.Rate = Divide(np.BoD.Value, (np.BoD.Qty * iMarketLot)) / sngMult

                np.Net.Qty += stTrdConf.TrdQty
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sKey, "X", stTrdConf.TrdQty, stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult)
                    np.Net.Value = CalcNetValue(sKey, np.Net.Qty, False)
                Else
                    np.Net.Value += stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult
                End If

                np.Net.Rate = Divide(np.Net.Value, (np.Net.Qty * iMarketLot)) / sngMult
            End If

            ' Folds the carried position into one side for averaging. A long BoD joins the buys; a
            ' short one joins the sells with signs flipped. For example, BoD −10 valued −5000 adds
            ' 10 to sell qty and 5000 to sell value. BoD 0 changes nothing.
            iBODQty = np.BoD.Qty
            iBuyQty = np.Buy.Qty
            iSellQty = np.Sell.Qty
            dBODVal = np.BoD.Value
            dBuyVal = np.Buy.Value
            dSellVal = np.Sell.Value
            If iBODQty > 0 Then
                iBuyQty += iBODQty
                dBuyVal += dBODVal
            Else
                iSellQty -= iBODQty
                dSellVal -= dBODVal
            End If

            ' Average-cost booked P&L: matched quantity × (average sell value − average buy
            ' value). Buys of 10 worth 1000 and sells of 4 worth 480 give 4 × (120 − 100) = 80. It
            ' is kept as a Single and used by CalcBkdPL only when the key has no FIFO stack.
            sngBkdPL = Math.Min(iBuyQty, iSellQty) * (Divide(dSellVal, iSellQty) - Divide(dBuyVal, iBuyQty))

            ' The net figures include the carried purchase value; the intraday call passes 0 for
            ' it. CurrRate is the last tick stored by ProcessQueue, so before any tick the
            ' zero-rate rule at the end of CalcBkdPL applies.
            dBKNMTM = CalcBkdPL(sKey, np.Net.Qty, np.Net.Value, np.CurrRate, np.BoD.Value, _
                                np.Buy.Value, np.Sell.Value, iMarketLot, sngMult, sngBkdPL)
            dBKIDNMTM = CalcBkdPL(sKey, np.IDNet.Qty, np.IDNet.Value, np.CurrRate, 0, _
                                         np.Buy.Value, np.Sell.Value, iMarketLot, sngMult, sngBkdPL)
            np.BkdPL = dBKNMTM(0)
            np.MTMPL = dBKNMTM(1)
            np.IDBkdPL = dBKIDNMTM(0)
            np.IDMTMPL = dBKIDNMTM(1)

            np.TrdConf = stTrdConf

            SyncLock m_htPosn
                If m_htPosn.Contains(sKey) Then
                    m_htPosn(sKey) = np
                Else
                    m_htPosn.Add(sKey, np)
                End If
            End SyncLock

            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Applies a trade to the dt row, then copies the row into m_htPosn. In FIFO mode it feeds the
    ''' FIFO stack and values the net as AddUpdate does, so a live trade books as the download does.
    ''' </summary>
    Public Function AddUpdateOnTrdConf(ByVal stTrdConf As GalneVex.Custom.TradeConf) As DataRow
        SyncLock dt
            Return AddTrdConf(stTrdConf)
        End SyncLock
    End Function

    ''' <summary>
    ''' Same arithmetic as AddUpdate, but on the dt row's columns, which are read back through
    ''' Conv2Int and Conv2Dbl at each step. It runs with SyncLock dt held by AddUpdateOnTrdConf.
    ''' </summary>
    Private Function AddTrdConf(ByVal stTrdConf As GalneVex.Custom.TradeConf) As DataRow
        Dim dr As DataRow = Nothing

        Dim dBuyVal As Double
        Dim dSellVal As Double
        Dim dBODVal As Double
        Dim iBuyQty As Integer
        Dim iSellQty As Integer
        Dim iBODQty As Integer
        Dim iMarketLot As Integer
        Dim sngBkdPL As Single
        Dim sngMult As Single
        Dim dBKNMTM() As Double
        Dim sKey As String
        Dim sFilter As String
        Dim drs() As DataRow
        Dim dBKIDNMTM() As Double
        Dim NP As New mdlCommon1.NetPosn
        Try

            ' The flag is checked and set under SyncLock dt, as in AddUpdate, so a price tick
            ' cannot take it at the same moment.
            EnterProcess(m_bInProcess, dt)
            ' Filters on token and client, plus product type for F&O, to find the one row matching
            ' the key from GetKey. ScripCode is a Double column, so the token is compared as a
            ' number.
            sFilter = "scripcode=" & stTrdConf.Token & " and clientcode='" & _
                                      stTrdConf.ClientCode & "'"
            If stTrdConf.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse _
                stTrdConf.Segment = GalneVex.Custom.ExchSegment.BSEFO Then
                sFilter = sFilter & "and prodtype=" & CInt(stTrdConf.ProdType)
            End If

            drs = dt.Select(sFilter)
            'Update net posn
            If drs.Length > 0 Then
                dr = drs(0)
            Else
                ' When no row exists yet, an empty row is appended and filled in below.
                dr = dt.Rows.Add
            End If

            m_LastUpdatedRow = dr
            sKey = GetKey(stTrdConf)

            sngMult = g_objScripMaster.GetMultFactor(stTrdConf.Token)
            If sngMult = 0 Then sngMult = 1

            'Calc keys from datarow
            dr("scripcode") = stTrdConf.Token
            dr("ClientCode") = stTrdConf.ClientCode
            If g_htClients.ContainsKey(stTrdConf.ClientCode) Then
                dr("ClientName") = g_htClients.Item(stTrdConf.ClientCode)
            End If
            dr("Exch") = GalneVex.Custom.GetExch(stTrdConf.Segment)
            dr("ExchType") = GalneVex.Custom.GetExchType(stTrdConf.Segment)
            Select Case stTrdConf.Segment
                Case GalneVex.Custom.ExchSegment.NSECash, GalneVex.Custom.ExchSegment.BSECash, _
                GalneVex.Custom.ExchSegment.NCDEXComm, GalneVex.Custom.ExchSegment.MCXComm, _
                GalneVex.Custom.ExchSegment.CME, GalneVex.Custom.ExchSegment.COMEX
                    dr("ProdType") = 0
                Case Else
                    dr("ProdType") = stTrdConf.ProdType
            End Select

            'MarketLot
            iMarketLot = 1
            Select Case stTrdConf.Segment
                Case GalneVex.Custom.ExchSegment.MCXComm, GalneVex.Custom.ExchSegment.NCDEXComm, _
                GalneVex.Custom.ExchSegment.BSEFO, GalneVex.Custom.ExchSegment.NSECurr, _
                GalneVex.Custom.ExchSegment.NSEFO
                    iMarketLot = g_objScripMaster.GetMarketLot(stTrdConf.Token)
            End Select

            If stTrdConf.SecID = "" Then dr("ScripCode") = stTrdConf.Token
            dr("Name") = g_objScripMaster.GetSymbol(stTrdConf.Token, "L")

            'Update for trade
            If stTrdConf.OrderType = GalneVex.Custom.eOrderType.Buy Then
                dr("BuyQty") = ClassLibrary.mdlCommon.Conv2Int(dr("BuyQty")) + stTrdConf.TrdQty
                dr("BuyValue") = ClassLibrary.mdlCommon.Conv2Dbl(dr("BuyValue")) + (stTrdConf.TrdQty * iMarketLot) * stTrdConf.TrdPrice * sngMult
                dr("AvgBuyRate") = Divide(ClassLibrary.mdlCommon.Conv2Dbl(dr("Buyvalue")), (ClassLibrary.mdlCommon.Conv2Int(dr("BuyQty")) * iMarketLot)) / sngMult

                dr("NetQty") = ClassLibrary.mdlCommon.Conv2Int(dr("NetQty")) + stTrdConf.TrdQty
                dr("IDNetQty") = ClassLibrary.mdlCommon.Conv2Int(dr("IDNetQty")) + stTrdConf.TrdQty
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sKey, "B", stTrdConf.TrdQty, stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult)
                    dr("NetValue") = CalcNetValue(sKey, ClassLibrary.mdlCommon.Conv2Int(dr("NetQty")), False)
                    dr("IDNetValue") = CalcNetValue(sKey, ClassLibrary.mdlCommon.Conv2Int(dr("IDNetQty")), True)
                Else
                    dr("NetValue") = ClassLibrary.mdlCommon.Conv2Dbl(dr("NetValue")) + (stTrdConf.TrdQty * iMarketLot) * stTrdConf.TrdPrice * sngMult
                    dr("IDNetValue") = ClassLibrary.mdlCommon.Conv2Dbl(dr("IDNetValue")) + (stTrdConf.TrdQty * iMarketLot) * stTrdConf.TrdPrice * sngMult
                End If

                dr("NetAvgRate") = Divide(ClassLibrary.mdlCommon.Conv2Dbl(dr("Netvalue")), (ClassLibrary.mdlCommon.Conv2Int(dr("NetQty")) * iMarketLot)) / sngMult
                dr("IDNetAvgRate") = Divide(ClassLibrary.mdlCommon.Conv2Dbl(dr("IDNetvalue")), (ClassLibrary.mdlCommon.Conv2Int(dr("IDNetQty")) * iMarketLot)) / sngMult

            ElseIf stTrdConf.OrderType = GalneVex.Custom.eOrderType.Sell Then
                dr("SellQty") = ClassLibrary.mdlCommon.Conv2Int(dr("SellQty")) + stTrdConf.TrdQty
                dr("SellValue") = ClassLibrary.mdlCommon.Conv2Dbl(dr("SellValue")) + (stTrdConf.TrdQty * stTrdConf.TrdPrice * iMarketLot * sngMult)

                dr("AvgSellRate") = Divide(ClassLibrary.mdlCommon.Conv2Dbl(dr("Sellvalue")), (ClassLibrary.mdlCommon.Conv2Int(dr("SellQty")) * iMarketLot)) / sngMult

                dr("NetQty") = ClassLibrary.mdlCommon.Conv2Int(dr("NetQty")) - stTrdConf.TrdQty
                dr("IDNetQty") = ClassLibrary.mdlCommon.Conv2Int(dr("IDNetQty")) - stTrdConf.TrdQty
                If gblPref.PLInNP = ePLInNP.FIFO Then
                    Add2FIFOStack(sKey, "S", stTrdConf.TrdQty, stTrdConf.TrdQty * iMarketLot * stTrdConf.TrdPrice * sngMult)
                    dr("NetValue") = CalcNetValue(sKey, ClassLibrary.mdlCommon.Conv2Int(dr("NetQty")), False)
                    dr("IDNetValue") = CalcNetValue(sKey, ClassLibrary.mdlCommon.Conv2Int(dr("IDNetQty")), True)
                Else
                    dr("NetValue") = ClassLibrary.mdlCommon.Conv2Dbl(dr("NetValue")) - (stTrdConf.TrdQty * iMarketLot) * stTrdConf.TrdPrice * sngMult
                    dr("IDNetValue") = ClassLibrary.mdlCommon.Conv2Dbl(dr("IDNetValue")) - (stTrdConf.TrdQty * iMarketLot) * stTrdConf.TrdPrice * sngMult
                End If

                dr("NetAvgRate") = Divide(ClassLibrary.mdlCommon.Conv2Dbl(dr("Netvalue")), (ClassLibrary.mdlCommon.Conv2Int(dr("NetQty")) * iMarketLot)) / sngMult
                dr("IDNetAvgRate") = Divide(ClassLibrary.mdlCommon.Conv2Dbl(dr("IDNetvalue")), (ClassLibrary.mdlCommon.Conv2Int(dr("IDNetQty")) * iMarketLot)) / sngMult

            ElseIf stTrdConf.OrderType = GalneVex.Custom.eOrderType.X Then
                dr("BODQty") = ClassLibrary.mdlCommon.Conv2Int(dr("BODQty")) + stTrdConf.TrdQty
                dr("PurchValue") = ClassLibrary.mdlCommon.Conv2Dbl(dr("PurchValue")) + (stTrdConf.TrdQty * iMarketLot) * stTrdConf.TrdPrice * sngMult
                dr("PurchPrice") = Divide(ClassLibrary.mdlCommon.Conv2Dbl(dr("PurchValue")), (ClassLibrary.mdlCommon.Conv2Int(dr("BODQty")) * iMarketLot)) / sngMult

                dr("NetQty") = ClassLibrary.mdlCommon.Conv2Int(dr("NetQty")) + stTrdConf.TrdQty
                dr("NetValue") = ClassLibrary.mdlCommon.Conv2Dbl(dr("NetValue")) + (stTrdConf.TrdQty * iMarketLot) * stTrdConf.TrdPrice * sngMult
                dr("NetAvgRate") = Divide(ClassLibrary.mdlCommon.Conv2Dbl(dr("Netvalue")), (ClassLibrary.mdlCommon.Conv2Int(dr("NetQty")) * iMarketLot)) / sngMult

            End If

            ' Same BoD folding and average booked P&L as in AddUpdate, read from the row so that
            ' earlier trades on this row are included.
            iBODQty = ClassLibrary.mdlCommon.Conv2Int(dr("BoDQty"))
            iBuyQty = ClassLibrary.mdlCommon.Conv2Int(dr("BuyQty"))
            iSellQty = ClassLibrary.mdlCommon.Conv2Int(dr("SellQty"))
            dBODVal = ClassLibrary.mdlCommon.Conv2Dbl(dr("PurchValue"))
            dBuyVal = ClassLibrary.mdlCommon.Conv2Dbl(dr("BuyValue"))
            dSellVal = ClassLibrary.mdlCommon.Conv2Dbl(dr("SellValue"))

            If iBODQty > 0 Then
                iBuyQty += iBODQty
                dBuyVal += dBODVal
            Else
                iSellQty -= iBODQty
                dSellVal -= dBODVal
            End If

            sngBkdPL = Math.Min(iBuyQty, iSellQty) * (Divide(dSellVal, iSellQty) - Divide(dBuyVal, iBuyQty))

            ' CurrRate comes from the row and is written only by ProcessQueue, so it holds no tick
            ' price until the first tick for the token.
            dBKNMTM = CalcBkdPL(sKey, ClassLibrary.mdlCommon.Conv2Int(dr("NetQty")), ClassLibrary.mdlCommon.Conv2Dbl(dr("NetValue")), _
                                ClassLibrary.mdlCommon.Conv2Sng(dr("CurrRate")), _
                                ClassLibrary.mdlCommon.Conv2Dbl(dr("PurchValue")), ClassLibrary.mdlCommon.Conv2Dbl(dr("BuyValue")), _
                                ClassLibrary.mdlCommon.Conv2Dbl(dr("SellValue")), _
                                                            iMarketLot, sngMult, sngBkdPL)
            dBKIDNMTM = CalcBkdPL(sKey, ClassLibrary.mdlCommon.Conv2Int(dr("IDNetQty")), ClassLibrary.mdlCommon.Conv2Dbl(dr("IDNetValue")), _
                                ClassLibrary.mdlCommon.Conv2Sng(dr("CurrRate")), _
                                0, ClassLibrary.mdlCommon.Conv2Dbl(dr("BuyValue")), ClassLibrary.mdlCommon.Conv2Dbl(dr("SellValue")), _
                                                            iMarketLot, sngMult, sngBkdPL)

            dr("BookedPL") = dBKNMTM(0)
            dr("MTMPL") = dBKNMTM(1)
            dr("IDBookedPL") = dBKIDNMTM(0)
            dr("IDMTMPL") = dBKIDNMTM(1)
            ' The TradeConf is kept as an object in the UserData column, so the row carries the
            ' last trade that changed it.
            dr("userdata") = stTrdConf
            dt.AcceptChanges()

            ' The busy flag is dropped here because the rest of the method only touches m_htPosn,
            ' which has its own lock.
            m_bInProcess = False

            ' Rebuilds the hashtable entry from the row so the two stores agree. Fields not
            ' copied, such as CurrRate, keep the values of the existing entry.
            NP = GetNetPosnFromHT(sKey, stTrdConf)
            With NP
                .Name = ClassLibrary.mdlCommon.Conv2Str(dr("Name"))
                .Buy.Qty = ClassLibrary.mdlCommon.Conv2Int(dr("BuyQty"))
                .Buy.Value = ClassLibrary.mdlCommon.Conv2Dbl(dr("BuyValue"))
                .Buy.Rate = ClassLibrary.mdlCommon.Conv2Sng(dr("AvgBuyRate"))
                .Sell.Qty = ClassLibrary.mdlCommon.Conv2Int(dr("SellQty"))
                .Sell.Value = ClassLibrary.mdlCommon.Conv2Dbl(dr("SellValue"))
                .Sell.Rate = ClassLibrary.mdlCommon.Conv2Sng(dr("AvgSellRate"))
                .Net.Qty = ClassLibrary.mdlCommon.Conv2Int(dr("NetQty"))
                .Net.Value = ClassLibrary.mdlCommon.Conv2Dbl(dr("NetValue"))
                .Net.Rate = ClassLibrary.mdlCommon.Conv2Sng(dr("NetAvgRate"))
                .IDNet.Qty = ClassLibrary.mdlCommon.Conv2Int(dr("IDNetQty"))
                .IDNet.Value = ClassLibrary.mdlCommon.Conv2Dbl(dr("IDNetValue"))
                .IDNet.Rate = ClassLibrary.mdlCommon.Conv2Sng(dr("IDNetAvgRate"))
                .BoD.Qty = ClassLibrary.mdlCommon.Conv2Int(dr("BoDQty"))
                .BoD.Value = ClassLibrary.mdlCommon.Conv2Dbl(dr("PurchValue"))
                .BoD.Rate = ClassLibrary.mdlCommon.Conv2Sng(dr("PurchPrice"))
                .BkdPL = dBKNMTM(0)
                .MTMPL = dBKNMTM(1)
                .IDBkdPL = dBKIDNMTM(0)
                .IDMTMPL = dBKIDNMTM(1)

                .TrdConf = stTrdConf
            End With

            SyncLock m_htPosn
                If m_htPosn.Contains(sKey) Then
                    m_htPosn(sKey) = NP
                Else
                    m_htPosn.Add(sKey, NP)
                End If
            End SyncLock


        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

        Return dr
    End Function

    Public Sub Struct2Dt()
        ' No tick, trade or window reads the table while it is refilled, and no trade changes the
        ' positions it is filled from.
        SyncLock dt
            SyncLock m_htPosn
                Posn2Dt()
            End SyncLock
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs under the locks taken by Struct2Dt. It clears every row and appends one per hashtable
    ''' entry, in the hashtable's enumeration order. CurrRate is not copied, so the rows have no
    ''' price until the next tick for each token.
    ''' </summary>
    Private Sub Posn2Dt()
        Try
            dt.Clear()

            If m_htPosn.Count > 0 Then
                Dim de As IDictionaryEnumerator = m_htPosn.GetEnumerator
                Dim deEntry As DictionaryEntry
                Dim NP As New mdlCommon1.NetPosn

                While de.MoveNext()
                    deEntry = CType(de.Current, DictionaryEntry)
                    NP = CType(deEntry.Value, mdlCommon1.NetPosn)

                    With dt.Rows.Add
                        .Item("scripcode") = NP.Token
                        .Item("ClientCode") = NP.ClientCode
                        If g_htClients.ContainsKey(NP.ClientCode) Then .Item("ClientName") = g_htClients(NP.ClientCode)
                        .Item("Exch") = GalneVex.Custom.GetExch(NP.Segment)
                        .Item("ExchType") = GalneVex.Custom.GetExchType(NP.Segment)
                        .Item("ProdType") = NP.ProdType
                        .Item("Name") = NP.Name
                        .Item("BuyQty") = NP.Buy.Qty
                        .Item("BuyValue") = NP.Buy.Value
                        .Item("AvgBuyRate") = NP.Buy.Rate
                        .Item("SellQty") = NP.Sell.Qty
                        .Item("SellValue") = NP.Sell.Value
                        .Item("AvgSellRate") = NP.Sell.Rate
                        .Item("NetQty") = NP.Net.Qty
                        .Item("NetValue") = NP.Net.Value
                        .Item("NetAvgRate") = NP.Net.Rate
                        .Item("IDNetQty") = NP.IDNet.Qty
                        .Item("IDNetValue") = NP.IDNet.Value
                        .Item("IDNetAvgRate") = NP.IDNet.Rate
                        .Item("BoDQty") = NP.BoD.Qty
                        .Item("PurchValue") = NP.BoD.Value
                        .Item("PurchPrice") = NP.BoD.Rate
                        .Item("BookedPL") = NP.BkdPL
                        .Item("MTMPL") = NP.MTMPL
                        .Item("IDBookedPL") = NP.IDBkdPL
                        .Item("IDMTMPL") = NP.IDMTMPL
                        .Item("userdata") = NP.TrdConf
                        dt.AcceptChanges()
                    End With
                End While
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a downloaded position table, whose columns use other names (BuyVal, NetRate, BfdQty
    ''' and so on), into a schema clone of dt and into m_htPosn, then makes the clone the live
    ''' table. The P&amp;L columns start at 0 and are first computed by ProcessQueue on the next
    ''' tick.
    ''' </summary>
    Public Sub Trd2NetPosn(ByVal dt As DataTable)
        Try
            Dim newdt As DataTable
            SyncLock Me.dt
                ' Clone copies the columns only, so the new table starts empty with dt's schema.
                newdt = Me.dt.Clone
            End SyncLock
            ' A missing or empty download leaves dt and m_htPosn unchanged.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim sKey As String
                Dim np As mdlCommon1.NetPosn
                Dim ndr As DataRow
                Dim drTrd As DataRow
                Dim stTrdConf As GalneVex.Custom.TradeConf
                For Each drTrd In dt.Rows
                    ndr = newdt.Rows.Add

                    ndr("scripcode") = drTrd("ScripCode")
                    ndr("ClientCode") = drTrd("ClientCode")
                    ndr("ClientName") = drTrd("ClientName")

                    ndr("Exch") = drTrd("Exch")
                    ndr("ExchType") = drTrd("ExchType")
                    ndr("ProdType") = drTrd("ProdType")

                    ndr("Name") = drTrd("Name")
                    ndr("BuyQty") = drTrd("BuyQty")
                    ndr("BuyValue") = drTrd("BuyVal")
                    ndr("AvgBuyRate") = drTrd("BuyRate")
                    ndr("SellQty") = drTrd("SellQty")
                    ndr("SellValue") = drTrd("SellVal")
                    ndr("AvgSellRate") = drTrd("SellRate")
                    ndr("NetQty") = drTrd("NetQty")
                    ndr("NetValue") = drTrd("NetVal")
                    ndr("NetAvgRate") = drTrd("NetRate")
                    ndr("IDNetQty") = drTrd("IDNetQty")
                    ndr("IDNetValue") = drTrd("IDNetVal")
                    ndr("IDNetAvgRate") = drTrd("IDNetRate")
                    ' The download's Bfd columns are the carried-forward position; they go to the
                    ' BoD and purchase columns.
                    ndr("BoDQty") = drTrd("BfdQty")
                    ndr("PurchValue") = drTrd("BfdVal")
                    ndr("PurchPrice") = drTrd("BfdRate")
                    ndr("BookedPL") = 0
                    ndr("MTMPL") = 0
                    ndr("IDBookedPL") = 0
                    ndr("IDMTMPL") = 0

                    ' A minimal TradeConf is built for each row. Its TrdQty is the net quantity,
                    ' and it supplies the key for m_htPosn.
                    stTrdConf = New GalneVex.Custom.TradeConf
                    With stTrdConf
                        .ClientCode = ClassLibrary.mdlCommon.Conv2Str(drTrd("ClientCode"))
                        .Token = ClassLibrary.mdlCommon.Conv2UInt(drTrd("ScripCode"))
                        .Segment = CType(ClassLibrary.mdlCommon.Conv2Int(drTrd("Segment")), GalneVex.Custom.ExchSegment)
                        ' CInt throws on a DBNull NetQty. The catch then logs the error and dt is
                        ' not replaced, but the entries already put into m_htPosn remain.
                        .TrdQty = CInt(drTrd("NetQty"))
                        .ProdType = CType(ClassLibrary.mdlCommon.Conv2Int(drTrd("ProdType")), GalneVex.Custom.eProdType)
                    End With
                    ndr("userdata") = stTrdConf

                    sKey = GetKey(stTrdConf)

                    'Update HT
                    np = GetNetPosnFromHT(sKey, stTrdConf)
                    With np
                        .Name = ClassLibrary.mdlCommon.Conv2Str(drTrd("Name"))
                        .Buy.Qty = ClassLibrary.mdlCommon.Conv2Int(drTrd("BuyQty"))
                        .Buy.Value = ClassLibrary.mdlCommon.Conv2Dbl(drTrd("BuyVal"))
                        .Buy.Rate = ClassLibrary.mdlCommon.Conv2Sng(drTrd("BuyRate"))
                        .Sell.Qty = ClassLibrary.mdlCommon.Conv2Int(drTrd("SellQty"))
                        .Sell.Value = ClassLibrary.mdlCommon.Conv2Dbl(drTrd("SellVal"))
                        .Sell.Rate = ClassLibrary.mdlCommon.Conv2Sng(drTrd("SellRate"))
                        .Net.Qty = ClassLibrary.mdlCommon.Conv2Int(drTrd("NetQty"))
                        .Net.Value = ClassLibrary.mdlCommon.Conv2Dbl(drTrd("NetVal"))
                        .Net.Rate = ClassLibrary.mdlCommon.Conv2Sng(drTrd("NetRate"))
                        .IDNet.Qty = ClassLibrary.mdlCommon.Conv2Int(drTrd("IDNetQty"))
                        .IDNet.Value = ClassLibrary.mdlCommon.Conv2Dbl(drTrd("IDNetVal"))
                        .IDNet.Rate = ClassLibrary.mdlCommon.Conv2Sng(drTrd("IDNetRate"))
                        .BoD.Qty = ClassLibrary.mdlCommon.Conv2Int(drTrd("BfdQty"))
                        .BoD.Value = ClassLibrary.mdlCommon.Conv2Dbl(drTrd("BfdVal"))
                        .BoD.Rate = ClassLibrary.mdlCommon.Conv2Sng(drTrd("BfdRate"))
                        .BkdPL = 0
                        .MTMPL = 0
                        .IDBkdPL = 0
                        .IDMTMPL = 0
                        .TrdConf = stTrdConf
                    End With

                    ' Keys absent from the download keep their old hashtable entries; only the
                    ' listed positions are overwritten.
                    SyncLock m_htPosn
                        If m_htPosn.Contains(sKey) Then
                            m_htPosn(sKey) = np
                        Else
                            m_htPosn.Add(sKey, np)
                        End If
                    End SyncLock
                Next

                newdt.AcceptChanges()

                ' The swap is one reference assignment, so readers see either the old table or the
                ' finished new one, never a half-filled one.
                SyncLock Me.dt
                    Me.dt = newdt
                End SyncLock
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This key rule is shared with AddUpdate and ProcessQueue. All three must produce the same
    ''' text for a position, or ticks and trades land on different entries. If an exception occurs,
    ''' whatever was built so far is returned.
    ''' </summary>
    Private Function GetKey(ByVal stTrdConf As GalneVex.Custom.TradeConf) As String
        Dim sKey As String = String.Empty
        Try
            sKey = stTrdConf.Token & "|" & stTrdConf.ClientCode

            'FO specific
            If stTrdConf.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse _
            stTrdConf.Segment = GalneVex.Custom.ExchSegment.BSEFO Then
                sKey = sKey & "|" & CInt(stTrdConf.ProdType)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return sKey
    End Function

    ''' <summary>
    ''' Returns the stored NetPosn for the key, or a new one, with token, client, segment and
    ''' product type refreshed from the trade. The callers then write it back into m_htPosn.
    ''' </summary>
    Private Function GetNetPosnFromHT(ByVal sKey As String, ByVal stTrdConf As GalneVex.Custom.TradeConf) As mdlCommon1.NetPosn
        Dim np As New mdlCommon1.NetPosn
        Try
            SyncLock m_htPosn
                If m_htPosn.Contains(sKey) Then
                    np = CType(m_htPosn(sKey), mdlCommon1.NetPosn)
                End If
            End SyncLock

            'Token, ClientCode, Segment, ProdType, Name
            np.Token = stTrdConf.Token
            np.ClientCode = stTrdConf.ClientCode
            np.Segment = stTrdConf.Segment
            Select Case stTrdConf.Segment
                Case GalneVex.Custom.ExchSegment.NSECash, GalneVex.Custom.ExchSegment.BSECash, _
                 GalneVex.Custom.ExchSegment.NCDEXComm, GalneVex.Custom.ExchSegment.MCXComm, _
                 GalneVex.Custom.ExchSegment.CME, GalneVex.Custom.ExchSegment.COMEX
                    np.ProdType = 0
                Case Else
                    np.ProdType = CInt(stTrdConf.ProdType)
            End Select
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return np
    End Function

    ''' <summary>
    ''' Pushes a lot onto the key's stacks: "B" goes to index 0, "S" to 1, and any other code to the
    ''' carried list at 2. Quantity and value are stored as given, including the negative quantities
    ''' sent by UpdForTrdModf.
    ''' </summary>
    Private Sub Add2FIFOStack(ByVal sKey As String, ByVal BuySell As String, _
                              ByVal iQty As Integer, ByVal dVal As Double)
        Try
            Dim qv As New mdlCommon1.QtyValue
            qv.Qty = iQty
            qv.Value = dVal
            If m_htFIFOStack.Contains(sKey) Then
                Dim al() As ArrayList = CType(m_htFIFOStack(sKey), ArrayList())
                If BuySell = "B" Then
                    al(0).Add(qv)
                ElseIf BuySell = "S" Then
                    al(1).Add(qv)
                Else
                    'CarryForward
                    al(2).Add(qv)
                End If
                m_htFIFOStack(sKey) = al
            Else
                Dim al() As ArrayList
                ' ReDim al(2) gives three slots, indexed 0 to 2.
                ReDim al(2)
                al(0) = New ArrayList
                al(1) = New ArrayList
                al(2) = New ArrayList

                If BuySell = "B" Then
                    al(0).Add(qv)
                ElseIf BuySell = "S" Then
                    al(1).Add(qv)
                Else
                    'CarryForward
                    al(2).Add(qv)
                End If
                m_htFIFOStack.Add(sKey, al)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ignores ticks while the base class's Populating is True; in that case it returns False, the
    ''' default of a Boolean function. Otherwise it queues the last rate and returns whether dt has
    ''' any row for the token.
    ''' </summary>
    Public Function UpdateCurrRate(ByVal stMW As GalneVex.Custom.MktWatch) As Boolean
        Try
            If Me.Populating = False Then
                Dim stLR As New mdlCommon1.LastRate
                stLR.Token = stMW.Token
                stLR.LastRate = stMW.LastRate
                Return EnqueueLastRate(stLR)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as the MktWatch overload, but for a BSE touchline; the token is converted with CUInt.
    ''' </summary>
    Public Function UpdateCurrRate(ByVal stTL As GalneVex.CashNSE_Trans.BSETouchline) As Boolean
        Try
            If Me.Populating = False Then
                Dim stLR As New mdlCommon1.LastRate
                stLR.Token = CUInt(stTL.Token)
                stLR.LastRate = stTL.LastRate
                Return EnqueueLastRate(stLR)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Queues the tick, starts a ProcessQueue worker if none is running, then checks dt for rows
    ''' with the token. The answer reflects the rows present at the time of the call, not the result
    ''' of applying this tick, which happens later on the worker.
    ''' </summary>
    Private Function EnqueueLastRate(ByVal stLR As mdlCommon1.LastRate) As Boolean
        Try
            SyncLock m_QMW
                m_QMW.Enqueue(stLR)
            End SyncLock

            ' Starting a worker only when m_bQInProc is False means a running worker picks up
            ' later ticks instead of a new worker being started for each one.
            If m_bQInProc = False Then
                m_bQInProc = True
                System.Threading.ThreadPool.QueueUserWorkItem(AddressOf ProcessQueue, Nothing)
            End If

            SyncLock dt
                Do While m_bInProcess
                    System.Threading.Thread.Sleep(1)
                Loop

                m_bInProcess = True

                Dim bExists As Boolean = _
                    (dt.Select("scripcode=" & stLR.Token).Length > 0)

                m_bInProcess = False

                Return bExists
            End SyncLock
        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Drains m_QMW on a thread-pool thread, one tick at a time, until a read of the queue count
    ''' gives zero. For each tick it updates CurrRate and the four P&amp;L columns of the matching
    ''' rows, and the same fields in m_htPosn.
    ''' </summary>
    Private Sub ProcessQueue(ByVal state As Object)
        Dim iQCount As Integer
        Dim aNP() As mdlCommon1.NetPosn
        Try
            iQCount = m_QMW.Count
            While iQCount > 0
                Dim stLR As mdlCommon1.LastRate
                SyncLock m_QMW
                    stLR = m_QMW.Dequeue
                End SyncLock

                ' The table's lock and the busy flag are taken per tick and released before the
                ' event is raised. This lets handlers call back into methods that wait on them.
                SyncLock dt
                    While m_bInProcess
                        System.Threading.Thread.Sleep(1)
                    End While

                    m_bInProcess = True

                    'Try Get from dt
                    Dim drs() As DataRow = dt.Select("scripcode=" & stLR.Token)
                    ' ReDim to Length − 1 gives an empty array when no row matches, so the event
                    ' then carries no entries.
                    ReDim aNP(drs.Length - 1)
                    If drs.Length > 0 AndAlso drs(0) IsNot Nothing Then
                        For Iterdr As Integer = 0 To drs.Length - 1
                            ' The tick carries only token and rate, so the segment is recovered
                            ' from the row's Exch and ExchType to rebuild the key that GetKey
                            ' would give.
                            Dim seg As GalneVex.Custom.ExchSegment = GalneVex.Custom.GetSegment(ClassLibrary.mdlCommon.Conv2Str(drs(Iterdr)("Exch")), ClassLibrary.mdlCommon.Conv2Str(drs(Iterdr)("ExchType")))
                            Dim sKey As String = stLR.Token & "|" & ClassLibrary.mdlCommon.Conv2Str(drs(Iterdr)("clientCode"))
                            Select Case seg
                                Case GalneVex.Custom.ExchSegment.NSEFO, GalneVex.Custom.ExchSegment.BSEFO
                                    sKey = sKey & "|" & ClassLibrary.mdlCommon.Conv2Str(drs(Iterdr)("ProdType"))
                            End Select

                            'Get NP from HT
                            Dim np As New mdlCommon1.NetPosn

                            SyncLock m_htPosn
                                If m_htPosn.Contains(sKey) Then
                                    np = CType(m_htPosn(sKey), mdlCommon1.NetPosn)
                                End If
                            End SyncLock

                            ' A key missing from m_htPosn yields a fresh NetPosn with Token 0.
                            ' That row is then left as it is, and its slot in aNP stays unset.
                            If np.Token <> 0 Then
                                drs(Iterdr)("CurrRate") = stLR.LastRate
                                'Calc BkdPL, MTMPL
                                Dim sngMult As Single = g_objScripMaster.GetMultFactor(stLR.Token)

                                If sngMult = 0 Then sngMult = 1
                                Dim iMarketLot As Integer = 1

                                Select Case seg
                                    Case GalneVex.Custom.ExchSegment.MCXComm, GalneVex.Custom.ExchSegment.NCDEXComm, _
                                    GalneVex.Custom.ExchSegment.NSECurr, GalneVex.Custom.ExchSegment.BSEFO, _
                                    GalneVex.Custom.ExchSegment.NSEFO
                                        iMarketLot = g_objScripMaster.GetMarketLot(stLR.Token)
                                End Select
                                Dim dOldAvgRate As Double = np.Net.Rate
                                Dim iOldNetPosn As Integer = np.Net.Qty
                                Dim dOldNetVal As Double = np.Net.Value
                                ' When the stored average rate is more than 5% below the tick, the
                                ' row's net value and average rate are reset from the hashtable
                                ' copy. A stored 90 against a tick of 100 gives 1 − 0.9 = 0.1 >
                                ' 0.05, so the row is rewritten; 96 gives 0.04, so it is not. A
                                ' stored rate of zero is excluded.
                                If (1.0 - (dOldAvgRate / stLR.LastRate)) > 0.05 AndAlso dOldAvgRate <> 0 Then
                                    drs(Iterdr)("NetValue") = dOldNetVal
                                    drs(Iterdr)("NetAvgRate") = Divide(dOldNetVal, (iOldNetPosn * iMarketLot)) / sngMult
                                End If

                                Dim dOldAvgRateIDNet As Double = np.IDNet.Rate
                                Dim iOldIDNetPosn As Integer = np.IDNet.Qty
                                Dim dOldIDNetVal As Double = np.IDNet.Value
                                If (1.0 - (dOldAvgRateIDNet / stLR.LastRate)) > 0.05 AndAlso dOldAvgRateIDNet <> 0 Then
                                    drs(Iterdr)("IDNetValue") = dOldIDNetVal
                                    drs(Iterdr)("IDNetAvgRate") = Divide(dOldIDNetVal, (iOldIDNetPosn * iMarketLot)) / sngMult
                                End If
                                ' Same carried-position folding and average booked P&L as the
                                ' trade methods, but taken from the hashtable copy rather than the
                                ' row.
                                Dim iBODQty As Integer = np.BoD.Qty
                                Dim iBuyQty As Integer = np.Buy.Qty
                                Dim iSellQty As Integer = np.Sell.Qty
                                Dim dBODVal As Double = np.BoD.Value
                                Dim dBuyVal As Double = np.Buy.Value
                                Dim dSellVal As Double = np.Sell.Value
                                Dim iAvgBuy As Integer = iBuyQty
                                Dim iAvgSell As Integer = iSellQty
                                Dim dAvgBuy As Double = dBuyVal
                                Dim dAvgSell As Double = dSellVal
                                If iBODQty > 0 Then
                                    iAvgBuy += iBODQty
                                    dAvgBuy += dBODVal
                                Else
                                    iAvgSell -= iBODQty
                                    dAvgSell -= dBODVal
                                End If
                                Dim sngGrpBkd As Single = Math.Min(iAvgBuy, iAvgSell) * (Divide(dAvgSell, iAvgSell) - Divide(dAvgBuy, iAvgBuy))
                                ' Uses the hashtable's net quantity and value with the new rate.
                                ' The intraday call passes 0 purchase value, so carried positions
                                ' stay out of the ID figures.
                                Dim dBkMTMNet() As Double = CalcBkdPL(sKey, iOldNetPosn, dOldNetVal, stLR.LastRate, dBODVal, dBuyVal, dSellVal, iMarketLot, sngMult, sngGrpBkd)
                                Dim dBkMTMIDNet() As Double = CalcBkdPL(sKey, iOldIDNetPosn, dOldIDNetVal, stLR.LastRate, 0, dBuyVal, dSellVal, iMarketLot, sngMult, sngGrpBkd)
                                drs(Iterdr)("BookedPL") = dBkMTMNet(0)
                                drs(Iterdr)("MTMPL") = dBkMTMNet(1)
                                drs(Iterdr)("IDBookedPL") = dBkMTMIDNet(0)
                                drs(Iterdr)("IDMTMPL") = dBkMTMIDNet(1)
                                np.BkdPL = dBkMTMNet(0)
                                np.MTMPL = dBkMTMNet(1)
                                np.IDBkdPL = dBkMTMIDNet(0)
                                np.IDMTMPL = dBkMTMIDNet(1)
                                ' Storing the tick in the NetPosn lets a later AddUpdate compute
                                ' MTM from it.
                                np.CurrRate = stLR.LastRate

                                SyncLock m_htPosn
                                    m_htPosn(sKey) = np
                                End SyncLock
                                aNP(Iterdr) = np
                            End If 'If np.Token <> 0 Then
                        Next
                    End If
                    m_bInProcess = False
                End SyncLock
                ' Raised for every tick, including ticks that matched no row, which then carry an
                ' empty array.
                RaiseEvent LastRateUpdated(aNP)
                ' Re-reads the count so that ticks queued in the meantime are processed by this
                ' same worker.
                iQCount = m_QMW.Count
            End While

            m_bQInProc = False
        Catch ex As Exception
            m_bQInProc = False
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills blank Name cells from the scrip master's symbol for the row's scrip code. Rows that
    ''' already have a name, and the names in m_htPosn, are left as they are.
    ''' </summary>
    Public Sub UpdateScripName()
        Try
            SyncLock dt
                While m_bInProcess
                    System.Threading.Thread.Sleep(1)
                End While

                m_bInProcess = True

                For Each dr As DataRow In dt.Rows
                    If dr("name").ToString.Trim = "" Then
                        dr("Name") = g_objScripMaster.GetSymbol(ClassLibrary.mdlCommon.Conv2UInt(dr("scripcode")), "L")
                    End If
                Next

                dt.AcceptChanges()

                m_bInProcess = False
            End SyncLock
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
            m_bInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' Moves a modified trade between clients by reversing it on the old client with negative
    ''' quantity, then adding it to the new one. This is done only if the old client already has a
    ''' row for the token. Both steps go through AddUpdateOnTrdConf, so the rows and m_htPosn change.
    ''' </summary>
    Public Function UpdForTrdModf(ByVal stTM As GalneVex.Custom.TrdModf, _
                                  ByVal trdDr As DataRow) As DataRow()
        ' Two result slots: 0 for the reversal on the old client and 1 for the new client. Both
        ' stay Nothing when the old client has no row for the token.
        Dim aDrs(1) As DataRow
        Try
            ' The filter has no product type, so a row of any product type for the old client
            ' counts.
            Dim sFilter As String = "ClientCode='" & stTM.OldClientCode & "' and scripcode=" & stTM.Token
            Dim drs() As DataRow
            SyncLock dt
                drs = dt.Select(sFilter)
            End SyncLock
            'Update net posn
            If drs.Length > 0 Then
                Dim iTrdQty As Integer = ClassLibrary.mdlCommon.Conv2Int(trdDr("TradedQty"))
                Dim sngTrdRate As Single = ClassLibrary.mdlCommon.Conv2Sng(trdDr("Rate"))
                'Old NetPosn
                Dim stTC As GalneVex.Custom.TradeConf = TM2TC(stTM, stTM.OldClientCode, _
                                                                        -1 * iTrdQty, sngTrdRate)
                aDrs(0) = AddUpdateOnTrdConf(stTC)

                'New NetPosn
                stTC = TM2TC(stTM, stTM.NewClientCode, iTrdQty, sngTrdRate)
                aDrs(1) = AddUpdateOnTrdConf(stTC)
            End If

            SyncLock dt
                dt.AcceptChanges()
            End SyncLock

            m_bInProcess = False
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
            m_bInProcess = False
        End Try
        Return aDrs
    End Function

    ''' <summary>
    ''' Copies segment, side, token, order and trade ids and the modification time from the
    ''' modification record, with client, quantity and price passed in. Other fields keep their
    ''' defaults.
    ''' </summary>
    Private Function TM2TC(ByVal stTM As GalneVex.Custom.TrdModf, ByVal sClCd As String, _
                           ByVal iQty As Integer, ByVal sngRate As Single) As GalneVex.Custom.TradeConf
        Dim stTC As New GalneVex.Custom.TradeConf
        Try
            stTC.Segment = stTM.Seg
            stTC.OrderType = stTM.OrdType
            stTC.Token = stTM.Token
            stTC.TrdQty = iQty
            stTC.TrdPrice = sngRate
            stTC.ClientCode = sClCd
            stTC.ExchOrderID = stTM.ExchOrdID
            stTC.ExchTradeID = stTM.ExchTradeID
            stTC.ExchTradeTime = stTM.LastModfTime
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return stTC
    End Function

    ''' <summary>
    ''' Select with no filter returns every current row as an array. The rows themselves are live,
    ''' so later ticks and trades show in them. On error an empty array is returned.
    ''' </summary>
    Public Function GetAllNetPosn() As DataRow()
        Dim drs() As DataRow
        Try
            SyncLock dt
                drs = dt.Select()
            End SyncLock
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
            drs = New DataRow(-1) {}
        End Try

        Return drs
    End Function

    ''' <summary>
    ''' Product type is always in the filter, so for cash and commodity rows, which are stored with
    ''' product type 0, the caller must pass a value that converts to 0. Returns the first match or
    ''' Nothing; iLnNo is logged to show which step failed.
    ''' </summary>
    Public Function GetNetPosn(ByVal sClCd As String, ByVal iToken As UInteger, ByVal ProdType As GalneVex.Custom.eProdType) As DataRow
        Dim iLnNo As Integer = 0
        Try
            iLnNo += 1
            Dim sFilter As String = "ClientCode='" & sClCd & _
                                "' and ScripCode=" & iToken & _
                                " and ProdType=" & ClassLibrary.mdlCommon.Conv2Int(ProdType)
            iLnNo += 1
            Dim drs() As DataRow
            SyncLock dt
                drs = dt.Select(sFilter)
            End SyncLock
            iLnNo += 1
            If drs IsNot Nothing AndAlso drs.Length > 0 Then
                Return drs(0)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLogNew(ex, "LnNo=" & iLnNo)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns all rows of one client and token, of any product type, or an empty array when there
    ''' are none or on error.
    ''' </summary>
    Public Function GetNetPosn(ByVal sClCd As String, ByVal iToken As UInteger) As DataRow()
        Dim drs() As DataRow
        Dim iLnNo As Integer = 0

        ReDim drs(-1)

        iLnNo += 1

        Try
            Dim sFilter As String = "ClientCode='" & sClCd & _
                                    "' and ScripCode=" & iToken
            iLnNo += 1
            SyncLock dt
                drs = dt.Select(sFilter)
            End SyncLock
            iLnNo += 1
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLogNew(ex, "LnNo=" & iLnNo)
        End Try
        Return drs
    End Function

    ''' <summary>
    ''' Returns the token's rows across all clients. PosnAndPL calls it while already holding
    ''' SyncLock dt; the same thread may enter that lock again.
    ''' </summary>
    Public Function GetNetPosn(ByVal iToken As UInteger) As DataRow()
        Dim drs() As DataRow
        Dim iLnNo As Integer = 0

        ReDim drs(-1)

        iLnNo += 1

        Try
            Dim sFilter As String = "ScripCode=" & iToken
            iLnNo += 1
            SyncLock dt
                drs = dt.Select(sFilter)
            End SyncLock
            iLnNo += 1
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLogNew(ex, "LnNo=" & iLnNo)
        End Try
        Return drs
    End Function

    Public Function GetPosnAndPL(ByVal iToken As UInteger) As mdlCommon1.MWToolTip
        ' The rows are summed while no tick, trade or download changes them.
        SyncLock dt
            Return PosnAndPL(iToken)
        End SyncLock
    End Function

    ''' <summary>
    ''' Sums the token's rows into one tooltip record. gblPref.InclPosn chooses between the full net
    ''' figures (with the carried position) and the intraday ones. Quantities are multiplied by the
    ''' market lot: rows with NetQty 2 and −1 and a lot of 50 give CurrPosn 50. Values and P&amp;L
    ''' are summed as stored.
    ''' </summary>
    Private Function PosnAndPL(ByVal iToken As UInteger) As mdlCommon1.MWToolTip
        Dim MWTT As New mdlCommon1.MWToolTip
        Dim iLNNo As Integer = 0
        iLNNo += 1
        Try
            Dim aDrs() As DataRow = GetNetPosn(iToken)
            iLNNo += 1
            With MWTT
                .Token = iToken
                .ContDesc = g_objScripMaster.GetSymbol(iToken, "L")
                iLNNo += 1
                Dim iMarketLot As Integer = g_objScripMaster.GetMarketLot(iToken)
                iLNNo += 1
                If aDrs IsNot Nothing AndAlso aDrs.Length > 0 Then
                    iLNNo = 10

                    For Iter As Integer = 0 To aDrs.Length - 1
                        If gblPref.InclPosn = True Then
                            .CurrPosn += ClassLibrary.mdlCommon.Conv2Int(aDrs(Iter)("NetQty")) * iMarketLot
                            .PosnValue += ClassLibrary.mdlCommon.Conv2Dbl(aDrs(Iter)("NetValue"))
                            .BkdPL += ClassLibrary.mdlCommon.Conv2Dbl(aDrs(Iter)("BookedPL"))
                            .MTMPL += ClassLibrary.mdlCommon.Conv2Dbl(aDrs(Iter)("MTMPL"))
                        Else
                            .CurrPosn += ClassLibrary.mdlCommon.Conv2Int(aDrs(Iter)("IDNetQty")) * iMarketLot
                            .PosnValue += ClassLibrary.mdlCommon.Conv2Dbl(aDrs(Iter)("IDNetValue"))
                            .BkdPL += ClassLibrary.mdlCommon.Conv2Dbl(aDrs(Iter)("IDBookedPL"))
                            .MTMPL += ClassLibrary.mdlCommon.Conv2Dbl(aDrs(Iter)("IDMTMPL"))
                        End If
                    Next
                    iLNNo += 1
                End If
            End With
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLogNew(ex, "LnNo=" & iLNNo)
        End Try

        Return MWTT
    End Function

    ''' <summary>
    ''' Builds the 31-column schema. The third entry of each triple is used only as MaxLength for
    ''' string columns. Column lookups and Select filters ignore case, so "scripcode" and
    ''' "ScripCode" name the same column. Calling it again on a table that already has these columns
    ''' makes Columns.Add throw, which the catch logs.
    ''' </summary>
    Public Sub CreateDt()
        Try
            If dt Is Nothing Then
                dt = New DataTable("NetPosn")
            End If

            Dim aobjColl(,) As Object = {{"ClientCode", GetType(String), 10}, _
                                         {"ClientName", GetType(String), 50}, _
                                         {"Exch", GetType(String), 1}, _
                                         {"ExchType", GetType(String), 1}, _
                                         {"ScripCode", GetType(Double), 10}, _
                                         {"Name", GetType(String), 50}, _
                                         {"T2T", GetType(String), 1}, _
                                         {"BODQty", GetType(Integer), 4}, _
                                         {"PurchValue", GetType(Double), 8}, _
                                         {"PurchPrice", GetType(Single), 4}, _
                                         {"BuyQty", GetType(Integer), 4}, _
                                         {"AvgBuyRate", GetType(Single), 4}, _
                                         {"BuyValue", GetType(Double), 8}, _
                                         {"SellQty", GetType(Integer), 4}, _
                                         {"AvgSellRate", GetType(Single), 4}, _
                                         {"SellValue", GetType(Double), 8}, _
                                         {"NetQty", GetType(Integer), 4}, _
                                         {"NetAvgRate", GetType(Single), 4}, _
                                         {"NetValue", GetType(Double), 8}, _
                                         {"BookedPL", GetType(Single), 4}, _
                                         {"MTMPL", GetType(Single), 4}, _
                                         {"CurrRate", GetType(Single), 4}, _
                                         {"ExerciseQty", GetType(Integer), 4}, _
                                         {"DonotExerQty", GetType(Integer), 4}, _
                                         {"IDNetQty", GetType(Integer), 4}, _
                                         {"IDNetAvgRate", GetType(Single), 4}, _
                                         {"IDNetValue", GetType(Double), 8}, _
                                         {"IDBookedPL", GetType(Single), 4}, _
                                         {"IDMTMPL", GetType(Single), 4}, _
                                         {"ProdType", GetType(Integer), 4}, _
                                         {"UserData", GetType(Object), 0}}

            Dim dc As DataColumn
            For Iter As Integer = 0 To aobjColl.GetUpperBound(0)
                dc = New DataColumn
                dc.ColumnName = aobjColl(Iter, 0).ToString()
                dc.DataType = CType(aobjColl(Iter, 1), Type)
                If dc.DataType Is GetType(String) Then
                    dc.MaxLength = ClassLibrary.mdlCommon.Conv2Int(aobjColl(Iter, 2))
                End If

                dt.Columns.Add(dc)
            Next
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the rows, the FIFO stacks and the positions. The FIFO map is replaced with a new
    ''' Hashtable rather than cleared.
    ''' </summary>
    Public Sub ClearDT()
        Try
            SyncLock dt
                dt.Clear()
                m_htFIFOStack = New Hashtable
                SyncLock m_htPosn
                    m_htPosn.Clear()
                End SyncLock
            End SyncLock
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Private Methodes"
    ''' <summary>
    ''' Average-cost P&amp;L from quantities and rates, returning booked, MTM and total at indexes
    ''' 0, 1 and 2. When bought (BoD + buy) equals sold, everything is booked: sell value − purchase
    ''' value − buy value, with MTM 0. Otherwise rates are rounded to 2 places, booked = matched qty
    ''' × (average sell − average buy), and total and MTM are set only when the price is above 0.
    ''' Example with lot 1: buy 10 at 100, sell 4 at 120, price 110 give booked 80, total 480 + 660
    ''' − 1000 = 140 and MTM 60.
    ''' </summary>
    Private Function CalcBkdPL(ByVal BoDQty As Integer, ByVal sngPurchPrice As Single, _
                               ByVal BuyQty As Integer, ByVal sngAvgBuyRate As Single, _
                               ByVal SellQty As Integer, ByVal sngAvgSellRate As Single, _
                               ByVal sngCurrPrice As Single, ByVal iMktlot As Integer, _
                               ByVal dPurchVal As Double, ByVal dBuyVal As Double, _
                               ByVal dSellVal As Double) As Double()
        Dim adbl(2) As Double

        Try
            Dim iAvgBuyQty As Integer = BoDQty + BuyQty
            Dim sngAvgBuyPrice As Single = 0

            If iAvgBuyQty <> 0 Then sngAvgBuyPrice = (BoDQty * sngPurchPrice + BuyQty * sngAvgBuyRate) / iAvgBuyQty

            If iAvgBuyQty = SellQty Then
                adbl(0) = dSellVal - dPurchVal - dBuyVal
                adbl(1) = 0
                adbl(2) = adbl(0)
            Else
                sngAvgSellRate = Math.Round(sngAvgSellRate, 2)
                sngAvgBuyPrice = Math.Round(sngAvgBuyPrice, 2)
                sngPurchPrice = Math.Round(sngPurchPrice, 2)
                adbl(0) = Math.Min(iAvgBuyQty, SellQty) * (sngAvgSellRate - sngAvgBuyPrice)
                If sngCurrPrice > 0 Then
                    adbl(2) = ((SellQty * sngAvgSellRate) + ((BoDQty + BuyQty - SellQty) * sngCurrPrice) - _
                               BoDQty * sngPurchPrice - BuyQty * sngAvgBuyRate) * iMktlot
                    adbl(1) = adbl(2) - adbl(0)
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return adbl
    End Function

    ''' <summary>
    ''' Values the open net quantity from the FIFO stacks. A long takes the newest buy lots and a
    ''' short the newest sell lots, negated; only the full net (bID False) tops up from carried
    ''' lots. Buys of 10 worth 1000 then 5 worth 550 value a long of 12 at 550 + 7 × 100 = 1250. A
    ''' zero net gives 0, and so does a key with no stack, because a Function that ends without
    ''' Return returns its default.
    ''' </summary>
    Private Function CalcNetValue(ByVal sKey As String, ByVal iNetQty As Integer, ByVal bID As Boolean) As Double
        Try
            If m_htFIFOStack.Contains(sKey) Then
                Dim iBalQty As Integer = 0
                Dim dNetVal As Double = 0

                Dim al() As ArrayList = CType(m_htFIFOStack(sKey), ArrayList())

                If iNetQty > 0 Then
                    iBalQty = iNetQty
                    dNetVal = GetNetVal(al(0), iBalQty)
                    If iBalQty > 0 AndAlso bID = False Then
                        dNetVal += GetNetVal(al(2), iBalQty)
                    End If
                    Return dNetVal
                ElseIf iNetQty < 0 Then
                    iBalQty = -1 * iNetQty
                    dNetVal = -1 * GetNetVal(al(1), iBalQty)
                    If iBalQty > 0 AndAlso bID = False Then
                        dNetVal += GetNetVal(al(2), iBalQty)
                    End If
                    Return dNetVal
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Walks the lots from newest to oldest, taking whole lots until one lot covers the rest, then
    ''' a prorated share of that lot. iBalQty is ByRef and comes back as the quantity still
    ''' unvalued, 0 when fully covered, so CalcNetValue knows whether to go on to the carried list.
    ''' </summary>
    Private Function GetNetVal(ByVal al As ArrayList, ByRef iBalQty As Integer) As Double
        Try
            Dim qv As New mdlCommon1.QtyValue
            Dim dVal As Double = 0

            For iter As Integer = al.Count - 1 To 0 Step -1
                qv = CType(al.Item(iter), mdlCommon1.QtyValue)
                If Math.Abs(qv.Qty) = iBalQty Then
                    iBalQty = 0
                    Return dVal + qv.Value
                ElseIf Math.Abs(qv.Qty) > iBalQty Then
                    dVal = dVal + (iBalQty * (qv.Value / qv.Qty))
                    iBalQty = 0
                    Return CInt(IIf(qv.Qty < 0, -1, 1)) * dVal
                Else
                    dVal += qv.Value
                    iBalQty -= qv.Qty
                End If
            Next

            Return dVal
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns booked, MTM and total at indexes 0, 1 and 2. Total is the market value of the net
    ''' (qty × rate × multiplier × lot) + sell value − buy value − purchase value. With a FIFO
    ''' stack, MTM is market value minus FIFO net value and booked is the rest; without one, booked
    ''' is the caller's average figure and MTM is the rest. Lot 1: buy 10 for 1000, sell 4 for 480,
    ''' rate 110 and net 6 give total 660 + 480 − 1000 = 140, with booked 80 and MTM 60 either way.
    ''' </summary>
    Private Function CalcBkdPL(ByVal sKey As String, ByVal iNetQty As Integer, ByVal dNetVal As Double, _
                               ByVal sngCurrRate As Single, ByVal dPurchVal As Double, _
                               ByVal dBuyVal As Double, ByVal dSellVal As Double, _
                               ByVal iMktLot As Integer, ByVal MultFactor As Single, _
                               ByVal sngBkdPL As Single) As Double()
        Dim adbl(2) As Double

        Try
            Dim dCurrVal As Double = iNetQty * sngCurrRate * MultFactor * iMktLot
            adbl(2) = dCurrVal + dSellVal - dBuyVal - dPurchVal
            If m_htFIFOStack.Contains(sKey) Then
                adbl(1) = dCurrVal - dNetVal
                adbl(0) = adbl(2) - adbl(1)
            Else
                adbl(0) = sngBkdPL
                adbl(1) = adbl(2) - sngBkdPL
            End If
            ' With no price yet (positions loaded by Trd2NetPosn until the first tick) the open
            ' quantity has no MTM: the booked result stands and is the total.
            If sngCurrRate = 0 AndAlso iNetQty <> 0 Then adbl(1) = 0 : adbl(2) = adbl(0)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

        Return adbl
    End Function
#End Region
End Class
