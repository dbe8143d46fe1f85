' Keeps a user's market alerts in a DataTable that the base clsDB loads from and saves to
' MktAlert.dat in a folder named after the user ID. The constructor defines the columns, loads the
' file, then sets the next local number. AddUpdate and Remove change the table and save it at
' once. Each does this between EnterProcess and a reset of m_bInProcess, which happens on every
' exit, errors included.
Imports ClassLibrary

Public Class clsMarketAlert : Inherits clsDB
    Dim m_bInProcess As Boolean = False
    ''' <summary>
    ''' Only grows while the object lives.
    ''' </summary>
    Dim m_inxtLocalNo As Integer = 0
    Private ReadOnly m_oProcessLock As New Object
    Public Sub New(ByVal sUserID As String)
        MyBase.New(Application.StartupPath & "\" & sUserID & "\MktAlert.dat")
        CreateDt()
        ReadFromFile()
        ' Runs after ReadFromFile because it needs the loaded rows.
        m_inxtLocalNo = NextLocalNo()
    End Sub
    ''' <summary>
    ''' Max over an empty table is DBNull, so numbering starts at 1; with stored numbers 3 and 7 the
    ''' next is 8.
    ''' </summary>
    Private Function NextLocalNo() As Integer
        Try
            Dim iMaxLocalNo As Integer = 0
            If dt.Compute("Max(Localno)", "") IsNot DBNull.Value Then
                iMaxLocalNo = dt.Compute("Max(Localno)", "")
            End If
            NextLocalNo = iMaxLocalNo + 1
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' The third entry is used only as MaxLength for String columns: ClientCode allows 30
    ''' characters and Message 1024. Sizes given for other types are ignored. A second call adds
    ''' names already present, which throws and is logged.
    ''' </summary>
    Public Sub CreateDt()
        Try
            If dt Is Nothing Then
                dt = New DataTable("NetPosn")
            End If
            Const iMAXLENGTH_ClientCode As Integer = 30
            Const iMAXLENGTH_Message As Integer = 1024
            Dim Col(12, 2) As Object
            Col(0, 0) = "LocalNo"
            Col(0, 1) = GetType(Int32)
            Col(0, 2) = 10
            Col(1, 0) = "ClientCode"
            Col(1, 1) = GetType(String)
            Col(1, 2) = iMAXLENGTH_ClientCode
            Col(2, 0) = "AlertType"
            Col(2, 1) = GetType(Int32)
            Col(2, 2) = 10
            Col(3, 0) = "ScripCode"
            Col(3, 1) = GetType(Int32)
            Col(3, 2) = 10
            Col(4, 0) = "PriceCondition"
            Col(4, 1) = GetType(String)
            Col(4, 2) = 3
            Col(5, 0) = "Price"
            Col(5, 1) = GetType(Single)
            Col(5, 2) = 0
            Col(6, 0) = "Condition"
            Col(6, 1) = GetType(String)
            Col(6, 2) = 3
            Col(7, 0) = "VolCondition"
            Col(7, 1) = GetType(String)
            Col(7, 2) = 3
            Col(8, 0) = "Volume"
            Col(8, 1) = GetType(Single)
            Col(8, 2) = 4
            Col(9, 0) = "Qty"
            Col(9, 1) = GetType(Int32)
            Col(9, 2) = 4
            Col(10, 0) = "Message"
            Col(10, 1) = GetType(String)
            Col(10, 2) = iMAXLENGTH_Message
            Col(11, 0) = "DateTime"
            Col(11, 1) = GetType(Date)
            Col(11, 2) = 8
            Col(12, 0) = "Status"
            Col(12, 1) = GetType(Int32)
            Col(12, 2) = 4

            For i As Integer = 0 To Col.GetUpperBound(0)
                Dim dc As New DataColumn
                dc.ColumnName = Col(i, 0).ToString
                dc.DataType = Col(i, 1)
                If dc.DataType Is GetType(String) Then
                    dc.MaxLength = Conv2Int(Col(i, 2))
                End If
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
    ''' <summary>
    ''' A row whose LocalNo equals AlertNo is overwritten; otherwise a new row is numbered from the
    ''' counter, not from AlertNo. For example, with the counter at 5 the new row gets 5 and the
    ''' counter becomes 6.
    ''' </summary>
    Public Function AddUpdate(ByVal stmktAlert As MktAlert) As DataRow
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim dr As DataRow
            Dim drArr() As DataRow = dt.Select("LocalNo=" & stmktAlert.AlertNo)
            If Not IsNothing(drArr) And drArr.Length > 0 Then
                dr = drArr(0)
            Else
                dr = dt.Rows.Add
                dr("LocalNo") = m_inxtLocalNo
                m_inxtLocalNo += 1
            End If
            dr("ClientCode") = stmktAlert.ClientCode
            dr("ScripCode") = stmktAlert.ScripCode
            ' The conditions are kept as their numbers: names such as "none" or "gteq" exceed the
            ' three-character columns.
            dr("PriceCondition") = CInt(stmktAlert.PriceCond)
            dr("Price") = stmktAlert.Price
            dr("Condition") = CInt(stmktAlert.Condition)
            dr("Volcondition") = CInt(stmktAlert.VolCond)
            dr("Volume") = stmktAlert.Volume
            dr("Qty") = stmktAlert.Qty
            dr("Message") = stmktAlert.Message
            dr("DateTime") = stmktAlert.DateTime
            dr("Status") = stmktAlert.Status
            dt.AcceptChanges()
            SaveDT2File()
            m_bInProcess = False
            Return dr
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Only marks the matching row Executed; with no match, the jump to END_SUB returns the
    ''' default, False.
    ''' </summary>
    Public Function AddUpdate(ByVal odr As DataRow) As Boolean
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim dr As DataRow
            Dim drArr() As DataRow = dt.Select("LocalNo=" & CInt(odr("LocalNo")))
            If Not IsNothing(drArr) And drArr.Length > 0 Then
                dr = drArr(0)
            Else
                m_bInProcess = False
                GoTo END_SUB
            End If
            dr("Status") = eMktAlertStatus.Executed
            dt.AcceptChanges()
            SaveDT2File()
            m_bInProcess = False
            Return True
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
            Return False
        End Try
END_SUB:
    End Function
    ''' <summary>
    ''' dt becomes a new table, so rows handed out earlier belong to the old one. The counter is not
    ''' lowered, but a restart recounts: remove 5 from 1 to 5 and 5 is issued again.
    ''' </summary>
    Public Sub Remove(ByVal iLocalNo As Integer)
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            dt.DefaultView.RowFilter = "LocalNo <> " & iLocalNo
            dt = dt.DefaultView.ToTable
            SaveDT2File()
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub
    Public Function GetAllAlerts() As DataRow()
        Try
            Return dt.Select
        Catch Ex As Exception
            ErrorLog(Ex)
            Return New DataRow() {}
        End Try
    End Function

    ''' <summary>
    ''' Indexing an empty result throws; that is logged and Nothing returned.
    ''' </summary>
    Public Function GetMktAlert(ByVal iLocalNo As Integer) As DataRow
        Try
            Return dt.Select("LocalNo =" & iLocalNo)(0)
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' sSQL is a DataTable filter expression; an invalid one gives Nothing, not an empty array.
    ''' </summary>
    Public Function GetMktAlert(ByVal sSQL As String) As DataRow()
        Try
            Return dt.Select(sSQL)
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function

End Class
