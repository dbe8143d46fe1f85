' Keeps executed trades in an in-memory DataTable named TradeBook, held in the dt member inherited
' from clsReports and tied to a TradeBook.dat path. The constructor passes that path to the base
' class, then CreateDt builds the eighteen-column schema. Add turns a GalneVex trade confirmation
' into one row of that schema. ClearDT empties the table, and GetAllTrades hands its rows to
' callers as an array. Every method catches its own exceptions and passes them to ErrorLog, so a
' failure never reaches the caller.
Imports System.Threading
Imports ClassLibrary.mdlCommon

Public Class clsTradeBook : Inherits clsReports
    ''' <summary>
    ''' Busy flag shared with m_oAddLock; both go to EnterProcess at the start of Add, and Add sets
    ''' the flag back to False on both its success and error paths.
    ''' </summary>
    Private m_bInProcess As Boolean = False
    Private ReadOnly m_oAddLock As New Object
    ''' <summary>
    ''' The base class receives the folder plus "\TradeBook.dat"; CreateDt runs afterwards, so it
    ''' only creates a new table when the base constructor left dt as Nothing.
    ''' </summary>
    Public Sub New(ByVal sPath As String)
        MyBase.New(sPath + "\TradeBook.dat")
        Me.CreateDt()
    End Sub

    Public Sub Add(ByVal stTrdConf As GalneVex.Custom.TradeConf, ByVal dtTime As Date, ByVal sSymbol As String)
        Try
            EnterProcess(m_bInProcess, m_oAddLock)
            ' NewRow only builds a row with the table's schema; the row is not part of dt until
            ' Rows.Add below.
            Dim NewRow As DataRow = dt.NewRow()
            NewRow.Item("ClientCode") = stTrdConf.ClientCode
            NewRow.Item("Exch") = GalneVex.Custom.GetExch(stTrdConf.Segment)
            NewRow.Item("ExchType") = GalneVex.Custom.GetExchType(stTrdConf.Segment)
            NewRow.Item("ScripCode") = stTrdConf.Token
            ' Concatenating with an empty string turns a Nothing SecID into an empty string, so a
            ' missing or blank SecID falls back to the caller's sSymbol.
            If stTrdConf.SecID & "" <> String.Empty Then
                NewRow.Item("Name") = stTrdConf.SecID
            Else
                NewRow.Item("Name") = sSymbol
            End If
            ' Only the first character of the order-type text is kept, to fit the one-character BS
            ' column; an empty text would make Substring throw, which is caught below, and the
            ' trade would not be added.
            NewRow.Item("BS") = GalneVex.Custom.GetOrderType(stTrdConf.OrderType).Substring(0, 1)
            NewRow.Item("TradedQty") = stTrdConf.TrdQty
            NewRow.Item("Rate") = stTrdConf.TrdPrice
            NewRow.Item("OrgQty") = stTrdConf.OrderQty
            NewRow.Item("PendQty") = stTrdConf.PendQty
            ' MCXSX and NCDEX trades carry their order and trade IDs in their own fields.
            If stTrdConf.Segment = GalneVex.Custom.ExchSegment.MCXSXFNO OrElse stTrdConf.Segment = GalneVex.Custom.ExchSegment.MCXSXCASH OrElse stTrdConf.Segment = GalneVex.Custom.ExchSegment.NCDEXComm Then
                NewRow.Item("ExchOrderID") = stTrdConf.IMOrderID
                NewRow.Item("ExchTradeID") = stTrdConf.IMTradeID
            Else
                NewRow.Item("ExchOrderID") = stTrdConf.ExchOrderID
                NewRow.Item("ExchTradeID") = stTrdConf.ExchTradeID
            End If
            NewRow.Item("ExchTradeTime") = stTrdConf.ExchTradeTime
            NewRow.Item("BrokerOrderID") = stTrdConf.BrokerOrderID
            If stTrdConf.AtMarket Then
                NewRow.Item("AtMarket") = "Y"
            Else
                NewRow.Item("AtMarket") = "N"
            End If
            If stTrdConf.WithSL Then
                NewRow.Item("WithSL") = "Y"
            Else
                NewRow.Item("WithSL") = "N"
            End If
            NewRow.Item("OrderReqCode") = stTrdConf.OrderRequesterCode
            ' Adding and then accepting leaves the new row in the Unchanged state, so dt holds no
            ' pending Added rows after each call.
            dt.Rows.Add(NewRow)
            dt.AcceptChanges()
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub CreateDt()
        Try
            If dt Is Nothing Then dt = New DataTable("TradeBook")

            ' Each entry holds a name, a type and a size. The size only matters for String
            ' columns, where it becomes MaxLength (Name gets 50, BS gets 1); sizes such as 4 for
            ' Rate or 8 for ExchTradeTime are not applied.
            Dim arrCol(,) As Object = {{"ClientCode", GetType(String), 10}, _
                                       {"Exch", GetType(String), 1}, _
                                       {"ExchType", GetType(String), 1}, _
                                       {"ScripCode", GetType(Double), 10}, _
                                       {"Name", GetType(String), 50}, _
                                       {"BS", GetType(String), 1}, _
                                       {"TradedQty", GetType(Integer), 4}, _
                                       {"Rate", GetType(Single), 4}, _
                                       {"OrgQty", GetType(Integer), 4}, _
                                       {"PendQty", GetType(Integer), 4}, _
                                       {"ExchOrderID", GetType(String), 20}, _
                                       {"ExchTradeID", GetType(String), 20}, _
                                       {"ExchTradeTime", GetType(DateTime), 8}, _
                                       {"ETT", GetType(Integer), 4}, _
                                       {"BrokerOrderID", GetType(Integer), 4}, _
                                       {"AtMarket", GetType(String), 1}, _
                                       {"WithSL", GetType(String), 1}, _
                                       {"OrderReqCode", GetType(String), 10}}
            ' If dt already holds these columns, Columns.Add throws on the first duplicate name;
            ' the error is logged and the remaining columns are skipped.
            For i As Integer = 0 To arrCol.GetUpperBound(0)
                Dim col As DataColumn
                col = New DataColumn
                col.ColumnName = arrCol(i, 0).ToString
                col.DataType = arrCol(i, 1)
                If col.DataType Is GetType(String) Then col.MaxLength = Conv2Int(arrCol(i, 2))
                dt.Columns.Add(col)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ClearDT()
        Try
            ' Removes every row but keeps the columns, so Add can be used again without calling
            ' CreateDt.
            dt.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function GetAllTrades() As DataRow()
        Try
            ' Select with no filter returns an array of all current rows; on failure callers get
            ' an empty array instead of Nothing, so they can loop without a null check.
            Return dt.Select
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

End Class     'clsTradeBook
