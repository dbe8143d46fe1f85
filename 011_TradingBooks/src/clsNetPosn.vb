' Maintains an in-memory DataTable of net positions, with one row per scrip code, built from trade
' confirmations and market ticks. The constructor builds the schema through CreateDt. AddUpdate
' then adds each trade to the buy, sell and net totals of its row. UpdateCurrRate records the
' latest traded price. Both writers call CalcBkdPL to refresh booked and mark-to-market profit,
' and both share the m_bInProcess flag and lock through EnterProcess.
Imports GalneVex
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon

Public Class clsNetPosn
    Inherits clsReports
    ''' <summary>
    ''' The row touched by the most recent AddUpdate call, whether it was found or newly added.
    ''' </summary>
    Private m_LastUpdatedRow As DataRow
    ''' <summary>
    ''' Busy flag handed by reference to EnterProcess together with the lock object. Every writer
    ''' resets it to False on both the success path and the error path.
    ''' </summary>
    Private m_bInProcess As Boolean = False
    Private ReadOnly m_oInProcessLock As New Object

    Sub New(ByVal sPath As String)
        MyBase.New(sPath & "\NetPosn.dat")
        CreateDt()
    End Sub

    Public ReadOnly Property LastUpdatedRow() As DataRow
        Get
            Return m_LastUpdatedRow
        End Get
    End Property

    '===== Adds a DO's new position in NetPosn DT
    Public Sub AddUpdate(ByVal stTrdConf As TradeConf, ByVal sSymbol As String)
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)

            'look for curr Symbol if exists
            Dim myRows() As DataRow
            Dim drNetPosn As DataRow

            ' The token is the row key. If several rows ever matched, only the first would be
            ' updated.
            myRows = dt.Select("scripcode=" & stTrdConf.Token)
            If myRows.Length > 0 Then
                drNetPosn = myRows(0)
            Else
                ' Adding with no values creates a blank row. Its numeric columns start as DBNull
                ' until they are assigned below.
                drNetPosn = dt.Rows.Add
            End If
            m_LastUpdatedRow = drNetPosn

            With drNetPosn
                .Item("scripcode") = stTrdConf.Token
                .Item("ClientCode") = stTrdConf.ClientCode

                .Item("Exch") = GetExch(stTrdConf.Segment)
                .Item("ExchType") = GetExchType(stTrdConf.Segment)
                ' A trade without a SecID is labelled with the caller's symbol; otherwise the
                ' SecID becomes the display name.
                If stTrdConf.SecID = "" Then
                    .Item("ScripCode") = stTrdConf.Token
                    .Item("Name") = sSymbol
                Else
                    .Item("Name") = stTrdConf.SecID
                End If

                'Add trade in drNetPosn
                If stTrdConf.OrderType = eOrderType.Buy Then
                    '----- Buy
                    .Item("BuyQty") = Conv2Int(.Item("BuyQty")) + stTrdConf.TrdQty
                    ' The running value feeds the average: 100 bought for 10000 plus 50 at 110
                    ' gives 150 for 15500, an average of 103.33.
                    .Item("BuyValue") = Conv2Dbl(.Item("BuyValue")) + stTrdConf.TrdQty * stTrdConf.TrdPrice
                    .Item("AvgBuyRate") = Conv2Dbl(.Item("Buyvalue")) / Conv2Int(.Item("BuyQty"))

                    .Item("NetQty") = Conv2Int(.Item("NetQty")) + stTrdConf.TrdQty
                    .Item("NetValue") = Conv2Dbl(.Item("NetValue")) + stTrdConf.TrdQty * stTrdConf.TrdPrice
                    .Item("NetAvgRate") = Divide(Conv2Dbl(.Item("Netvalue")), Conv2Int(.Item("NetQty")))
                ElseIf stTrdConf.OrderType = eOrderType.Sell Then
                    '----- Sell
                    .Item("SellQty") = Conv2Int(.Item("SellQty")) + stTrdConf.TrdQty
                    .Item("SellValue") = Conv2Dbl(.Item("SellValue")) + stTrdConf.TrdQty * stTrdConf.TrdPrice
                    .Item("AvgSellRate") = Conv2Dbl(.Item("Sellvalue")) / Conv2Int(.Item("SellQty"))

                    ' A sell reduces the net figures, so NetQty goes negative when more is sold
                    ' than bought.
                    .Item("NetQty") = Conv2Int(.Item("NetQty")) - stTrdConf.TrdQty
                    .Item("NetValue") = Conv2Dbl(.Item("NetValue")) - stTrdConf.TrdQty * stTrdConf.TrdPrice
                    .Item("NetAvgRate") = Divide(Conv2Dbl(.Item("Netvalue")), Conv2Int(.Item("NetQty")))
                End If

                Dim PL() As Double
                ' Profit is recomputed from the row's cumulative totals on every trade, not
                ' adjusted incrementally.
                PL = CalcBkdPL(Conv2Int(drNetPosn.Item("BoDQty")), Conv2Sng(drNetPosn.Item("PurchPrice")), Conv2Int(.Item("BuyQty")), Conv2Sng(drNetPosn.Item("AvgBuyRate")), Conv2Int(.Item("SellQty")), Conv2Sng(.Item("AvgSellRate")), Conv2Sng(drNetPosn.Item("CurrRate")))
                .Item("BookedPL") = PL(0)
                .Item("MTMPL") = PL(1)
                ' The whole confirmation is kept in the Object-typed UserData column for later
                ' consumers of the row.
                .Item("userdata") = stTrdConf
                ' Commits the edits so the table carries no pending row changes.
                dt.AcceptChanges()
            End With
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub


    '===== Updates PL after each MW
    Public Sub UpdateCurrRate(ByVal stMW As GalneVex.CashNSE_Trans.CashNSE_BCast)
        Try
            EnterProcess(m_bInProcess, m_oInProcessLock)

            'look for curr Symbol if exists
            Dim myRows() As DataRow
            Dim PL() As Double
            ' A tick for a token with no position row is ignored; no row is created.
            myRows = dt.Select("scripcode=" & stMW.Token)
            If myRows.Length > 0 Then
                myRows(0).Item("CurrRate") = stMW.LastRate
                PL = CalcBkdPL(Conv2Int(myRows(0).Item("BoDQty")), Conv2Sng(myRows(0).Item("PurchPrice")), Conv2Int(myRows(0).Item("BuyQty")), Conv2Sng(myRows(0).Item("AvgBuyRate")), Conv2Int(myRows(0).Item("SellQty")), Conv2Sng(myRows(0).Item("AvgSellRate")), Conv2Sng(myRows(0).Item("CurrRate")))
                myRows(0).Item("BookedPL") = PL(0)
                myRows(0).Item("MTMPL") = PL(1)
            End If
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub


    '===== Returns NetPosn
    Public Function GetAllNetPosn() As DataRow()
        Try
            ' Select with no filter returns every row as an array, independent of the table's row
            ' collection.
            Return dt.Select
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function


    Public Sub CreateDt()
        Try
            ' Reuses any table already present and only adds columns to it. Calling this a second
            ' time would try to add duplicate column names and end in the error log.
            If dt Is Nothing Then dt = New DataTable("NetPosn")

            'columns info
            Dim col(,) As Object = {{"ClientCode", GetType(String), 10}, _
             {"Exch", GetType(String), 1}, _
             {"ExchType", GetType(String), 1}, _
             {"ScripCode", GetType(Double), 10}, _
             {"Name", GetType(String), 50}, _
             {"T2T", GetType(String), 1}, _
             {"BODQty", GetType(Integer), 4}, _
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
             {"UserData", GetType(System.Object), 0}}


            'create columns
            Dim i As Integer
            For i = 0 To col.GetUpperBound(0)
                Dim dc As New DataColumn
                dc.ColumnName = col(i, 0).ToString
                dc.DataType = col(i, 1)
                If dc.DataType Is GetType(String) Then dc.MaxLength = Conv2Int(col(i, 2))
                dt.Columns.Add(dc)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ClearDT()
        Try
            dt.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function CalcBkdPL(ByVal BoDQty As Integer, ByVal sngPurchPrice As Single, ByVal BuyQty As Integer, ByVal sngAvgBuyRate As Single, ByVal SellQty As Integer, ByVal sngAvgSellRate As Single, ByVal sngCurrPrice As Single) As Double()
        ' The array has three elements: 0 is booked PL, 1 is MTM PL, 2 is total PL. All stay zero
        ' on error or when no current price is known.
        Dim PL(2) As Double

        Try
            'calc bookedPL
            Dim iTotalBuyQty As Integer, sngAvgCostPrice As Single

            iTotalBuyQty = BoDQty + BuyQty
            sngAvgCostPrice = 0
            ' Weighted cost of opening stock and buys: 100 at 50 plus 100 at 60 gives 55.
            If iTotalBuyQty <> 0 Then sngAvgCostPrice = (BoDQty * sngPurchPrice + BuyQty * sngAvgBuyRate) / iTotalBuyQty

            If sngCurrPrice > 0 Then
                ' Only the quantity covered by holdings counts as booked. For example, buying 100
                ' at 10 and selling 60 at 12 books 60 × 2 = 120.
                PL(0) = Math.Min(iTotalBuyQty, SellQty) * (sngAvgSellRate - sngAvgCostPrice)
                ' Total PL is sale proceeds plus the unsold quantity at the current price, less
                ' cost. With a current price of 11 in the example above this is 720 + 440 − 1000 =
                ' 160, leaving an MTM of 40.
                PL(2) = SellQty * sngAvgSellRate + (BoDQty + BuyQty - SellQty) * sngCurrPrice - BoDQty * sngPurchPrice - BuyQty * sngAvgBuyRate
                PL(1) = PL(2) - PL(0)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return PL
    End Function
End Class
