' Stores trade confirmations and trade requests in a SQLite table named Trades and reads them back
' for lookups and reports. Each Add is an upsert: it builds a WHERE clause from the exchange order
' and trade IDs, or from scrip and client for 'X' rows, tries an UPDATE, and inserts only when no
' row changed. BulkAdd only queues rows, and FinishBulkAdd writes the queued rows and then fills
' in contract details through UpdateScripDet. The constructor creates the table if it is missing,
' so the other methods can assume it exists. BuildNetPosn and GetAvgTrdPr turn the stored rows
' into position totals and average prices.
#Region " Directives "
Option Explicit On

Imports ClientServer
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports System.Text
#End Region


Public Class clsTrdBkNew
    Inherits clsRepNew

    ''' <summary>
    ''' Used with today's date (yyMMdd) to build the folder of the Books.db file that
    ''' UpdateScripName and UpdateScripDet open for their bulk updates.
    ''' </summary>
    Private m_sUserID As String

#Region " Constructor "
    Sub New(ByVal sUserID As String)
        MyBase.New(sUserID)
        Me.m_sUserID = sUserID
        ' The table is created here so that Add, BulkAdd and the queries below can rely on it. An
        ' existing table is left as it is, so its columns are never changed.
        CreateTradesTable()
    End Sub
#End Region

