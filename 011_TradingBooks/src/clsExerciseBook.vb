' Keeps an in-memory DataTable of exercise orders and moves each row through a chain of statuses
' driven by broker, risk-check and exchange replies. Add creates a row as "Sent to Broker".
' UpdateRecdByBroker, UpdateChkdByRMS and UpdateOrderError find rows by LocalOrderID and
' ClientCode, while UpdateSentToExch and UpdateConfByExch find them by BrokerOrderID and
' ClientCode, so a broker reply that stores BrokerOrderID must come before the exchange-side
' updates can match. Each update accepts only rows in certain prior statuses, edits the first
' match, and mirrors the changes into the OrderRequest kept in the UserData column. It returns the
' base class's message string, or an empty string when nothing matched.
Option Explicit On

Imports System.Threading
Imports ClassLibrary
Imports GalneVex.Custom

Public Class clsExerciseBook
    Inherits clsReports

    ''' <summary>
    ''' Set while a method works on dt and cleared on every exit path. Every method from Add
    ''' to GetAllRecs waits in a loop under m_oBookLock until it is False, so a path that left it True would stall
    ''' all later calls.
    ''' </summary>
    Private m_bInProcess As Boolean = False
    ''' <summary>
    ''' Passed to EnterProcess together with m_bInProcess; ClearDT and CreateDt do not use it.
    ''' </summary>
    Private ReadOnly m_oBookLock As New Object

    ''' <summary>
    ''' Appends "\ExerciseBook.dat" to sPath for the base class, so sPath "Books" becomes
    ''' "Books\ExerciseBook.dat"; CreateDt then builds the columns that every other method reads by
    ''' name.
    ''' </summary>
    Sub New(ByVal sPath As String)
        MyBase.New(sPath & "\ExerciseBook.dat")
        CreateDt()
    End Sub

    ''' <summary>
    ''' Starts a row in "Sent to Broker", the only status UpdateRecdByBroker matches. Broker and
    ''' exchange IDs start at 0 and PendQty starts equal to OrderQty. The Old* columns other than
    ''' OldOrderQty stay DBNull, so GetBackEarlierOrderValues restores nothing on a row fresh from
    ''' Add. Exceptions are logged, not rethrown.
    ''' </summary>
    Public Sub Add(ByVal stOrderPacket As mdlCommon.OrderPacket, ByVal dtTime As Date)
        Dim drRow As DataRow

        Try
            EnterProcess(m_bInProcess, m_oBookLock)

            drRow = dt.Rows.Add
            drRow("ClientCode") = stOrderPacket.OrderPlacedFor
            drRow("OrderReqCode") = stOrderPacket.OrderPlacedBy
            drRow("LocalOrderId") = stOrderPacket.LocalOrderID
            drRow("LocalOrderTime") = dtTime
            drRow("BrokerOrderId") = 0
            drRow("RequestType") = stOrderPacket.ReqType
            drRow("ScripCode") = stOrderPacket.Token
            drRow("Name") = Trim(stOrderPacket.Symbol.ToUpper)
            ' Only the first character of strOrderType is stored, so "Buy" gives "B"; an empty
            ' strOrderType throws and lands in the Catch.
            drRow("BS") = stOrderPacket.strOrderType.Substring(0, 1)
            If stOrderPacket.ExPL = True Then
                drRow("ExPl") = "Y"
            Else
                drRow("ExPl") = "N"
            End If
            drRow("Exercise") = stOrderPacket.strExercise
            drRow("OrderQty") = stOrderPacket.OrderQty
            drRow("PendQty") = stOrderPacket.OrderQty
            drRow("OldOrderQty") = 0
            drRow("ExchOrderId") = 0
            drRow("Status") = "Sent to Broker"
            drRow("Reason") = ""
            drRow("ExchReplyCode") = 0
            drRow("ExchErrorCode") = 0
            drRow("ExchReasonCode") = 0
            ' Commits the new row so that it is Unchanged, like the rows the update methods
            ' commit.
            dt.AcceptChanges()

            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a broker-side error for an order that is "Received by Broker" or "Forwarded to
    ''' Exchange Connector", and returns the matched row through dr1. For a Modify or Cancel the
    ''' earlier values, BrokerOrderId included, are restored; if any Old* value is DBNull the row
    ''' keeps its current status. Any other request type is marked "Rejected by Broker". The message
    ''' is built after the row's OrderQty is copied into stRecd.Qty.
    ''' </summary>
    Public Function UpdateOrderError(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow, ByVal sSymbol As String) As String
        Dim sFilter As String
        Dim drRow() As DataRow
        Dim OrderReq As OrderRequest

        Try
            EnterProcess(m_bInProcess, m_oBookLock)

            sFilter = "LocalOrderID='" & stRecd.LocalOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Received by Broker' OR Status='Forwarded to Exchange Connector')"
            drRow = dt.Select(sFilter)
            If drRow.GetUpperBound(0) >= 0 Then
                dr1 = drRow(0)
                OrderReq = New OrderRequest
                ' A row without UserData gets a fresh OrderRequest, which is stored back below, so
                ' the matched row leaves this call with UserData set.
                If drRow(0)("userdata") IsNot DBNull.Value Then OrderReq = CType(drRow(0)("userdata"), OrderRequest)

                drRow(0).BeginEdit()
                If stRecd.ReqType = eRequestType.Modify OrElse stRecd.ReqType = eRequestType.Cancel Then
                    GetBackEarlierOrderValues(drRow(0), OrderReq, True)
                Else
                    drRow(0)("Status") = "Rejected by Broker"
                    OrderReq.Status = "Rejected by Broker"
                End If
                drRow(0)("userdata") = OrderReq
                drRow(0).EndEdit()
                dt.AcceptChanges()
                stRecd.Qty = CInt(drRow(0)("OrderQty"))
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Records the broker's acknowledgement, matching only a row still "Sent to Broker". Storing
    ''' BrokerOrderId here is what the BrokerOrderID filters of the exchange-side methods later
    ''' depend on. The Exercise and ExPL columns are rewritten from the reply's flags, and UserData
    ''' is not touched.
    ''' </summary>
    Public Function UpdateRecdByBroker(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow, ByVal sSymbol As String) As String
        Dim sFilter As String
        Dim drRow() As DataRow

        Try
            EnterProcess(m_bInProcess, m_oBookLock)

            sFilter = "LocalOrderID='" & stRecd.LocalOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND Status='Sent to Broker'"
            drRow = dt.Select(sFilter)
            If drRow.GetUpperBound(0) >= 0 Then
                dr1 = drRow(0)
                drRow(0).BeginEdit()
                drRow(0)("BrokerOrderId") = stRecd.BrokerOrderID
                drRow(0)("BrokerOrderTime") = stRecd.BrokerOrderTime
                drRow(0)("Status") = "Received by Broker"
                If stRecd.ExerciseOrd = True Then drRow(0)("Exercise") = "Y" Else drRow(0)("Exercise") = "N"
                ' DataRow column names are looked up without regard to case, so "ExPL" and "ExPl"
                ' both address the ExPL column.
                If stRecd.ExPL = True Then drRow(0)("ExPL") = "Y" Else drRow(0)("ExPl") = "N"
                drRow(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                stRecd.Qty = CInt(drRow(0)("OrderQty"))
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            End If
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies the risk-check result to a row that is "Sent to Broker" or "Received by Broker", so
    ''' it also matches when the broker acknowledgement never arrived. Status 0 forwards the order;
    ''' any other value rejects it and stores stRecd.Msg as Reason. No row is handed back to the
    ''' caller.
    ''' </summary>
    Public Function UpdateChkdByRMS(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByVal sSymbol As String) As String
        Dim sFilter As String
        Dim drRow() As DataRow
        Dim OrderReq As OrderRequest

        Try
            EnterProcess(m_bInProcess, m_oBookLock)

            sFilter = "LocalOrderID='" & stRecd.LocalOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Received by Broker')"
            drRow = dt.Select(sFilter)
            If drRow.GetUpperBound(0) >= 0 Then
                drRow(0).BeginEdit()
                OrderReq = New OrderRequest
                If drRow(0)("userdata") IsNot DBNull.Value Then OrderReq = CType(drRow(0)("userdata"), OrderRequest)
                drRow(0)("BrokerOrderId") = stRecd.BrokerOrderID
                drRow(0)("BrokerOrderTime") = stRecd.BrokerOrderTime
                OrderReq.BrokerOrderID = stRecd.BrokerOrderID
                OrderReq.BrokerOrderTime = stRecd.BrokerOrderTime
                If stRecd.Status = 0 Then
                    drRow(0)("Status") = "Forwarded to Exchange Connector"
                    OrderReq.Status = "Forwarded to Exchange Connector"
                Else
                    drRow(0)("Status") = "Rejected by Broker"
                    drRow(0)("Reason") = stRecd.Msg
                    OrderReq.Status = "Rejected by Broker"
                    OrderReq.Msg = stRecd.Msg
                    ' For a rejected Modify or Cancel, the earlier values overwrite the "Rejected
                    ' by Broker" just written. With every Old* column set, Status returns to
                    ' OldOrderStatus and BrokerOrderId to OldBrokerOrderId, while Reason keeps the
                    ' message. A rejected Place stays "Rejected by Broker".
                    If stRecd.ReqType <> eRequestType.Place Then GetBackEarlierOrderValues(drRow(0), OrderReq)
                End If
                drRow(0)("userdata") = OrderReq
                drRow(0).EndEdit()
                dt.AcceptChanges()
                ' The flags sent back come from the stored row, not from the reply; the comparison
                ' ignores case, so "y" also counts as set.
                stRecd.ExerciseOrd = (String.Compare(drRow(0)("Exercise").ToString, "Y", True) = 0)
                stRecd.ExPL = (String.Compare(drRow(0)("ExPl").ToString, "Y", True) = 0)
                m_bInProcess = False
                stRecd.Qty = CInt(drRow(0)("OrderQty"))
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            End If
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Moves a "Forwarded to Exchange Connector" row to "Sent to Exchange", matching on
    ''' BrokerOrderID. It finds nothing until UpdateChkdByRMS has forwarded the row with that ID.
    ''' UserData and the other columns are left unchanged.
    ''' </summary>
    Public Function UpdateSentToExch(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow, ByVal sSymbol As String) As String
        Dim sFilter As String
        Dim drRow() As DataRow

        Try
            EnterProcess(m_bInProcess, m_oBookLock)

            sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND Status='Forwarded to Exchange Connector'"
            drRow = dt.Select(sFilter)
            If drRow.GetUpperBound(0) >= 0 Then
                dr1 = drRow(0)
                drRow(0).BeginEdit()
                drRow(0)("Status") = "Sent to Exchange"
                drRow(0).EndEdit()
                dt.AcceptChanges()
                stRecd.ExerciseOrd = (String.Compare(drRow(0)("Exercise").ToString, "Y", True) = 0)
                stRecd.ExPL = (String.Compare(drRow(0)("ExPl").ToString, "Y", True) = 0)
                m_bInProcess = False
                stRecd.Qty = CInt(drRow(0)("OrderQty"))
                Return CreateMsgStr(stRecd, MsgCd, sSymbol)
            End If
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies the exchange reply to a row that is "Forwarded to Exchange Connector" or "Sent to
    ''' Exchange", so the reply can arrive before UpdateSentToExch. UserData must hold an
    ''' OrderRequest here; a DBNull makes the cast throw, and the Catch logs it before the method
    ''' returns an empty string. The message is built with bIOC False.
    ''' </summary>
    Public Function UpdateConfByExch(ByVal stRecd As ExchConf, ByVal MsgCd As MessageCodes, ByVal dr1 As DataRow, ByVal sSymbol As String) As String
        Dim sFilter As String
        Dim drRow() As DataRow
        Dim OrderReq As OrderRequest

        Try
            EnterProcess(m_bInProcess, m_oBookLock)

            sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Forwarded to Exchange Connector' OR Status='Sent to Exchange')"
            drRow = dt.Select(sFilter)
            If drRow.GetUpperBound(0) >= 0 Then
                dr1 = drRow(0)
                OrderReq = CType(drRow(0)("userdata"), OrderRequest)
                drRow(0).BeginEdit()
                ' Each message code sets one status. Exercised and part-exercised alerts instead
                ' restore the earlier values but keep the current BrokerOrderId, and any other
                ' code leaves Status unchanged. Example: ExchConf on a "Sent to Exchange" row
                ' gives "Placed"; OrderConfAlertExercised with every Old* value set gives
                ' OldOrderStatus.
                Select Case MsgCd
                    Case MessageCodes.ExchConf
                        drRow(0)("Status") = "Placed"
                    Case MessageCodes.OrderRejection, MessageCodes.ExchRej
                        drRow(0)("Status") = "Rejected By Exchange"
                    Case MessageCodes.OrderModifConf
                        drRow(0)("Status") = "Modified"
                    Case MessageCodes.OrderCancel
                        drRow(0)("Status") = "Cancelled"
                    Case MessageCodes.OrderConfAlertExercised, MessageCodes.AlertPartExercised
                        GetBackEarlierOrderValues(drRow(0), OrderReq, False)
                End Select
                ' Read after the Select so that OrderReq.Status follows whatever status the row
                ' ended with, including one restored from OldOrderStatus.
                OrderReq.Status = drRow(0)("Status").ToString
                ' The exchange ID, time, reply code and message are written for every message
                ' code, including codes the Select does not handle.
                drRow(0)("ExchOrderId") = stRecd.ExchOrderID
                drRow(0)("LastExchTime") = stRecd.ExchOrderTime
                drRow(0)("ExchReplyCode") = stRecd.ExchReplyCode
                drRow(0)("Reason") = stRecd.Msg
                OrderReq.ExchOrderID = stRecd.ExchOrderID
                OrderReq.Msg = stRecd.Msg
                OrderReq.ExchOrderTime = stRecd.ExchOrderTime
                drRow(0)("userdata") = OrderReq
                drRow(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, sSymbol, False)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' The Finally clears the flag on both the normal return and the logged failure, which yields
    ''' an empty array. The returned elements are the table's own DataRow objects, so edits made
    ''' through them change the book.
    ''' </summary>
    Public Function GetAllRecs() As DataRow()
        Try
            EnterProcess(m_bInProcess, m_oBookLock)
            Return dt.Select
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        Finally
            m_bInProcess = False
        End Try
    End Function

    ''' <summary>
    ''' Both overloads pass straight to clsReports; the ExchConf one forwards bIOC unchanged.
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByVal sSymbol As String) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, sSymbol)
    End Function

    Public Overrides Function CreateMsgStr(ByVal stRecd As ExchConf, ByVal MsgCd As MessageCodes, ByVal sSymbol As String, Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, sSymbol, bIOC)
    End Function

    ''' <summary>
    ''' Builds the ExerciseOrderBook schema from rows of name, type and size. Size becomes MaxLength
    ''' only for String columns, so Status accepts up to 35 characters while the sizes given for
    ''' numeric columns are ignored. An existing dt is reused; if it already has these columns, the
    ''' first duplicate name throws and the Catch logs it.
    ''' </summary>
    Public Sub CreateDt()
        Dim cArray(,) As Object
        Dim dc As DataColumn
        Dim i As Integer

        Try
            If dt Is Nothing Then dt = New DataTable("ExerciseOrderBook")
            ' UserData holds the OrderRequest that the update methods read and write back; they
            ' address it as "userdata", which the case-insensitive column lookup accepts.
            cArray = New Object(,) {{"ClientCode", GetType(String), 10}, {"Exch", GetType(String), 1}, {"ExchType", GetType(String), 1}, {"ScripCode", GetType(Double), 10}, _
                        {"Name", GetType(String), 50}, {"BS", GetType(String), 1}, {"OrderQty", GetType(Integer), 4}, {"Rate", GetType(Single), 4}, _
                        {"AtMkt", GetType(String), 1}, {"WithSL", GetType(String), 1}, {"TriggerRate", GetType(Single), 4}, {"SLTrgrd", GetType(String), 1}, _
                        {"TradedQty", GetType(Integer), 4}, {"AvgTrdRate", GetType(Single), 4}, {"Status", GetType(String), 35}, {"PendQty", GetType(Integer), 4}, _
                        {"DiscQty", GetType(Integer), 4}, {"BrokerOrderID", GetType(ULong), 4}, {"BrokerOrderTime", GetType(Date), 8}, {"ExchOrderID", GetType(String), 20}, _
                        {"LastExchTime", GetType(Date), 8}, {"OrderReqCode", GetType(String), 10}, {"LocalOrderID", GetType(Integer), 4}, {"LocalOrderTime", GetType(Date), 8}, _
                        {"RequestType", GetType(Integer), 4}, {"Reason", GetType(String), 100}, {"ExchReplyCode", GetType(Integer), 4}, {"ExchErrorCode", GetType(Integer), 4}, _
                        {"ExchReasonCode", GetType(Integer), 4}, {"AfterHours", GetType(String), 1}, {"AHProcess", GetType(String), 1}, _
                        {"OldOrderStatus", GetType(String), 35}, {"OldOrderQty", GetType(Integer), 4}, {"OldDiscQty", GetType(Integer), 4}, {"OldRate", GetType(Single), 4}, _
                        {"OldPendQty", GetType(Integer), 4}, {"OldWithSL", GetType(String), 1}, {"OldTriggerRate", GetType(Single), 4}, {"OldBrokerOrderID", GetType(ULong), 8}, _
                        {"LocalStratID", GetType(Integer), 4}, {"StratID", GetType(Integer), 4}, {"ExPL", GetType(String), 1}, {"Exercise", GetType(String), 1}, _
                        {"UserData", GetType(Object), 0}}
            For i = 0 To cArray.GetUpperBound(0)
                dc = New DataColumn
                dc.ColumnName = cArray(i, 0).ToString
                dc.DataType = CType(cArray(i, 1), Type)
                If dc.DataType Is GetType(String) Then dc.MaxLength = Conv2Int(cArray(i, 2))
                dt.Columns.Add(dc)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes all rows and keeps the columns. It does not go through EnterProcess, so it neither
    ''' waits on nor sets m_bInProcess.
    ''' </summary>
    Public Sub ClearDT()
        Try
            dt.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each Old* column back over its live column and mirrors the result into OrdReq. If
    ''' an Old* value is DBNull (Add sets only OldOrderQty), nothing is restored and both the
    ''' row and OrdReq are left as they were.
    ''' </summary>
    Public Sub GetBackEarlierOrderValues(ByRef dr As DataRow, ByRef OrdReq As OrderRequest, Optional ByVal bChgBOI As Boolean = True)
        Try
            With dr
                ' With bChgBOI False the OldBrokerOrderId check is skipped too, so
                ' UpdateConfByExch can restore a row that never saved an earlier BrokerOrderId.
                If .IsNull("OldOrderStatus") OrElse .IsNull("OldOrderQty") OrElse .IsNull("OldDiscQty") OrElse .IsNull("OldRate") _
                    OrElse .IsNull("OldPendQty") OrElse .IsNull("OldWithSL") OrElse .IsNull("OldTriggerRate") _
                    OrElse (bChgBOI AndAlso .IsNull("OldBrokerOrderId")) Then Exit Sub
                ' These writes land inside the caller's BeginEdit; the caller's EndEdit and
                ' AcceptChanges commit them.
                .Item("Status") = .Item("OldOrderStatus")
                .Item("OrderQty") = .Item("OldOrderQty")
                .Item("DiscQty") = .Item("OldDiscQty")
                .Item("Rate") = .Item("OldRate")
                .Item("PendQty") = .Item("OldPendQty")
                .Item("WithSL") = .Item("OldWithSL")
                .Item("TriggerRate") = .Item("OldTriggerRate")
                If bChgBOI Then .Item("BrokerOrderId") = .Item("OldBrokerOrderId")
                OrdReq.Status = .Item("Status").ToString
                OrdReq.Qty = CInt(.Item("OrderQty"))
                OrdReq.DiscQty = CInt(.Item("DiscQty"))
                OrdReq.LimitPrice = CSng(.Item("Rate"))
                OrdReq.PendQty = CInt(.Item("PendQty"))
                ' StopLoss is set only for an exact uppercase "Y", unlike the case-insensitive
                ' Exercise and ExPL checks in the update methods.
                OrdReq.StopLoss = (.Item("WithSL").ToString = "Y")
                OrdReq.TriggerPrice = CSng(.Item("TriggerRate"))
                ' Read from the live column whether or not bChgBOI restored it, so OrdReq gets the
                ' row's current BrokerOrderID either way.
                OrdReq.BrokerOrderID = CULng(.Item("BrokerOrderID"))
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
