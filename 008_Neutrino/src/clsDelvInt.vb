' Keeps an in-memory DataTable of delivery intentions for one user and moves each row through a
' status lifecycle as broker and exchange messages arrive. Add inserts a row from an incoming
' packet, UpdateRecdByBroker and UpdateSentToExch advance it, UpdateConfByExch applies the
' exchange's outcome and UpdateError handles a broker rejection. UpdateBeforeModifyCancel has to
' run before a modify or cancel goes out, so that GetBackEarlierValues, called on a rejection, has
' Old* values to restore. Each row holds a DelvIntention object in its userdata column, which the
' update paths edit alongside the row's columns. Every method that changes rows calls EnterProcess
' with a shared flag and lock.
Imports GalneVex.Custom

Public Class clsDelvInt
    Inherits clsReports
    ''' <summary>
    ''' Busy flag handed to EnterProcess together with m_oProcessLock; each method that calls
    ''' EnterProcess sets it back to False on its success, no-match and exception paths.
    ''' </summary>
    Private m_bInProcess As Boolean = False
    Private ReadOnly m_oProcessLock As New Object

    ''' <summary>
    ''' Passes the user ID and file name to clsReports, then builds the columns; CreateDt has to run
    ''' before any Add or Select, because every method reads columns by name.
    ''' </summary>
    Sub New(ByVal sUserID As String)
        MyBase.New(sUserID, "DelvInt.dat")
        CreateDt()
    End Sub

    Public Sub Add(ByVal DelvIntPkt As GalneVex.Custom.DelvIntention)

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            Dim dr As DataRow
            Dim dt As Date = mdlCommon1.GetDate
            ' Rows.Add() with no values appends an empty row first and the columns are then filled
            ' one by one; the AcceptChanges at the end marks the finished row Unchanged.
            dr = Me.dt.Rows.Add()
            dr.Item("Exch") = GetExch(DelvIntPkt.Seg)
            dr.Item("ScripCode") = DelvIntPkt.Token
            dr.Item("Name") = DelvIntPkt.Symbol
            dr.Item("RequestType") = DelvIntPkt.ReqType
            ' Only the first character of the order-type text is kept, which fits the
            ' one-character MaxLength of the BS column; for example, text beginning with S stores
            ' S.
            dr.Item("BS") = GetOrderType(DelvIntPkt.OrdType).Substring(0, 1)
            dr.Item("DelvQty") = DelvIntPkt.DelvQty
            dr.Item("DelvLoc") = DelvIntPkt.DelvLoc
            dr.Item("DelvQtyAlloc") = DelvIntPkt.DelvQtyAlloc
            dr.Item("EntryTime") = DelvIntPkt.EntryTime
            dr.Item("LastModfTime") = DelvIntPkt.LastModfTime
            dr.Item("LocalDelvIntID") = DelvIntPkt.LocalDelvIntID
            dr.Item("BrokerDelvIntID") = DelvIntPkt.BrokerDelvIntID
            dr.Item("DelvIntNum") = DelvIntPkt.DelvIntNum
            dr.Item("ProCli") = DelvIntPkt.ClientType
            dr.Item("ClientCode") = DelvIntPkt.ClientCode
            dr.Item("OrderReqCode") = DelvIntPkt.OrderRequesterCode
            dr.Item("NNFField") = DelvIntPkt.NNFField
            dr.Item("DelvMode") = DelvIntPkt.DelvMode
            dr.Item("EffDate") = DelvIntPkt.EffectiveDate
            dr.Item("Status") = DelvIntPkt.Status
            ' The packet object itself goes into the column; name lookups ignore case when there
            ' is no exact match, so userdata resolves to UserData, and the later update methods
            ' read this object back and edit it.
            dr.Item("userdata") = DelvIntPkt
            Me.dt.AcceptChanges()
            m_bInProcess = False

        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Public Function UpdateError(ByVal stRecd As GalneVex.Custom.DelvIntention, _
                                ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            ' The client code has its single quotes doubled so that the Select expression stays
            ' valid; for example, ID 42 and code AB'C give LocalDelvIntID='42' AND
            ' ClientCode='AB''C' AND (...).
            Dim str As String = "LocalDelvIntID='" & stRecd.LocalDelvIntID.ToString & _
            "' AND ClientCode='" & Replace(stRecd.ClientCode, "'", "''") & _
            "' AND (Status='Received by Broker' OR Status='Sent to ExchConn')"
            Dim dr() As DataRow = Me.dt.Select(str)
            ' GetUpperBound(0) is -1 for an empty result, so this only proceeds when a row
            ' matched, and only the first match is changed.
            If dr.GetUpperBound(0) >= 0 Then
                dr1 = dr(0)
                ' A fresh DelvIntention is used when the row has no stored object, so the status
                ' change is still written back into userdata.
                Dim StOrd As New GalneVex.Custom.DelvIntention()
                If dr(0).Item("userdata") Is DBNull.Value = False Then
                    StOrd = dr(0).Item("userdata")

                End If
                dr(0).BeginEdit()

                ' A rejected place request is simply marked as rejected by the broker.
                ' Any other request type restores the values saved by UpdateBeforeModifyCancel.
                If stRecd.ReqType = GalneVex.Custom.eRequestType.Place OrElse _
                    stRecd.ReqType = GalneVex.Custom.eRequestType.ReversePlace Then
                    dr(0).Item("Status") = "Rejected by Broker"
                    StOrd.Status = "Rejected by Broker"
                Else
                    GetBackEarlierValues(dr(0), StOrd)
                End If

                dr(0).Item("userdata") = StOrd
                dr(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False

            End If
        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        m_bInProcess = False
        ' Always returns an empty string; the caller gets the matched row only through dr1.
        Return String.Empty
    End Function

    Public Function UpdateRecdByBroker(ByVal stRecd As GalneVex.Custom.DelvIntention, _
                                ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            ' Only a row still in 'Sent to Broker' matches, so an acknowledgement that arrives
            ' after the status has moved on changes nothing.
            Dim str As String = "LocalDelvIntID='" & stRecd.LocalDelvIntID.ToString & _
            "' AND ClientCode='" & Replace(stRecd.ClientCode, "'", "''") & _
            "' AND Status='Sent to Broker'"
            Dim dr() As DataRow = Me.dt.Select(str)
            If dr.GetUpperBound(0) >= 0 Then
                dr1 = dr(0)
                Dim StOrd As New GalneVex.Custom.DelvIntention
                If dr(0).Item("userdata") Is DBNull.Value = False Then
                    StOrd = dr(0).Item("userdata")
                End If
                dr(0).BeginEdit()
                ' Records the broker-assigned ID; the exchange-side methods below find rows by
                ' this value rather than by LocalDelvIntID.
                dr(0).Item("BrokerDelvIntId") = stRecd.BrokerDelvIntID
                dr(0).Item("Status") = "Received by Broker"
                dr(0).EndEdit()
                Me.dt.AcceptChanges()
                m_bInProcess = False
            End If
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    Public Function UpdateSentToExch(ByVal stRecd As GalneVex.Custom.DelvIntention, _
                                ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                ByRef dr1 As DataRow) As String

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim str As String = "BrokerDelvIntID='" & stRecd.BrokerDelvIntID.ToString & _
            "' AND ClientCode='" & Replace(stRecd.ClientCode, "'", "''") & _
            "' AND Status='Sent to ExchConn'"
            Dim dr() As DataRow = Me.dt.Select(str)
            ' With no match the table is left untouched and the call still returns an empty
            ' string.
            If dr.GetUpperBound(0) >= 0 Then
                dr1 = dr(0)
                dr(0).BeginEdit()
                dr(0).Item("Status") = "Sent to Exchange"
                dr(0).EndEdit()
                Me.dt.AcceptChanges()
                m_bInProcess = False
            Else
                m_bInProcess = False
            End If
        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    Public Function UpdateConfByExch(ByVal stRecd As GalneVex.Custom.DelvIntention, _
                                      ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                      ByVal dr1 As DataRow) As String


        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            ' Matches either 'Sent to ExchConn' or 'Sent to Exchange', so an exchange reply is
            ' applied even when UpdateSentToExch was never called for this row.
            Dim str As String = "BrokerDelvIntID='" & _
                                    stRecd.BrokerDelvIntID.ToString & _
                                "' AND ClientCode='" & Replace(stRecd.ClientCode, "'", "''") & _
                                "' AND (Status='Sent to ExchConn' OR Status='Sent to Exchange')"
            Dim dr() As DataRow = Me.dt.Select(str)
            If dr.GetUpperBound(0) >= 0 Then
                dr1 = dr(0)
                Dim StOrd As GalneVex.Custom.DelvIntention = dr(0).Item("userdata")
                dr(0).BeginEdit()

                ' Codes not listed here keep the current Status, but the number, times and reason
                ' below are still copied from the message.
                Select Case MsgCd
                    Case GalneVex.Custom.MessageCodes.DI_CONF
                        dr(0).Item("Status") = "Placed"

                    Case GalneVex.Custom.MessageCodes.DI_REJ, _
                         GalneVex.Custom.MessageCodes.DI_PLACE_RESPONSE_MESG
                        dr(0).Item("Status") = "Rejected By Exchange"

                    Case GalneVex.Custom.MessageCodes.DI_MODF_CONF
                        dr(0).Item("Status") = "Modified"

                    Case GalneVex.Custom.MessageCodes.DI_CANCEL
                        dr(0).Item("Status") = "Cancelled"

                    Case GalneVex.Custom.MessageCodes.DI_MODF_CANCEL_REJ, _
                           GalneVex.Custom.MessageCodes.ORDER_CANCEL_REQ_REJ
                        ' A rejected modify or cancel puts back the Status, DelvQty and
                        ' BrokerDelvIntID saved by UpdateBeforeModifyCancel.
                        GetBackEarlierValues(dr(0), StOrd)

                End Select

                ' Copies the row's final Status, whichever branch set it, into the stored object
                ' so that both stay in step.
                StOrd.Status = dr(0).Item("Status").ToString
                dr(0).Item("DelvIntNum") = stRecd.DelvIntNum
                dr(0).Item("EntryTime") = stRecd.EntryTime
                dr(0).Item("LastModfTime") = stRecd.LastModfTime
                dr(0).Item("Reason") = stRecd.ErrMsg
                StOrd.DelvIntNum = stRecd.DelvIntNum
                StOrd.ErrMsg = stRecd.ErrMsg
                StOrd.EntryTime = stRecd.EntryTime
                StOrd.LastModfTime = stRecd.LastModfTime
                dr(0).Item("userdata") = StOrd
                dr(0).EndEdit()
                Me.dt.AcceptChanges()
                m_bInProcess = False
            End If
        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

    Public Sub UpdateBeforeModifyCancel(ByVal lBDI As Integer)
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            ' The ID is joined without quotes, which gives a numeric comparison such as
            ' BrokerDelvIntID=1234.
            Dim str As String = "BrokerDelvIntID=" & lBDI

            Dim DRArr() As DataRow = Me.dt.Select(str)
            ' Only the first matching row is saved; if none matches nothing is saved, and a later
            ' restore would read empty Old* columns.
            If DRArr.Length > 0 Then
                Dim dr As DataRow = DRArr(0)
                dr("OldStatus") = dr.Item("Status")
                dr("OldDelvQty") = dr.Item("DelvQty")
                dr("OldBrokerDelvIntId") = dr.Item("BrokerDelvIntId")
                dr = Nothing
            End If

            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Public Function GetAllRecs() As DataRow()
        Try
            ' Select with no filter returns every row; on failure an empty array is returned
            ' instead of Nothing, so callers can loop over the result without checking it.
            Return Me.dt.Select()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.OrderConf, _
                           ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                           ByVal TIF As GalneVex.Custom.eTimeInForce, _
                           ByVal dr As DataRow) As String
        ' Both overloads pass their arguments to clsReports unchanged.
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr)
    End Function
    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.ExchConf, _
                                        ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                        ByVal TIF As GalneVex.Custom.eTimeInForce, _
                                        ByVal dr As DataRow, _
                                        Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr, bIOC)
    End Function

    Public Sub CreateDt()
        Try
            ' An existing table is reused, but the columns are added every time, so a second call
            ' on the same table throws a duplicate-name error that the catch only logs.
            If dt Is Nothing Then dt = New DataTable("ExerciseOrderBook")
            ' Each entry gives a name, a type and a size; the size is used only for String
            ' columns, where it becomes MaxLength, so for example a ClientCode longer than 10
            ' characters is refused when it is assigned.
            Dim oColumns(,) As Object = {{"ClientCode", GetType(String), 10}, _
                           {"Exch", GetType(String), 1}, _
                           {"ExchType", GetType(String), 1}, _
                           {"ScripCode", GetType(Double), 10}, _
                           {"Name", GetType(String), 50}, _
                           {"LocalDelvIntID", GetType(Integer), 4}, _
                           {"BS", GetType(String), 1}, _
                           {"DelvQty", GetType(Integer), 4}, _
                           {"DelvQtyAlloc", GetType(Integer), 4}, _
                           {"DelvLoc", GetType(String), 30}, _
                           {"EntryTime", GetType(Date), 8}, _
                           {"LastModfTime", GetType(Date), 8}, _
                           {"BrokerDelvIntID", GetType(Integer), 4}, _
                           {"DelvIntNum", GetType(Integer), 4}, _
                           {"ProCli", GetType(Int16), 2}, _
                           {"Status", GetType(String), 35}, _
                           {"OrderReqCode", GetType(String), 10}, _
                           {"RequestType", GetType(Integer), 4}, _
                           {"Reason", GetType(String), 100}, _
                           {"OldStatus", GetType(String), 35}, _
                           {"OldDelvQty", GetType(Integer), 4}, _
                           {"OldBrokerDelvIntID", GetType(Integer), 4}, _
                           {"NNFField", GetType(Long), 8}, _
                           {"DelvMode", GetType(Int16), 2}, _
                           {"EffDate", GetType(Date), 8}, _
                           {"UserData", GetType(Object), 0}}
            Dim oColumn As DataColumn
            For i As Integer = 0 To oColumns.GetUpperBound(0)
                oColumn = New DataColumn()
                oColumn.ColumnName = oColumns(i, 0).ToString()
                oColumn.DataType = oColumns(i, 1)
                If oColumn.DataType Is GetType(String) Then
                    oColumn.MaxLength = ClassLibrary.mdlCommon.Conv2Int(oColumns(i, 2))
                End If
                dt.Columns.Add(oColumn)
            Next
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Public Sub ClearDT()
        Try
            ' Clear removes all rows but keeps the columns that CreateDt built.
            dt.Clear()
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Public Sub GetBackEarlierValues(ByRef dr As DataRow, _
                                    ByRef DelvInt As GalneVex.Custom.DelvIntention)
        Try
            ' Copies the Old* columns back over the live ones and then writes the restored values
            ' into DelvInt; if nothing was saved, Status becomes DBNull and DelvInt.Status gets an
            ' empty string, since DBNull's ToString returns one.
            With dr
                .Item("Status") = .Item("OldStatus")
                .Item("DelvQty") = .Item("OldDelvQty")
                .Item("BrokerDelvIntID") = .Item("OldBrokerDelvIntID")
                DelvInt.Status = .Item("Status").ToString
                DelvInt.DelvQty = ClassLibrary.mdlCommon.Conv2Int(.Item("DelvQty"))
                DelvInt.BrokerDelvIntID = ClassLibrary.mdlCommon.Conv2Int(.Item("BrokerDelvIntID"))
            End With
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub
End Class