#Region " SQL Helpers "
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal, for example a'b
    ''' becomes a''b. Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function SqlEsc(ByVal sValue As String) As String
        If sValue Is Nothing Then Return sValue
        Return sValue.Replace("'", "''")
    End Function
#End Region

#Region " Add Trade Conf to DB "
    ''' <summary>
    ''' Upserts one confirmation. It returns True when the update or the insert touched a row. On an
    ''' exception it logs and returns the default False.
    ''' </summary>
    Public Function Add(ByVal stTrdConf As GalneVex.Custom.TradeConf) As Boolean
        Try
            Dim EOI As String = String.Empty
            Dim ETI As String = String.Empty
            Dim sWhere As String = String.Empty

            ' X rows are matched on scrip and client only, so a second X for the same pair
            ' overwrites the first instead of adding a row.
            If stTrdConf.OrderType = eOrderType.X Then
                sWhere = String.Format("ScripCode={0} and ClientCode='{1}' and BS='X'", stTrdConf.Token, SqlEsc(stTrdConf.ClientCode))
            Else

                ' Commodity segments take their IDs from the IM string fields, and the others turn
                ' the numeric exchange IDs into text. This matches how TrdConf2Dict stores them,
                ' so the WHERE clause finds the stored row.
                If _
                stTrdConf.Segment = ExchSegment.MCXComm OrElse _
                stTrdConf.Segment = ExchSegment.MCXComm OrElse _
                stTrdConf.Segment = ExchSegment.NCDEXComm Then

                    EOI = stTrdConf.IMOrderID
                    ETI = stTrdConf.IMTradeID

                Else

                    EOI = stTrdConf.ExchOrderID.ToString()
                    ETI = stTrdConf.ExchTradeID.ToString()

                End If

                ' Buy matches only 'B' rows and Sell only 'S' rows. Any other order type matches
                ' any non-X row with the same IDs.
                Dim sBSW As String = " and BS<>'X'"
                If stTrdConf.OrderType = eOrderType.Sell Then sBSW = " and BS='S'"
                If stTrdConf.OrderType = eOrderType.Buy Then sBSW = " and BS='B'"
                sWhere = String.Format("ExchOrderID='{0}' and ExchTradeID='{1}'{2}", SqlEsc(EOI), SqlEsc(ETI), sBSW)

            End If

            ' Passing True fills Name from the scrip master when SecID is blank, which BulkAdd
            ' skips.
            Dim htTrdConf As Dictionary(Of String, Object) = TrdConf2Dict(stTrdConf, True)

            ' Update comes first, and an insert follows only when no row matched. A repeated
            ' confirmation for the same order and trade therefore rewrites its row instead of
            ' duplicating it.
            Dim ra As Integer = SQLite.Update("Trades", htTrdConf, sWhere)
            Dim Result As Integer = ra
            If ra = 0 Then Result = SQLite.Insert("Trades", htTrdConf)
            Return (Result <> 0)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region

#Region " BulkAdd "
    ''' <summary>
    ''' Queues the row only, and nothing reaches the table until FinishBulkAdd runs. Name is left
    ''' out when SecID is blank, which saves a scrip lookup per trade; UpdateScripDet fills it in
    ''' afterwards.
    ''' </summary>
    Public Sub BulkAdd(ByVal stTrdConf As GalneVex.Custom.TradeConf)
        Try
            ' Now write to user's Database
            Dim htTrdConf As Dictionary(Of String, Object) = TrdConf2Dict(stTrdConf, False)
            SQLite.PrepareBulkInsert(htTrdConf)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Call after the BulkAdd calls. It flushes the queued rows into Trades, then fills Name,
    ''' Symbol, Expiry, strike, lot and multiplier for scrips that lack them.
    ''' </summary>
    Public Sub FinishBulkAdd()
        Try
            SQLite.BulkInsert("Trades")
            UpdateScripDet()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " TrdConf2Dict "
    ''' <summary>
    ''' Maps a TradeConf onto Trades columns. ClientName is added only when the client is in
    ''' g_htClients, and Name only when SecID or bPopulateName supplies it. On an exception the
    ''' dictionary built so far is returned, so the caller may write a partial row.
    ''' </summary>
    Private Function TrdConf2Dict(ByVal stTrdConf As GalneVex.Custom.TradeConf, ByVal bPopulateName As Boolean) As Dictionary(Of String, Object)
        Dim htTrdConf As New Dictionary(Of String, Object)
        Try
            htTrdConf.Add("ClientCode", stTrdConf.ClientCode)
            If g_htClients.ContainsKey(stTrdConf.ClientCode) Then
                htTrdConf.Add("ClientName", g_htClients.Item(stTrdConf.ClientCode))
            End If
            htTrdConf.Add("Exch", GetExch(stTrdConf.Segment))
            htTrdConf.Add("ExchType", GetExchType(stTrdConf.Segment))
            htTrdConf.Add("ScripCode", stTrdConf.Token)
            ' Appending "" turns a Nothing SecID into an empty string, so it counts as blank.
            If stTrdConf.SecID & "" <> String.Empty Then
                htTrdConf.Add("Name", stTrdConf.SecID)
            ElseIf bPopulateName Then
                htTrdConf.Add("Name", g_objScripMaster.GetSymbol(stTrdConf.Token, "L"))
            End If
            ' Stores the first character of the text from GetOrderType. The WHERE clauses and
            ' reports compare this value with 'B', 'S' and 'X'.
            htTrdConf.Add("BS", GetOrderType(stTrdConf.OrderType).Substring(0, 1))
            htTrdConf.Add("TradedQty", stTrdConf.TrdQty)
            htTrdConf.Add("Rate", stTrdConf.TrdPrice)
            htTrdConf.Add("OrgQty", stTrdConf.OrderQty)
            htTrdConf.Add("PendQty", stTrdConf.PendQty)
            If _
            stTrdConf.Segment = ExchSegment.MCXComm OrElse _
            stTrdConf.Segment = ExchSegment.MCXComm OrElse _
            stTrdConf.Segment = ExchSegment.NCDEXComm Then

                htTrdConf.Add("ExchOrderID", stTrdConf.IMOrderID)
                htTrdConf.Add("ExchTradeID", stTrdConf.IMTradeID)

            Else
                htTrdConf.Add("ExchOrderID", stTrdConf.ExchOrderID.ToString())
                htTrdConf.Add("ExchTradeID", stTrdConf.ExchTradeID)
            End If
            htTrdConf.Add("ExchTradeTime", stTrdConf._ExchTradeTime)
            htTrdConf.Add("BrokerOrderID", stTrdConf.BrokerOrderID)
            If stTrdConf.AtMarket Then
                htTrdConf.Add("AtMarket", "Y")
            Else
                htTrdConf.Add("AtMarket", "N")
            End If
            If stTrdConf.WithSL Then
                htTrdConf.Add("WithSL", "Y")
            Else
                htTrdConf.Add("WithSL", "N")
            End If
            htTrdConf.Add("OrderReqCode", stTrdConf.OrderRequesterCode)
            If stTrdConf.PreOpen Then
                htTrdConf.Add("PreOpen", "Y")
            Else
                htTrdConf.Add("PreOpen", "N")
            End If
            htTrdConf.Add("ProdType", stTrdConf.ProdType)

            ' The whole struct is kept as a blob so that GetTrdConf can rebuild it with
            ' Bytes2Struct.
            htTrdConf.Add("UserData", Struct2Bytes(stTrdConf))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return htTrdConf
    End Function
#End Region

#Region " Add Trade Req to DB "
    ''' <summary>
    ''' Upserts a trade request. Unlike the TradeConf overload, it writes numbers as strings, always
    ''' looks Name up, and leaves out ClientName, ProdType and UserData. It returns True whenever no
    ''' exception occurs.
    ''' </summary>
    Public Function Add(ByVal stTrdConf As GalneVex.Custom.TradeRequest) As Boolean
        Try

            Dim dtToday As Date = GetDate()
            Dim EOI As String = String.Empty
            Dim ETI As String = String.Empty
            Dim sWhere As String = String.Empty

            ' Accepts either the current or the old client code, so an X row stored under the old
            ' code is still found and updated.
            If stTrdConf.OrderType = eOrderType.X Then
                sWhere = String.Format("{0}={1} and ({2}='{3}' or {2}='{4}') and {5}='X'", _
                "ScripCode", stTrdConf.Token, _
                "ClientCode", SqlEsc(stTrdConf.ClientCode), SqlEsc(stTrdConf.OldClientCode), _
                "BS")
            Else

                If _
                stTrdConf.Segment = ExchSegment.MCXComm OrElse _
                stTrdConf.Segment = ExchSegment.MCXComm OrElse _
                stTrdConf.Segment = ExchSegment.NCDEXComm Then

                    EOI = stTrdConf.IMOrderID
                    ETI = stTrdConf.IMTradeID
                Else

                    EOI = stTrdConf.ExchOrderID.ToString
                    ETI = stTrdConf.ExchTradeID.ToString
                End If

                ' No side filter here, so any non-X row with these IDs matches whatever the order
                ' type.
                sWhere = String.Format("{0}='{1}' and {2}='{3}' and {4}<>'X'", _
                "ExchOrderID", SqlEsc(EOI), _
                "ExchTradeID", SqlEsc(ETI), _
                "BS")
            End If

            Dim htTrdConf As New Dictionary(Of String, Object)
            ' Prefers the old client code. When it is empty, and also when it is Nothing, since VB
            ' treats Nothing as equal to "", the current code is used.
            htTrdConf.Add("ClientCode", stTrdConf.OldClientCode)
            If stTrdConf.OldClientCode = "" Then
                htTrdConf("ClientCode") = stTrdConf.ClientCode
            End If
            htTrdConf.Add("Exch", GetExch(stTrdConf.Segment))
            htTrdConf.Add("ExchType", GetExchType(stTrdConf.Segment))
            htTrdConf.Add("ScripCode", stTrdConf.Token.ToString)
            htTrdConf.Add("Name", g_objScripMaster.GetSymbol(stTrdConf.Token, "L"))
            htTrdConf.Add("BS", GetOrderType(stTrdConf.OrderType).Substring(0, 1))
            htTrdConf.Add("TradedQty", stTrdConf.TrdQty.ToString)
            htTrdConf.Add("Rate", stTrdConf.TrdPrice.ToString)
            htTrdConf.Add("OrgQty", stTrdConf.OrderQty.ToString)
            htTrdConf.Add("PendQty", stTrdConf.PendQty.ToString)
            If _
            stTrdConf.Segment = ExchSegment.MCXComm OrElse _
            stTrdConf.Segment = ExchSegment.MCXComm OrElse _
            stTrdConf.Segment = ExchSegment.NCDEXComm Then

                htTrdConf.Add("ExchOrderID", stTrdConf.IMOrderID)
                htTrdConf.Add("ExchTradeID", stTrdConf.IMTradeID)

            Else

                htTrdConf.Add("ExchOrderID", stTrdConf.ExchOrderID.ToString)
                htTrdConf.Add("ExchTradeID", stTrdConf.ExchTradeID.ToString)
            End If

            htTrdConf.Add("ExchTradeTime", stTrdConf._ExchTradeTime.ToString)
            htTrdConf.Add("BrokerOrderID", stTrdConf.BrokerOrderID.ToString)

            If stTrdConf.AtMarket Then
                htTrdConf.Add("AtMarket", "Y")
            Else
                htTrdConf.Add("AtMarket", "N")
            End If

            If stTrdConf.WithSL Then
                htTrdConf.Add("WithSL", "Y")
            Else
                htTrdConf.Add("WithSL", "N")
            End If

            htTrdConf.Add("OrderReqCode", stTrdConf.OrderRequesterCode)

            If stTrdConf.PreOpen Then
                htTrdConf.Add("PreOpen", "Y")
            Else
                htTrdConf.Add("PreOpen", "N")
            End If

            ' The upsert result is ignored, so a failed insert still returns True.
            If SQLite.Update("Trades", htTrdConf, sWhere) = 0 Then SQLite.Insert("Trades", htTrdConf)

            Return True

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function
#End Region

