' Keeps an in-memory DataTable of exercise orders for one user and moves each row through a chain
' of status strings as broker, risk-check and exchange replies arrive. Add inserts a row as "Sent
' to Broker"; each Update function then finds its row with a filter that names the statuses it
' accepts, changes the row, and hands it to CreateMsgStr to build the reply string, returning an
' empty string when no row matches. Most of them also update the OrderRequest kept in the UserData
' column so it agrees with the row. GetBackEarlierOrderValues puts the Old* columns back when a
' change is refused. Each method that calls EnterProcess sets m_bInProcess back to False on all of
' its exits.
Imports GalneVex
Imports GalneVex.Custom
Imports ClassLibrary

Public Class clsExerciseBook : Inherits clsReports
    ''' <summary>
    ''' Busy flag handed to EnterProcess along with m_oProcessLock; every method that calls
    ''' EnterProcess clears it again before returning, including from its Catch block, so a failed
    ''' update does not leave it set.
    ''' </summary>
    Private m_bInProcess As Boolean = False

    ''' <summary>
    ''' Only passed to EnterProcess together with the flag; the class takes no lock on it directly.
    ''' </summary>
    Private ReadOnly m_oProcessLock As New Object

    ''' <summary>
    ''' The base class gets the user ID and "ExerciseBook.dat"; CreateDt must run afterwards because
    ''' every other method reads or writes columns of dt by name.
    ''' </summary>
    Public Sub New(ByVal sUserID As String)
        MyBase.New(sUserID, "ExerciseBook.dat")
        CreateDt()
    End Sub

    Public Sub Add(ByVal stOrderPacket As mdlCommon1.OrderPacket)
        Try

            EnterProcess(m_bInProcess, m_oProcessLock)

            Dim dtNow As Date = mdlCommon1.GetDate()
            ' Rows.Add() with no arguments appends an empty row at once, so the row is already in
            ' the table while its fields are filled in; columns not set here, such as Rate,
            ' DiscQty, TradedQty and the Old* columns other than OldOrderQty, stay null.
            Dim dr As DataRow = dt.Rows.Add()

            dr("ClientCode") = stOrderPacket.OrderPlacedFor
            dr("OrderReqCode") = stOrderPacket.OrderPlacedBy
            dr("LocalOrderId") = stOrderPacket.LocalOrderID
            dr("LocalOrderTime") = dtNow
            ' BrokerOrderId stays 0 until UpdateRecdByBroker or UpdateChkdByRMS copies the
            ' broker's ID in; UpdateSentToExch and UpdateConfByExch search by that ID.
            dr("BrokerOrderId") = 0
            dr("RequestType") = stOrderPacket.ReqType
            dr("ScripCode") = stOrderPacket.Token
            ' Name has a MaxLength of 50 in CreateDt, so a longer symbol raises an error on this
            ' assignment, which the Catch logs.
            dr("Name") = Trim(stOrderPacket.Symbol.ToUpper)
            ' BS takes the first character of strOrderType, e.g. "Buy" gives "B"; an empty
            ' strOrderType makes Substring throw and the Catch logs it.
            dr("BS") = stOrderPacket.strOrderType.Substring(0, 1)
            ' DataRow column lookup falls back to a case-insensitive match, so "ExPl" reaches the
            ' ExPL column declared in CreateDt.
            If stOrderPacket.ExPL Then
                dr("ExPl") = "Y"
            Else
                dr("ExPl") = "N"
            End If
            dr("Exercise") = stOrderPacket.strExercise
            dr("OrderQty") = stOrderPacket.OrderQty
            ' PendQty starts equal to OrderQty because no trade has been recorded for the row yet.
            dr("PendQty") = stOrderPacket.OrderQty
            dr("OldOrderQty") = 0   'set it an impossible value to indicate if this should be considered or not
            dr("ExchOrderId") = 0
            ' This is the status UpdateRecdByBroker and UpdateChkdByRMS accept, so a new row can
            ' go to either next.
            dr("Status") = "Sent to Broker"
            dr("Reason") = ""
            dr("ExchReplyCode") = 0
            dr("ExchErrorCode") = 0
            dr("ExchReasonCode") = 0
            ' AcceptChanges marks the row Unchanged so the table holds no pending edits; every
            ' method here that edits rows ends the same way.
            dt.AcceptChanges()
            m_bInProcess = False

        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles an error reply for an order the broker already holds, since only rows in "Received
    ''' by Broker" or "Sent to ExchConn" match. Modify and OpenAON requests return the row and its
    ''' OrderRequest to their Old* values; any other request type is marked "Rejected by Broker".
    ''' dr1 receives the matched row and is left untouched when none matches.
    ''' </summary>
    Public Function UpdateOrderError(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try

            EnterProcess(m_bInProcess, m_oProcessLock)

            ' LocalOrderID is quoted as text and the DataTable expression converts it to the
            ' Integer column for comparison; single quotes in ClientCode are doubled so the
            ' expression stays valid, e.g. AB'C becomes AB''C.
            Dim sKey As String = "LocalOrderID='" & stRecd.LocalOrderID.ToString() & "' AND " & _
                  "ClientCode='" & Replace(stRecd.ClientCode, "'", "''") & "' AND (Status='Received by Broker' OR Status='Sent to ExchConn')"

            Dim drows() As DataRow = dt.Select(sKey)

            ' GetUpperBound(0) is -1 for an empty result, so this tests for at least one match;
            ' only the first matching row is used.
            If drows.GetUpperBound(0) >= 0 Then
                dr1 = drows(0)

                ' A row whose UserData is null gets a fresh OrderRequest, and that object's
                ' default TimeInForce then goes into the message.
                Dim stOrdReq As New OrderRequest
                If Not drows(0)("userdata") Is DBNull.Value Then
                    stOrdReq = DirectCast(drows(0)("userdata"), OrderRequest)
                End If

                drows(0).BeginEdit()
                If stRecd.ReqType = eRequestType.Modify Or stRecd.ReqType = eRequestType.OpenAON Then
                    ' When no OldOrderStatus was saved, GetBackEarlierOrderValues returns early
                    ' and the row keeps its current status, e.g. "Received by Broker".
                    GetBackEarlierOrderValues(drows(0), stOrdReq)
                Else
                    drows(0)("Status") = "Rejected by Broker"
                    stOrdReq.Status = "Rejected by Broker"
                End If
                ' The request is written back so the row's UserData carries the new status.
                drows(0)("userdata") = stOrdReq
                drows(0).EndEdit()

                dt.AcceptChanges()
                ' Qty is read after any restore, so the message reports the quantity the row now
                ' holds.
                stRecd.Qty = drows(0)("OrderQty")
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, stOrdReq.TimeInForce, drows(0))
            End If

        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Moves a row from "Sent to Broker" to "Received by Broker", recording the broker's order ID
    ''' and time and storing the reply's exercise and ExPL flags as "Y" or "N". dr1 receives the
    ''' matched row.
    ''' </summary>
    Public Function UpdateRecdByBroker(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try

            EnterProcess(m_bInProcess, m_oProcessLock)

            Dim sKey As String = "LocalOrderID='" & stRecd.LocalOrderID.ToString() & "' AND " & _
                   "ClientCode='" & Replace(stRecd.ClientCode, "'", "''") & "' AND Status='Sent to Broker'"

            Dim drows() As DataRow = dt.Select(sKey)

            If drows.GetUpperBound(0) >= 0 Then
                dr1 = drows(0)

                ' The stored OrderRequest is read only for its TimeInForce and is not changed
                ' here.
                Dim stOrdReq As New OrderRequest
                If Not drows(0)("userdata") Is DBNull.Value Then
                    stOrdReq = DirectCast(drows(0)("userdata"), OrderRequest)
                End If

                drows(0).BeginEdit()

                drows(0)("BrokerOrderId") = stRecd.BrokerOrderID
                drows(0)("BrokerOrderTime") = stRecd.BrokerOrderTime

                drows(0)("Status") = "Received by Broker"
                If stRecd.ExerciseOrd Then
                    drows(0)("Exercise") = "Y"
                Else
                    drows(0)("Exercise") = "N"
                End If

                If stRecd.ExPL Then
                    drows(0)("ExPL") = "Y"
                Else
                    drows(0)("ExPl") = "N"
                End If
                drows(0).EndEdit()

                dt.AcceptChanges()

                m_bInProcess = False
                stRecd.Qty = drows(0)("OrderQty")
                Return CreateMsgStr(stRecd, MsgCd, stOrdReq.TimeInForce, drows(0))
            End If
            m_bInProcess = False

        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies the risk-check result to a row in "Sent to Broker" or "Received by Broker", so it
    ''' also matches when the broker's receipt has not been recorded. A SentToExchConn status passes
    ''' the order on; any other status rejects it with the reply's message as Reason.
    ''' </summary>
    Public Function UpdateChkdByRMS(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes) As String
        Try

            EnterProcess(m_bInProcess, m_oProcessLock)

            Dim sKey As String = "LocalOrderID='" & stRecd.LocalOrderID.ToString() & "' AND " & _
                   "ClientCode='" & Replace(stRecd.ClientCode, "'", "''") & "' AND (Status='Sent to Broker' OR Status='Received by Broker')"

            Dim drows() As DataRow = dt.Select(sKey)

            If drows.GetUpperBound(0) >= 0 Then
                drows(0).BeginEdit()

                Dim stOrdReq As New OrderRequest

                If Not drows(0)("userdata") Is DBNull.Value Then
                    stOrdReq = DirectCast(drows(0)("userdata"), OrderRequest)
                End If

                drows(0)("BrokerOrderId") = stRecd.BrokerOrderID
                drows(0)("BrokerOrderTime") = stRecd.BrokerOrderTime

                ' The broker ID and time go into both the row and its OrderRequest, so later
                ' searches by BrokerOrderID find this row.
                stOrdReq.BrokerOrderID = stRecd.BrokerOrderID
                stOrdReq.BrokerOrderTime = stRecd.BrokerOrderTime

                If stRecd.Status = eOrderStatus.SentToExchConn Then
                    drows(0)("Status") = "Sent to ExchConn"
                    stOrdReq.Status = "Sent to ExchConn"
                Else
                    drows(0)("Status") = "Rejected by Broker"
                    drows(0)("Reason") = stRecd.Msg()

                    stOrdReq.Status = "Rejected by Broker"
                    stOrdReq.Msg = stRecd.Msg()

                    ' Place requests keep "Rejected by Broker"; for other request types the
                    ' restore overwrites Status with OldOrderStatus when one was saved, otherwise
                    ' the rejection stands.
                    If stRecd.ReqType <> eRequestType.Place Then
                        GetBackEarlierOrderValues(drows(0), stOrdReq)
                    End If
                End If
                drows(0)("userdata") = stOrdReq

                drows(0).EndEdit()
                dt.AcceptChanges()

                ' The reply takes the row's Exercise and ExPl flags, compared with "Y" ignoring
                ' case, so the message reflects what was recorded earlier.
                stRecd.ExerciseOrd = String.Compare(drows(0)("Exercise").ToString(), "Y", True) = 0
                stRecd.ExPL = String.Compare(drows(0)("ExPl").ToString(), "Y", True) = 0

                m_bInProcess = False
                stRecd.Qty = drows(0)("OrderQty")

                ' UserData is read again after the write-back to take TimeInForce for the message;
                ' a null value falls back to a new OrderRequest.
                Dim stOrdReqq As New OrderRequest

                If Not drows(0)("userdata") Is DBNull.Value Then
                    stOrdReqq = DirectCast(drows(0)("userdata"), OrderRequest)
                End If

                Return CreateMsgStr(stRecd, MsgCd, stOrdReqq.TimeInForce, drows(0))
            End If

            m_bInProcess = False

        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Marks a row "Sent to Exchange" once it is in "Sent to ExchConn", matching on BrokerOrderID
    ''' and ClientCode instead of LocalOrderID; the OrderRequest in UserData is read for TimeInForce
    ''' but not changed.
    ''' </summary>
    Public Function UpdateSentToExch(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByRef dr1 As DataRow) As String
        Try

            EnterProcess(m_bInProcess, m_oProcessLock)

            Dim sKey As String = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString() & "' AND " & _
                  "ClientCode='" & Replace(stRecd.ClientCode, "'", "''") & "' AND Status='Sent to ExchConn'"

            Dim drows() As DataRow = dt.Select(sKey)

            If drows.GetUpperBound(0) >= 0 Then
                dr1 = drows(0)

                drows(0).BeginEdit()

                drows(0)("Status") = "Sent to Exchange"
                drows(0).EndEdit()

                dt.AcceptChanges()

                stRecd.ExerciseOrd = String.Compare(drows(0)("Exercise").ToString(), "Y", True) = 0
                stRecd.ExPL = String.Compare(drows(0)("ExPl").ToString(), "Y", True) = 0
                m_bInProcess = False
                stRecd.Qty = drows(0)("OrderQty")

                Dim stOrdReq As New OrderRequest
                If Not drows(0)("userdata") Is DBNull.Value Then
                    stOrdReq = DirectCast(drows(0)("userdata"), OrderRequest)
                End If

                Return CreateMsgStr(stRecd, MsgCd, stOrdReq.TimeInForce, drows(0))
            End If
            m_bInProcess = False

        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' Records the exchange's answer for a row in "Sent to ExchConn" or "Sent to Exchange": the
    ''' message code picks the new status, then the exchange order ID, time, reply code and message
    ''' are copied into both the row and its OrderRequest. dr1 is passed ByVal here, so the caller's
    ''' variable does not receive the matched row.
    ''' </summary>
    Public Function UpdateConfByExch(ByVal stRecd As ExchConf, ByVal MsgCd As MessageCodes, ByVal dr1 As DataRow) As String
        Try

            EnterProcess(m_bInProcess, m_oProcessLock)

            Dim sKey As String = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString() & "' AND " & _
                   "ClientCode='" & Replace(stRecd.ClientCode, "'", "''") & "' AND (Status='Sent to ExchConn' OR Status='Sent to Exchange')"

            Dim drows() As DataRow = dt.Select(sKey)

            If drows.GetUpperBound(0) >= 0 Then
                dr1 = drows(0)

                ' Unlike the other updates, UserData is cast without a null check; a null value
                ' makes DirectCast throw, the Catch logs it and an empty string is returned.
                Dim stOrdReq As OrderRequest = DirectCast(drows(0)("userdata"), OrderRequest)

                drows(0).BeginEdit()
                Dim utmpMC As MessageCodes = MsgCd
                If utmpMC = MessageCodes.ExchConf Then    'sent to exchange
                    drows(0)("Status") = "Placed"
                Else
                    ' Message codes not listed leave Status as it was, and that unchanged value
                    ' still goes into stOrdReq.Status below.
                    Select Case utmpMC
                        Case MessageCodes.OrderRejection, MessageCodes.ExchRej
                            drows(0)("Status") = "Rejected By Exchange"

                        Case MessageCodes.OrderModifConf
                            drows(0)("Status") = "Modified"

                        Case MessageCodes.OrderCancel
                            drows(0)("Status") = "Cancelled"

                        Case MessageCodes.OrderConfAlertExercised, MessageCodes.AlertPartExercised
                            ' Exercise alerts restore the Old* values but keep the current
                            ' BrokerOrderId, because bChgBOI is False.
                            GetBackEarlierOrderValues(drows(0), stOrdReq, False)
                    End Select
                End If
                stOrdReq.Status = drows(0)("Status").ToString()

                ' The ExchOrderId stored here is the key UpdateTradeConf searches on.
                drows(0)("ExchOrderId") = stRecd.ExchOrderID
                drows(0)("LastExchTime") = stRecd.ExchOrderTime
                drows(0)("ExchReplyCode") = stRecd.ExchReplyCode
                drows(0)("Reason") = stRecd.Msg()
                stOrdReq.ExchOrderID = stRecd.ExchOrderID
                stOrdReq.Msg = stRecd.Msg()
                stOrdReq.ExchOrderTime = stRecd.ExchOrderTime

                drows(0)("userdata") = stOrdReq
                drows(0).EndEdit()

                dt.AcceptChanges()

                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, stOrdReq.TimeInForce, drows(0), False)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    ''' <summary>
    ''' A trade of an exercise request: its traded quantity and status, as the order book keeps them.
    ''' </summary>
    Public Sub UpdateTradeConf(ByVal stRecd As TradeConf)
        Try
            ' Every row with the trade's ExchOrderID is updated, whatever its status, and
            ' TradedQty accumulates: with OrderQty 100 and TradedQty 40, a trade of 30 gives 70
            ' and "Partly Executed", and a further 30 gives 100 and "Fully Executed"; a total
            ' above OrderQty also counts as fully executed.
            For Each dr As DataRow In dt.Select("ExchOrderID='" & stRecd.ExchOrderID.ToString & "'")
                dr("TradedQty") = ClassLibrary.mdlCommon.Conv2Int(dr("TradedQty")) + stRecd.TrdQty
                dr("Status") = If(ClassLibrary.mdlCommon.Conv2Int(dr("TradedQty")) < ClassLibrary.mdlCommon.Conv2Int(dr("OrderQty")), "Partly Executed", "Fully Executed")
            Next
            dt.AcceptChanges()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Public Function GetAllRecs() As DataRow()
        ' Select() with no filter returns every row as an array; on an error an empty array comes
        ' back, and Finally clears m_bInProcess on both paths.
        Try
            EnterProcess(m_bInProcess, m_oProcessLock, True)
            Return dt.Select()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
            Return New DataRow() {}
        Finally
            m_bInProcess = False
        End Try

    End Function

    ''' <summary>
    ''' Creates string to be used as message for the client server
    ''' </summary>
    ''' <param name="stRecd">order confirmation structure</param>
    ''' <param name="MsgCd">message code</param>
    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.OrderConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal TIF As GalneVex.Custom.eTimeInForce, ByVal dr As System.Data.DataRow) As String
        ' Passes straight through to clsReports with the same arguments.
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr)
    End Function

    ''' <summary>
    ''' Passes through to clsReports; UpdateConfByExch always calls it with bIOC False.
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.ExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal TIF As GalneVex.Custom.eTimeInForce, ByVal dr As System.Data.DataRow, Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr, bIOC)
    End Function

    Public Sub CreateDt()
        Try
            ' A dt already present from the base class is reused and only gets columns added.
            If dt Is Nothing Then
                dt = New DataTable("ExerciseOrderBook")
            End If

            ' Each entry is name, type and size; the size is used only as MaxLength for String
            ' columns, so the sizes on numeric and Date columns have no effect. UserData holds the
            ' OrderRequest object.
            Dim arrCols(,) As Object = { _
                                                    {"ClientCode", GetType(String), 10}, _
                                                    {"Exch", GetType(String), 1}, _
                                                    {"ExchType", GetType(String), 1}, _
                                                    {"ScripCode", GetType(Double), 10}, _
                                                    {"Name", GetType(String), 50}, _
                                                    {"BS", GetType(String), 1}, _
                                                    {"OrderQty", GetType(Integer), 4}, _
                                                    {"Rate", GetType(Single), 4}, _
                                                    {"AtMkt", GetType(String), 1}, _
                                                    {"WithSL", GetType(String), 1}, _
                                                    {"TriggerRate", GetType(Single), 4}, _
                                                    {"SLTrgrd", GetType(String), 1}, _
                                                    {"TradedQty", GetType(Integer), 4}, _
                                                    {"AvgTrdRate", GetType(Single), 4}, _
                                                    {"Status", GetType(String), 35}, _
                                                    {"PendQty", GetType(Integer), 4}, _
                                                    {"DiscQty", GetType(Integer), 4}, _
                                                    {"BrokerOrderID", GetType(ULong), 4}, _
                                                    {"BrokerOrderTime", GetType(Date), 8}, _
                                                    {"ExchOrderID", GetType(String), 20}, _
                                                    {"LastExchTime", GetType(Date), 8}, _
                                                    {"OrderReqCode", GetType(String), 10}, _
                                                    {"LocalOrderID", GetType(Integer), 4}, _
                                                    {"LocalOrderTime", GetType(Date), 8}, _
                                                    {"RequestType", GetType(Integer), 4}, _
                                                    {"Reason", GetType(String), 100}, _
                                                    {"ExchReplyCode", GetType(Integer), 4}, _
                                                    {"ExchErrorCode", GetType(Integer), 4}, _
                                                    {"ExchReasonCode", GetType(Integer), 4}, _
                                                    {"AfterHours", GetType(String), 1}, _
                                                    {"AHProcess", GetType(String), 1}, _
                                                    {"OldOrderStatus", GetType(String), 35}, _
                                                    {"OldOrderQty", GetType(Integer), 4}, _
                                                    {"OldDiscQty", GetType(Integer), 4}, _
                                                    {"OldRate", GetType(Single), 4}, _
                                                    {"OldPendQty", GetType(Integer), 4}, _
                                                    {"OldWithSL", GetType(String), 1}, _
                                                    {"OldTriggerRate", GetType(Single), 4}, _
                                                    {"OldBrokerOrderID", GetType(ULong), 8}, _
                                                    {"LocalStratID", GetType(Integer), 4}, _
                                                    {"StratID", GetType(Integer), 4}, _
                                                    {"ExPL", GetType(String), 1}, _
                                                    {"Exercise", GetType(String), 1}, _
                                                    {"UserData", GetType(Object), 0}}


            ' Calling CreateDt again on the same table fails at the first column with a
            ' duplicate-name error, which is logged, so the schema stays as it was.
            For intCntr As Integer = 0 To arrCols.GetUpperBound(0)
                Dim dcTemp As New DataColumn()
                dcTemp.ColumnName = arrCols(intCntr, 0).ToString()
                dcTemp.DataType = arrCols(intCntr, 1)
                If dcTemp.DataType Is GetType(String) Then
                    ' A later assignment of a longer string raises an error, e.g. a 36-character
                    ' Status or a Reason over 100 characters.
                    dcTemp.MaxLength = ClassLibrary.mdlCommon.Conv2Int(arrCols(intCntr, 2))
                End If
                dt.Columns.Add(dcTemp)
            Next
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Public Sub ClearDT()
        Try
            ' Clear removes all rows but keeps the columns, so the table can be refilled without
            ' calling CreateDt again.
            dt.Clear()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Public Sub GetBackEarlierOrderValues(ByRef dr As DataRow, ByRef OrdReq As OrderRequest, Optional ByVal bChgBOI As Boolean = True)
        ' Copies each Old* column back over its live column, then mirrors the restored values into
        ' OrdReq so the row and its request agree; each caller then stores OrdReq back in
        ' UserData. With bChgBOI False the current BrokerOrderId is kept.
        Try
            With dr
                ' Nothing was saved before the change (Add sets only OldOrderQty): the row is left as it is.
                If .IsNull("OldOrderStatus") Then Exit Sub
                .Item("Status") = .Item("OldOrderStatus")
                .Item("OrderQty") = .Item("OldOrderQty")
                .Item("DiscQty") = .Item("OldDiscQty")
                .Item("Rate") = .Item("OldRate")
                .Item("PendQty") = .Item("OldPendQty")
                .Item("WithSL") = .Item("OldWithSL")
                .Item("TriggerRate") = .Item("OldTriggerRate")
                If bChgBOI Then
                    .Item("BrokerOrderId") = .Item("OldBrokerOrderId")
                End If

                OrdReq.Status = .Item("Status").ToString()
                OrdReq.Qty = .Item("OrderQty")
                OrdReq.DiscQty = .Item("DiscQty")
                OrdReq.LimitPrice = .Item("Rate")
                OrdReq.PendQty = .Item("PendQty")
                ' StopLoss is true only for an exact "Y"; this comparison is case-sensitive,
                ' unlike the Exercise and ExPl checks elsewhere.
                OrdReq.StopLoss = .Item("WithSL").ToString() = "Y"
                OrdReq.TriggerPrice = .Item("TriggerRate")

                ' Read after the optional restore, so with bChgBOI False OrdReq gets the current
                ' broker ID rather than the old one.
                OrdReq.BrokerOrderID = .Item("BrokerOrderID")
            End With
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

End Class