#Region " Update Scrip Names "
    ''' <summary>
    ''' Only rows whose Name equals '' are picked, and NULL names do not match. Each distinct scrip
    ''' gives one UPDATE, queued on a separate clsSQLiteDB for this user's dated Books.db and run
    ''' together by BulkQuery.
    ''' </summary>
    Public Sub UpdateScripName()
        Try
            Dim SQL As String
            SQL = "SELECT DISTINCT ScripCode FROM Trades WHERE Name=''"

            Dim dt As DataTable = SQLite.GetDataTable(SQL)
            If dt Is Nothing OrElse dt.Rows.Count <= 0 Then Return

            Dim lite As clsSQLiteDB = New clsSQLiteDB("Books.db", m_sUserID & "\" & GetDate.ToString("yyMMdd"))

            For Each dr As DataRow In dt.Rows
                Dim _Token As UInt32 = Conv2UInt(dr.Item("scripcode"))
                Dim sSymbol As String = g_objScripMaster.GetSymbol(_Token, "L")
                SQL = "UPDATE Trades SET Name='" & SqlEsc(sSymbol) & "' WHERE ScripCode=" & _Token
                lite.PrepareBulkQuery("Trades", SQL)
            Next

            lite.BulkQuery()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Update Scrip Details "
    Public Sub UpdateScripDet()
        Try
            Dim SQL As String
            ' ifnull makes NULL count as empty or zero. Rows written by BulkAdd without a Name, or
            ' without lot and multiplier, therefore qualify.
            SQL = "SELECT DISTINCT ScripCode FROM Trades WHERE ifnull(Name,'')='' or ifnull(MktLot,0)=0 or ifnull(Multiplier,0)=0"

            Dim dt As DataTable = SQLite.GetDataTable(SQL)
            If dt Is Nothing OrElse dt.Rows.Count <= 0 Then Return

            Dim lite As clsSQLiteDB = New clsSQLiteDB("Books.db", m_sUserID & "\" & GetDate.ToString("yyMMdd"))

            For Each dr As DataRow In dt.Rows
                Dim _Token As UInt32 = Conv2UInt(dr.Item("scripcode"))
                Dim stCont As ContDetails = g_objScripMaster.GetContDetails(_Token)
                ' Expiry is written as ddMMMyy text. The UPDATE hits every row with this
                ' ScripCode, including rows that were already complete.
                SQL = String.Format("UPDATE Trades SET Name='{0}', Symbol='{1}', Expiry='{2}', CPType='{3}', StrikePrice={4} , MktLot={5}, Multiplier={6} WHERE ScripCode={7}", _
                SqlEsc(stCont.Name), SqlEsc(stCont.Symbol), stCont.Expiry.ToString("ddMMMyy"), _
                stCont.CPType, stCont.StrikePrice, stCont.MktLot, stCont.Multiplier, _Token)
                lite.PrepareBulkQuery("Trades", SQL)
            Next

            lite.BulkQuery()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Get Max. Trade Time "
    ''' <summary>
    ''' Returns the latest stored ExchTradeTime. After a logged exception it returns the Integer
    ''' default, 0.
    ''' </summary>
    Public Function GetMaxETTime() As Integer
        Try
            Dim SQL As String
            SQL = "SELECT MAX(ExchTradeTime) FROM Trades"

            Return Conv2Int(SQLite.ExecuteScalar(SQL))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region

#Region " Update Trade for modification "
    ''' <summary>
    ''' Moves a trade to the new client and stamps ExchTradeTime with the modification time. It then
    ''' reads the row back by the same IDs and returns the first match, or Nothing when none is
    ''' found or an exception is logged.
    ''' </summary>
    Public Function UpdForTrdModf(ByVal stTM As GalneVex.Custom.TrdModf) As DataRow
        Try
            Dim sWhere As String = String.Format(" WHERE ExchOrderID='{0}' and ExchTradeID='{1}'", SqlEsc(Convert.ToString(stTM.ExchOrdID)), SqlEsc(Convert.ToString(stTM.ExchTradeID)))
            Dim sQuery As String = String.Format("UPDATE Trades SET ClientCode='{0}', ExchTradeTime={1} {2}", SqlEsc(stTM.NewClientCode), stTM._LastModfTime, sWhere)
            ' ExecuteScalar is used only to run the UPDATE, and its return value is not used.
            Dim RowsAffected As Object = SQLite.ExecuteScalar(sQuery)

            sQuery = String.Format("SELECT * FROM Trades {0}", sWhere)
            Dim dt As DataTable = SQLite.GetDataTable(sQuery)

            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt.Rows(0)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
#End Region

#Region " GetTrdConf "
    ''' <summary>
    ''' Finds the trade by order ID, trade ID, client and scrip, then rebuilds the TradeConf from
    ''' the UserData blob that TrdConf2Dict stored. After a logged exception it returns a new empty
    ''' TradeConf.
    ''' </summary>
    Public Function GetTrdConf(ByVal sEOI As String, ByVal sETI As String, ByVal sClCd As String, ByVal iToken As Integer) As TradeConf
        Try

            Dim sQuery As String = String.Format("SELECT UserData FROM Trades WHERE ExchOrderID='{0}' and ExchTradeID='{1}' and  ClientCode='{2}' and ScripCode={3}", SqlEsc(sEOI), SqlEsc(sETI), SqlEsc(sClCd), iToken)
            Dim bytes() As Byte = SQLite.ExecuteScalar(sQuery)
            Dim stTrdConf As New TradeConf
            stTrdConf = Bytes2Struct(bytes, stTrdConf.GetType())
            Return stTrdConf
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Dim st As New TradeConf
        Return st
    End Function
#End Region

#Region " CreateTradesTable "
    Public Sub CreateTradesTable()
        Try
            If SQLite.TableExists("Trades") Then Return
            ' Column name and type pairs, in table order. Each pair becomes "[Name] Type," in the
            ' CREATE statement.
            Dim TblStruct(,) As Object = { _
            {"ClientCode", "Text"}, _
            {"ClientName", "Text"}, _
            {"Exch", "Text"}, _
            {"ExchType", "Text"}, _
            {"Segment", "Integer"}, _
            {"ScripCode", "Numeric"}, _
            {"Name", "Text"}, _
            {"Symbol", "Text"}, _
            {"Expiry", "Text"}, _
            {"CPType", "Text"}, _
            {"StrikePrice", "Real"}, _
            {"MktLot", "Integer"}, _
            {"Multiplier", "Real"}, _
            {"BS", "Text"}, _
            {"TradedQty", "Integer"}, _
            {"Rate", "Real"}, _
            {"OrgQty", "Integer"}, _
            {"PendQty", "Integer"}, _
            {"ExchOrderID", "Text"}, _
            {"ExchTradeID", "Text"}, _
            {"ExchTradeTime", "Integer"}, _
            {"ETT", "Integer"}, _
            {"BrokerOrderID", "Integer"}, _
            {"AtMarket", "Text"}, _
            {"WithSL", "Text"}, _
            {"OrderReqCode", "Text"}, _
            {"PreOpen", "Text"}, _
            {"ProdType", "Integer"}, _
            {"UserData", "Blob"}}

            Dim SB As New StringBuilder
            For i As Integer = 0 To TblStruct.GetUpperBound(0)
                SB.Append(String.Format("[{0}] {1},", TblStruct(i, 0), TblStruct(i, 1)))
            Next
            Dim columns As String = SB.ToString
            ' Drops the trailing comma left by the loop.
            columns = columns.Substring(0, columns.Length - 1)
            Dim sQuery As String = "CREATE TABLE Trades (" & columns & ")"
            SQLite.ExecuteNonQuery(sQuery)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " ClearDT "
    Public Sub ClearDT()
        Try
            ' Removes every row but keeps the table. It does nothing when the table does not
            ' exist.
            If SQLite.TableExists("Trades") = False Then Return
            Dim sQuery As String = "DELETE FROM Trades"
            SQLite.ExecuteNonQuery(sQuery)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " GetAllTrades "
    ''' <summary>
    ''' Leaves out X rows. Select("1=1") returns all remaining rows as an array, and an empty array
    ''' comes back when there are no rows or an exception is logged.
    ''' </summary>
    Public Function GetAllTrades() As DataRow()
        Try
            Dim sQuery As String = "SELECT * FROM Trades WHERE BS<>'X'"
            Dim dt As DataTable = SQLite.GetDataTable(sQuery)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt.Select("1=1")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New DataRow() {}
    End Function
#End Region

#Region " GetAvgTrdPr "
    ''' <summary>
    ''' Gives the quantity-weighted rate across both sides of an order, sum(qty × rate) / sum(qty).
    ''' For example, B 10 @ 100 and B 30 @ 104 give (1000 + 3120) / 40 = 103. Rows that are neither
    ''' B nor S are ignored, and when no row matches it returns 0.
    ''' </summary>
    Public Function GetAvgTrdPr(ByVal EOI As String) As Single
        Try
            Dim sQuery As String = String.Format("SELECT * FROM Trades WHERE ExchOrderID='{0}'", SqlEsc(EOI))
            Dim dt As DataTable = SQLite.GetDataTable(sQuery)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dBuyVal As Double, dSelVal As Double
                Dim iBuyQty As Integer, iSelQty As Integer
                For Each dr As DataRow In dt.Rows
                    If Conv2Str(dr.Item("BS")) = "B" Then
                        iBuyQty += Conv2Int(dr.Item("TradedQty"))
                        dBuyVal += (Conv2Dbl(dr.Item("TradedQty")) * Conv2Dbl(dr.Item("Rate")))
                    ElseIf Conv2Str(dr.Item("BS")) = "S" Then
                        iSelQty += Conv2Int(dr.Item("TradedQty"))
                        dSelVal += (Conv2Dbl(dr.Item("TradedQty")) * Conv2Dbl(dr.Item("Rate")))
                    End If
                Next
                Return CSng((dBuyVal + dSelVal) / (iBuyQty + iSelQty))

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region

#Region " Functions Used by new Net Posn Report "

    ''' <summary>
    ''' The inner query groups by client and contract and sums quantity and value (qty × rate ×
    ''' MktLot) separately for X (brought forward), B and S. The outer query turns these into rates
    ''' as value / (qty × MktLot), with CASE giving 0 at zero quantity. For example, Buy 5 @ 200
    ''' with MktLot 10 gives BuyVal 10000 and BuyRate 10000 / 50 = 200. NetQty adds brought-forward
    ''' to Buy minus Sell, while the IDNet columns leave brought-forward out.
    ''' </summary>
    Public Function BuildNetPosn() As DataTable
        Try
            Dim sQuery As String = "SELECT ClientCode, ClientName, Exch, ExchType, Segment, ScripCode, Name" & _
            ", Symbol, Expiry, CPType     , StrikePrice, MktLot, Multiplier, ProdType     , BfdQty, CASE WHEN BfdQty=0" & _
            " THEN 0 ELSE BfdVal/(BfdQty*MktLot) END BfdRate, BfdVal      , BuyQty, CASE WHEN BuyQty=0 THEN 0 ELSE " & _
            "BuyVal/(BuyQty*MktLot) END BuyRate, BuyVal      , SellQty, CASE WHEN SellQty=0 THEN 0 ELSE SellVal/(" & _
            "SellQty*MktLot) END SellRate, SellVal      , BfdQty+BuyQty-SellQty as NetQty, CASE WHEN BfdQty+B" & _
            "uyQty-SellQty=0 THEN 0 ELSE           (BfdVal+BuyVal-SellVal)/((BfdQty+BuyQty-SellQty)*MktLot" & _
            ") END NetRate, BfdVal+BuyVal-SellVal as NetVal     , BuyQty-SellQty as IDNetQty, CASE WHEN BuyQty-S" & _
            "ellQty=0 THEN 0 ELSE           (BuyVal-SellVal)/((BuyQty-SellQty)*MktLot) END IDNetRate, BuyVa" & _
            "l-SellVal as IDNetVal  FROM (SELECT ClientCode, ClientName, Exch, ExchType, Segment, ScripCode, Name, " & _
            "Symbol, Expiry, CPType     , StrikePrice, MktLot, Multiplier, ProdType, sum(CASE WHEN BS='X' THEN Tra" & _
            "dedQty ELSE 0 END) as BfdQty      , sum(CASE WHEN BS='X' THEN TradedQty*Rate*MktLot ELSE 0 END) a" & _
            "s BfdVal     , sum(CASE WHEN BS='B' THEN TradedQty ELSE 0 END) as BuyQty     , sum(CASE WHEN BS" & _
            "='B' THEN TradedQty*Rate*MktLot ELSE 0 END) as BuyVal     , sum(CASE WHEN BS='S' THEN TradedQty " & _
            "ELSE 0 END) as SellQty     , sum(CASE WHEN BS='S' THEN TradedQty*Rate*MktLot ELSE 0 END) as Se" & _
            "llVal  FROM Trades    GROUP BY ClientCode" & _
            ", ClientName, Exch, ExchType, Segment, ScripCode, Name, Symbol, Expiry, CPType         , StrikeP" & _
            "rice, MktLot, Multiplier, ProdType) as T"

            Dim dt As DataTable = SQLite.GetDataTable(sQuery)
            ' Returns Nothing rather than an empty table when there is no data, so callers must
            ' check for it.
            If dt Is Nothing OrElse dt.Rows.Count <= 0 Then Return Nothing
            Return dt
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region


End Class
