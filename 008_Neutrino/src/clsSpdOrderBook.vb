' Keeps an in-memory book of two-legged spread orders in the inherited table dt, one row per
' order, with the request object stored in the UserData column beside the flat columns. Add
' creates or refreshes rows. The Update methods then move a row through status strings as broker,
' risk and exchange confirmations arrive, finding it with Select filters on broker, local or
' exchange order IDs, client code and current Status. Each update edits both the columns and the
' stored request, writes the request back, accepts changes and returns a message from
' CreateMsgStr. UpdateBeforeModifyCancel must run before a modify or cancel so that
' GetBackEarlierOrderValues can restore the Old columns if the request is rejected.
Imports ClassLibrary.mdlCommon
Public Class clsSpdOrderBook
    Inherits clsReports

    ''' <summary>
    ''' Set by Add and by most update methods to the row they just matched or created, so a caller
    ''' can read the affected row after the call. A call that finds nothing leaves the previously
    ''' stored row in place.
    ''' </summary>
    Private m_LastUpdatedRow As DataRow
    ''' <summary>
    ''' Busy flag handed to EnterProcess together with m_oProcessLock. Every method here that calls
    ''' EnterProcess sets it back to False before each return and in its Catch block, so any new
    ''' exit path added to those methods has to reset it as well.
    ''' </summary>
    Private m_bInProcess As Boolean = False

    ''' <summary>
    ''' ReadOnly, so every method passes the same lock object to EnterProcess alongside
    ''' m_bInProcess.
    ''' </summary>
    Private ReadOnly m_oProcessLock As New Object

    ''' <summary>
    ''' A DataRow is a reference into dt, so changes made through this property land directly in the
    ''' book.
    ''' </summary>
    Public ReadOnly Property LastUpdatedRow() As DataRow
        Get
            Return m_LastUpdatedRow
        End Get
    End Property

    ''' <summary>
    ''' Counts the rows whose Status is one of the four states listed in GetAllOrdersPendingConf. If
    ''' that method fails it returns an empty array, so the count falls to 0 instead of throwing.
    ''' </summary>
    Public ReadOnly Property OrdersPendingConf() As Integer
        Get
            Return GetAllOrdersPendingConf.Length
        End Get
    End Property

    ''' <summary>
    ''' Returns a detached copy of dt, with its schema and rows, made between EnterProcess and the
    ''' reset of the flag. The caller can work on the copy without later updates changing its rows.
    ''' On any failure it returns Nothing, so callers must check for that.
    ''' </summary>
    Public ReadOnly Property dtCopy() As DataTable
        Get
            Try
                EnterProcess(m_bInProcess, m_oProcessLock, True)
                Dim dt2 As DataTable = dt.Copy()
                m_bInProcess = False
                Return dt2
            Catch ex As Exception
                m_bInProcess = False
                Return Nothing
            End Try
        End Get
    End Property

    Private m_iCnt As Integer

    ''' <summary>
    ''' Passes the user ID and the file name SpdOrderBook.dat to the base report class, then builds
    ''' the columns. CreateDt has to run before any Add or Select, because every filter in this
    ''' class names these columns.
    ''' </summary>
    Public Sub New(ByVal sUserID As String)
        MyBase.New(sUserID, "SpdOrderBook.dat")
        CreateDt()
    End Sub

#Region " Overload Methods - Create Output Message "

    ''' <summary>
    ''' Every CreateMsgStr overload in this region forwards its arguments unchanged to the base
    ''' implementation, so messages built through this class use the base class formats. The
    ''' optional bIOC flag is passed through where it is present.
    ''' </summary>
    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.OrderConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal TIF As GalneVex.Custom.eTimeInForce, ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr)
    End Function

    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.ExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal TIF As GalneVex.Custom.eTimeInForce, ByVal dr As DataRow, Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr, bIOC)
    End Function

    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.MkttoLimit, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, dr)
    End Function

    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.TradeConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, dr)
    End Function

    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.SpdOrderConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal TIF As GalneVex.Custom.eTimeInForce) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF)
    End Function

    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.SPDExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal TIF As GalneVex.Custom.eTimeInForce, Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, bIOC)
    End Function

    Public Overloads Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.MsgDetail, ByVal MsgCd As GalneVex.Custom.MessageCodes) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd)
    End Function

#End Region


#Region " Create Datatable "
    ''' <summary>
    ''' Builds dt's columns from a table of name, type and length triples. The table itself is
    ''' created only when dt is Nothing, so calling this twice on the same dt tries to add the same
    ''' column names again. The column collection rejects the duplicates, and the resulting
    ''' exception is caught and logged.
    ''' </summary>
    Public Sub CreateDt()

        Try
            Dim stColSchema(,) As Object

            If dt Is Nothing Then dt = New DataTable("OrderBook")

            'Should have same number of rows as the structure's variables
            '0 Column Name
            '1 Type of Column
            '2.1 if String specify Length
            '2.2 Else specify 0
            stColSchema = {{"ClientCode", GetType(String), 10}, _
                            {"Exch", GetType(String), 1}, _
                            {"ExchType", GetType(String), 1}, _
                            {"Leg1ScripCode", GetType(Double), 10}, _
                            {"Leg1Name", GetType(String), 50}, _
                            {"Leg1BS", GetType(String), 1}, _
                            {"Leg2ScripCode", GetType(Double), 10}, _
                            {"Leg2Name", GetType(String), 50}, _
                            {"Leg2BS", GetType(String), 1}, _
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
                            {"ProdType", GetType(Integer), 4}, _
                            {"PreOpen", GetType(String), 1}, _
                            {"UserData", GetType(Object), 0}, _
                            {"TerminalID", GetType(String), 10}, _
                             {"TimeinForce", GetType(Short), 0}, _
                             {"ValidityDate", GetType(Date), 8}, _
                            {"OldTIF", GetType(Short), 0}, _
                             {"OldVD", GetType(Date), 8}, _
                            {"NNFField", GetType(Int64), 0}, _
                             {"ECIP", GetType(String), 8}, _
                             {"OldOrder", GetType(Object), 0}, _
                             {"OldAtMKT", GetType(String), 2}}

            ' Each schema row yields one column. Only String columns use the third value, as
            ' MaxLength: for example, Status gets 35 and Reason gets 100, and assigning a longer
            ' string to either throws, which the calling update method catches and logs. The
            ' lengths given for numeric, date and object columns are ignored.
            For iCnt As Integer = 0 To stColSchema.GetUpperBound(0)
                Dim clsCol As DataColumn
                clsCol = New DataColumn
                clsCol.ColumnName = stColSchema(iCnt, 0).ToString
                clsCol.DataType = stColSchema(iCnt, 1)
                If clsCol.DataType Is GetType(String) Then
                    clsCol.MaxLength = Conv2Int(stColSchema(iCnt, 2))
                End If
                dt.Columns.Add(clsCol)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region


#Region " Clear Datatable "

    ''' <summary>
    ''' Clear removes all rows but keeps the columns built by CreateDt, so the book can be refilled
    ''' with Add without rebuilding the schema.
    ''' </summary>
    Public Sub ClearDT()
        Try
            dt.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Update Methods "

#Region " Add Methods "

    ''' <summary>
    ''' Records an order request at the moment it is sent. A Place request creates a new row that
    ''' starts at Status 'Sent to Broker', TradedQty 0 and PendQty equal to OrderQty. Any other
    ''' request type looks up the existing row by the packet's OldBrokerOrderID and overwrites its
    ''' quantities, prices and IDs in place. If no row has that ID, nothing changes and Nothing is
    ''' returned.
    ''' </summary>
    Public Function Add(ByVal stOrderPacket As SPDOrderPacket, ByVal OrdReq As GalneVex.Custom.SPDOrderRequest) As DataRow
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim dtTemp As Date = GetDate()
            If stOrderPacket.ReqType = GalneVex.Custom.eRequestType.Place Then
                Dim dr As DataRow
                ' Rows.Add with no values appends a row whose columns hold their defaults, which
                ' the assignments below then fill.
                dr = dt.Rows.Add()
                m_LastUpdatedRow = dr
                dr.Item("ClientCode") = stOrderPacket.OrderPlacedFor
                dr.Item("Exch") = GalneVex.Custom.GetExch(stOrderPacket.Segment)
                dr.Item("ExchType") = GalneVex.Custom.GetExchType(stOrderPacket.Segment)
                dr.Item("Leg1ScripCode") = stOrderPacket.Leg1Inst.Token
                ' For the two segments tested here, both leg names come from the request's SecID,
                ' upper-cased and trimmed. For every other segment, each leg's name is looked up
                ' from the scrip master by that leg's token with the "L" argument.
                If OrdReq.Segment = GalneVex.Custom.ExchSegment.NCDEXComm OrElse OrdReq.Segment = GalneVex.Custom.ExchSegment.BCX Then
                    dr.Item("Leg1Name") = Trim(OrdReq.SecID.ToUpper)
                Else
                    dr.Item("Leg1Name") = g_objScripMaster.GetSymbol(stOrderPacket.Leg1Inst.Token, "L")
                End If
                ' Keeps only the first character of the text GetOrderType returns for the leg's
                ' order type. An empty result would make Substring throw and send the whole add
                ' into the Catch.
                dr.Item("Leg1BS") = GalneVex.Custom.GetOrderType(stOrderPacket.Leg1Inst.OrderType).Substring(0, 1)
                dr.Item("Leg2ScripCode") = stOrderPacket.Leg2Inst.Token
                If OrdReq.Segment = GalneVex.Custom.ExchSegment.NCDEXComm OrElse OrdReq.Segment = GalneVex.Custom.ExchSegment.BCX Then
                    dr.Item("Leg2Name") = Trim(OrdReq.SecID.ToUpper)
                Else
                    dr.Item("Leg2Name") = g_objScripMaster.GetSymbol(stOrderPacket.Leg2Inst.Token, "L")
                End If
                dr.Item("Leg2BS") = GalneVex.Custom.GetOrderType(stOrderPacket.Leg2Inst.OrderType).Substring(0, 1)
                dr.Item("OrderQty") = stOrderPacket.OrderQty
                dr.Item("Rate") = stOrderPacket.OrderPrice
                If stOrderPacket.AtMarket Then
                    dr.Item("AtMkt") = "Y"
                Else
                    dr.Item("AtMkt") = "N"
                End If
                If stOrderPacket.StopLoss Then
                    dr.Item("WithSL") = "Y"
                Else
                    dr.Item("WithSL") = "N"
                End If
                dr.Item("TriggerRate") = stOrderPacket.TriggerPrice
                dr.Item("SLTrgrd") = "N"
                dr.Item("TradedQty") = 0
                dr.Item("AvgTrdRate") = 0
                ' Starting status for a new spread order. UpdateRecdByBroker, UpdateChkdByRMS,
                ' UpdateSentToExch, UpdateConfByExch, UpdateOrderError and FailedToSendToBroker
                ' all use this text in their filters, so it cannot be changed here alone.
                dr.Item("Status") = "Sent to Broker"
                dr.Item("PendQty") = stOrderPacket.OrderQty
                dr.Item("DiscQty") = stOrderPacket.DiscQty
                dr.Item("BrokerOrderId") = OrdReq.BrokerOrderID
                dr.Item("OrderReqCode") = stOrderPacket.OrderPlacedBy
                dr.Item("LocalOrderId") = stOrderPacket.LocalOrderID
                dr.Item("LocalOrderTime") = stOrderPacket.LocalOrderTime
                dr.Item("LocalStratID") = stOrderPacket.LocalStratID
                dr.Item("StratID") = OrdReq.StratID
                dr.Item("RequestType") = stOrderPacket.ReqType
                dr.Item("OldOrderQty") = 0
                dr.Item("Reason") = ""
                dr.Item("ExchReplyCode") = 0
                dr.Item("ExchErrorCode") = 0
                dr.Item("ExchReasonCode") = 0
                dr.Item("AfterHours") = "N"
                dr.Item("AHProcess") = "N"
                dr.Item("ProdType") = OrdReq.ProdType
                If OrdReq.PreOpen Then
                    dr.Item("PreOpen") = "Y"
                Else
                    dr.Item("PreOpen") = "N"
                End If
                dr.Item("TimeInForce") = OrdReq.TimeInForce
                dr.Item("ValidityDate") = OrdReq.ValidityDate
                dr.Item("NNFField") = OrdReq.NNFField
                dr.Item("ECIP") = OrdReq.ECIP
                ' The request itself is kept in the UserData column. The update methods read it
                ' back, change it alongside the row, and store it again, so the column values and
                ' the stored request agree.
                dr.Item("userdata") = OrdReq

                ' AcceptChanges commits the row so its RowState becomes Unchanged; the book does
                ' not keep pending edits between calls.
                dt.AcceptChanges()
                m_bInProcess = False
                Return dr
            Else
                Dim sFilter As String
                ' Modify and cancel requests reuse the row of the order they replace, found by the
                ' BrokerOrderID that order had before this request.
                sFilter = "BrokerOrderID ='" & stOrderPacket.OldBrokerOrderID & "'"
                Dim drows() As DataRow
                drows = dt.Select(sFilter)
                If drows.Length > 0 Then

                    Dim dr As DataRow
                    dr = drows(0)
                    m_LastUpdatedRow = dr
                    ' OrderQty counts the whole order including what has already traded, while
                    ' PendQty holds only the new remaining quantity. For example, a modify sending
                    ' 40 after 60 have traded stores OrderQty 100 and PendQty 40.
                    dr.Item("OrderQty") = stOrderPacket.OrderQty + stOrderPacket.OldTradedQty
                    dr.Item("PendQty") = stOrderPacket.OrderQty
                    dr.Item("Rate") = stOrderPacket.OrderPrice
                    If stOrderPacket.AtMarket Then
                        dr.Item("AtMkt") = "Y"
                    Else
                        dr.Item("AtMkt") = "N"
                    End If
                    If stOrderPacket.StopLoss Then
                        dr.Item("WithSL") = "Y"
                    Else
                        dr.Item("WithSL") = "N"
                    End If
                    dr.Item("TriggerRate") = stOrderPacket.TriggerPrice
                    dr.Item("Status") = "Sent to Broker"
                    dr.Item("BrokerOrderId") = OrdReq.BrokerOrderID
                    dr.Item("OrderReqCode") = stOrderPacket.OrderPlacedBy
                    dr.Item("LocalOrderId") = stOrderPacket.LocalOrderID
                    dr.Item("LocalOrderTime") = stOrderPacket.LocalOrderTime
                    dr.Item("LocalStratID") = stOrderPacket.LocalStratID
                    dr.Item("StratID") = OrdReq.StratID
                    dr.Item("RequestType") = stOrderPacket.ReqType
                    dr.Item("TimeInForce") = OrdReq.TimeInForce
                    dr.Item("ValidityDate") = OrdReq.ValidityDate
                    dr.Item("DiscQty") = stOrderPacket.DiscQty
                    dr.Item("NNFField") = OrdReq.NNFField
                    dr.Item("ECIP") = OrdReq.ECIP
                    dr.Item("userdata") = OrdReq

                    dt.AcceptChanges()
                    m_bInProcess = False
                    Return dr
                End If
            End If
            ' Reached only for a modify or cancel whose old BrokerOrderID matches no row.
            m_bInProcess = False
            Return Nothing
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Inserts or refreshes a row from a complete request. It looks for an existing row by
    ''' BrokerOrderID, then by ExchOrderID when that is non-zero, and adds a row only when both
    ''' lookups miss. Replaying the same request therefore updates one row instead of creating a
    ''' duplicate.
    ''' </summary>
    Public Function Add(ByVal sClCd As String, ByVal stOrdPktDet As GalneVex.Custom.SPDOrderRequest) As DataRow

        Dim dr As DataRow

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim drowall() As DataRow
            ' BrokerOrderID is compared unquoted because that column is numeric. ExchOrderID is a
            ' string column, so its value is quoted in the fallback filter.
            drowall = dt.Select("BrokerOrderID=" & stOrdPktDet.BrokerOrderID)
            If drowall.Length = 0 AndAlso stOrdPktDet.ExchOrderID <> 0 Then
                drowall = dt.Select("ExchOrderid='" & stOrdPktDet.ExchOrderID & "'")
            End If

            If drowall.Length > 0 Then
                dr = drowall(0)
            Else
                dr = dt.Rows.Add()
            End If
            m_LastUpdatedRow = dr
            dr.Item("ClientCode") = sClCd
            dr.Item("Exch") = GalneVex.Custom.GetExch(stOrdPktDet.Segment)
            dr.Item("ExchType") = GalneVex.Custom.GetExchType(stOrdPktDet.Segment)
            dr.Item("Leg1ScripCode") = stOrdPktDet.Leg1Inst.Token
            ' Leg names are written only for the two segments tested here, or when the leg carries
            ' no symbol. Otherwise an existing row keeps its current name and a new row keeps a
            ' null name, which UpdateScripName later fills from the scrip master because a null
            ' converts to an empty string there.
            If stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.NCDEXComm OrElse stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.BCX Then
                dr.Item("Leg1Name") = Trim(stOrdPktDet.SecID.ToUpper)
            ElseIf stOrdPktDet.Leg1Inst.Symbol = "" Then
                dr.Item("Leg1Name") = g_objScripMaster.GetSymbol(stOrdPktDet.Leg1Inst.Token, "L")
            End If
            ' The leg's OrderType is used as an index into "BS": 0 gives "B" and 1 gives "S". Any
            ' other value makes Substring throw, which sends the call to the Catch and returns
            ' Nothing.
            dr.Item("Leg1BS") = "BS".Substring(stOrdPktDet.Leg1Inst.OrderType, 1)
            dr.Item("Leg2ScripCode") = stOrdPktDet.Leg2Inst.Token
            If stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.NCDEXComm OrElse stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.BCX Then
                dr.Item("Leg2Name") = Trim(stOrdPktDet.SecID.ToUpper)
            ElseIf stOrdPktDet.Leg2Inst.Symbol = "" Then
                dr.Item("Leg2Name") = g_objScripMaster.GetSymbol(stOrdPktDet.Leg2Inst.Token, "L")
            End If
            dr.Item("Leg2BS") = "BS".Substring(stOrdPktDet.Leg2Inst.OrderType, 1)
            dr.Item("OrderQty") = stOrdPktDet.Qty
            dr.Item("Rate") = stOrdPktDet.LimitPrice
            dr.Item("PendQty") = stOrdPktDet.PendQty
            If stOrdPktDet.AtMarket Then
                dr.Item("AtMkt") = "Y"
            Else
                dr.Item("AtMkt") = "N"
            End If
            If stOrdPktDet.StopLoss Then
                dr.Item("WithSL") = "Y"
            Else
                dr.Item("WithSL") = "N"
            End If
            dr.Item("TriggerRate") = stOrdPktDet.TriggerPrice
            ' IIf evaluates both branches and returns an Object; both branches here are constant
            ' strings, so the stored value is just "Y" or "N".
            dr.Item("SLTrgrd") = IIf(stOrdPktDet.SLTriggered, "Y", "N")
            dr.Item("TradedQty") = stOrdPktDet.TrdQty
            dr.Item("Status") = stOrdPktDet.Status
            dr.Item("Reason") = stOrdPktDet.Msg
            dr.Item("AvgTrdRate") = 0
            dr.Item("PendQty") = stOrdPktDet.PendQty
            dr.Item("DiscQty") = stOrdPktDet.DiscQty
            dr.Item("BrokerOrderId") = stOrdPktDet.BrokerOrderID
            dr.Item("BrokerOrderTime") = stOrdPktDet.BrokerOrderTime
            ' For the two segments tested here, the exchange order ID column holds the request's
            ' IMOrderID. This matches the lookups by IMOrderID in UpdateConfByExch and
            ' UpdateTradeConf.
            If stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.NCDEXComm OrElse stOrdPktDet.Segment = GalneVex.Custom.ExchSegment.BCX Then
                dr.Item("ExchOrderId") = stOrdPktDet.IMOrderID
            Else
                dr.Item("ExchOrderId") = stOrdPktDet.ExchOrderID
            End If
            dr.Item("LastExchTime") = stOrdPktDet.ExchOrderTime
            dr.Item("OrderReqCode") = stOrdPktDet.OrderRequesterCode
            dr.Item("LocalOrderId") = stOrdPktDet.LocalOrderID
            dr.Item("LocalOrderTime") = stOrdPktDet.LocalOrderTime
            dr.Item("LocalStratID") = stOrdPktDet.LocalStratID
            dr.Item("StratID") = stOrdPktDet.StratID
            dr.Item("RequestType") = stOrdPktDet.ReqType
            dr.Item("OldOrderQty") = stOrdPktDet.OldQty
            dr.Item("Reason") = stOrdPktDet.Msg
            dr.Item("ExchReplyCode") = 0
            dr.Item("ExchErrorCode") = 0
            dr.Item("ExchReasonCode") = 0
            dr.Item("AfterHours") = "N"
            dr.Item("AHProcess") = "N"
            dr.Item("ProdType") = stOrdPktDet.ProdType
            If stOrdPktDet.PreOpen Then
                dr.Item("PreOpen") = "Y"
            Else
                dr.Item("PreOpen") = "N"
            End If
            dr.Item("TerminalID") = stOrdPktDet.TerminalID
            dr.Item("TimeInForce") = stOrdPktDet.TimeInForce
            ' ValidityDate is set only for a GTD order with a non-zero _ValidityDate. Otherwise a
            ' reused row keeps the date it already had and a new row leaves the column null.
            If stOrdPktDet._ValidityDate <> 0 AndAlso stOrdPktDet.TimeInForce = GalneVex.Custom.eTimeInForce.GTD Then
                dr.Item("ValidityDate") = stOrdPktDet.ValidityDate
            End If
            dr.Item("NNFField") = stOrdPktDet.NNFField
            dr.Item("ECIP") = stOrdPktDet.ECIP
            dr.Item("userdata") = stOrdPktDet

            dt.AcceptChanges()
            m_bInProcess = False
            Return dr
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

#Region " FailedToSendToBroker "

    ''' <summary>
    ''' Marks a row still at 'Sent to Broker' as 'Failed to Send to Broker', matching only on
    ''' LocalOrderID and ClientCode, and hands the matched row back through dr1. It returns the
    ''' message built from the request, or an empty string when no such row exists; in that case dr1
    ''' keeps the value the caller passed in.
    ''' </summary>
    Public Function FailedToSendToBroker(ByVal stOER As GalneVex.Custom.SPDOrderRequest, ByRef dr1 As DataRow) As String

        Dim drows() As DataRow
        Dim sFilter As String
        Dim OrdReq As GalneVex.Custom.OrderRequest

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            sFilter = "LocalOrderID='" & stOER.LocalOrderID.ToString & "' AND ClientCode='" & stOER.ClientCode & "' AND Status='Sent to Broker'"

            drows = dt.Select(sFilter)
            If drows.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drows(0)
                dr1 = drows(0)
                drows(0).BeginEdit()
                OrdReq = drows(0)("userdata")
                drows(0).Item("Status") = "Failed to Send to Broker"
                OrdReq.Status = "Failed to Send to Broker"
                drows(0).Item("userdata") = OrdReq
                drows(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stOER)
            End If

        Catch ex As Exception

            m_bInProcess = False
            ErrorLog(ex)


        End Try
        m_bInProcess = False
        Return String.Empty

    End Function

#End Region

#Region " CreateMsgStr and Update Methods - Confirmations "
#Region " UpdateOrderError "
    ''' <summary>
    ''' Handles a broker error reply. It first looks for a row in any of four in-flight statuses by
    ''' BrokerOrderId and ClientCode, then falls back to LocalOrderID and ClientCode. A modify or
    ''' cancel is rolled back to its snapshot; a new order becomes 'Rejected by Broker' with the
    ''' broker's message as Reason. When no row matches, or on error, it returns the text "Order
    ''' Error.".
    ''' </summary>
    Public Function UpdateOrderError(ByVal stRecd As GalneVex.Custom.SpdOrderConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByRef dr1 As DataRow) As String

        Dim drows() As DataRow
        Dim sFilter As String
        Dim OrdReq As GalneVex.Custom.SPDOrderRequest

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            sFilter = "BrokerOrderId='" & stRecd.BrokerOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Sent to ExchConn' OR Status='Received by Broker' OR Status='Sent to Exchange')"
            drows = dt.Select(sFilter)
            ' Select returns an empty array when nothing matches, so a Length of 0 is the case
            ' that normally triggers the LocalOrderID fallback.
            If IsNothing(drows) OrElse drows.Length = 0 Then
                sFilter = "LocalOrderID='" & stRecd.LocalOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Sent to ExchConn' OR Status='Received by Broker' OR Status='Sent to Exchange')"
                drows = dt.Select(sFilter)
            End If
            If drows.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drows(0)
                dr1 = drows(0)
                OrdReq = drows(0)("userdata")
                Dim sMsgStr As String = String.Empty

                drows(0).BeginEdit()
                If stRecd.ReqType = GalneVex.Custom.eRequestType.Modify OrElse stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                    ' The message is built before the rollback, so it uses the time in force
                    ' OrdReq had before GetBackEarlierOrderValues reset it from OldTIF. The
                    ' rollback also restores Status from OldOrderStatus, so a failed modify or
                    ' cancel does not leave the row marked as rejected.
                    sMsgStr = CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce)
                    GetBackEarlierOrderValues(drows(0), OrdReq)
                Else
                    drows(0).Item("Status") = "Rejected by Broker"
                    drows(0).Item("Reason") = stRecd.Msg
                    OrdReq.Status = "Rejected by Broker"
                    OrdReq.Msg = stRecd.Msg
                    sMsgStr = CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce)
                End If
                drows(0).Item("userdata") = OrdReq
                drows(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return sMsgStr
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return "Order Error."

    End Function
#End Region
#Region " UpdateRecdByBroker "
    ''' <summary>
    ''' Broker acknowledgement of a new request. The row still at 'Sent to Broker' is found by
    ''' LocalOrderID and ClientCode, receives the broker's BrokerOrderId, order time and StratID,
    ''' and moves to 'Received by Broker'. From then on, UpdateOrderError and UpdateSentToExch can
    ''' find it by BrokerOrderId.
    ''' </summary>
    Public Function UpdateRecdByBroker(ByVal stRecd As GalneVex.Custom.SpdOrderConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByRef dr1 As DataRow) As String

        Dim drows() As DataRow
        Dim sFilter As String
        Dim OrdReq As GalneVex.Custom.SPDOrderRequest

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            sFilter = "LocalOrderID='" & stRecd.LocalOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND Status='Sent to Broker'"
            drows = dt.Select(sFilter)
            If drows.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drows(0)
                dr1 = drows(0)
                drows(0).BeginEdit()
                OrdReq = drows(0)("userdata")
                drows(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                drows(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                drows(0).Item("StratID") = stRecd.StratID
                drows(0).Item("Status") = "Received by Broker"
                OrdReq.BrokerOrderID = stRecd.BrokerOrderID
                OrdReq.BrokerOrderTime = stRecd.BrokerOrderTime
                OrdReq.StratID = stRecd.StratID
                OrdReq.Status = "Received by Broker"
                drows(0).Item("userdata") = OrdReq
                drows(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
#End Region
#Region " UpdateChkdByRMS "
    ''' <summary>
    ''' Risk-check result. Rows at 'Sent to Broker' or 'Received by Broker' take the broker IDs
    ''' first, so a check that arrives before the broker acknowledgement still fills them in. Status
    ''' 0 advances the row to 'Sent to ExchConn'. Status 1 leaves Status as it is while still saving
    ''' the IDs and returning a message. Any other status marks the order 'Rejected by Broker' and
    ''' rolls back a modify or cancel.
    ''' </summary>
    Public Function UpdateChkdByRMS(ByVal stRecd As GalneVex.Custom.SpdOrderConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByRef dr1 As DataRow) As String

        Dim drows() As DataRow
        Dim sFilter As String
        Dim OrdReq As GalneVex.Custom.SPDOrderRequest

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            sFilter = "LocalOrderID='" & stRecd.LocalOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to Broker' OR Status='Received by Broker')"
            drows = dt.Select(sFilter)
            If drows.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drows(0)
                dr1 = drows(0)
                drows(0).BeginEdit()
                OrdReq = drows(0)("userdata")
                drows(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                drows(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                drows(0).Item("StratID") = stRecd.StratID
                OrdReq.BrokerOrderID = stRecd.BrokerOrderID
                OrdReq.BrokerOrderTime = stRecd.BrokerOrderTime
                OrdReq.StratID = stRecd.StratID
                If stRecd.Status = 0 Then
                    drows(0).Item("Status") = "Sent to ExchConn"
                    OrdReq.Status = "Sent to ExchConn"
                ElseIf stRecd.Status = 1 Then
                Else
                    drows(0).Item("Status") = "Rejected by Broker"
                    drows(0).Item("Reason") = stRecd.Msg
                    OrdReq.Status = "Rejected by Broker"
                    OrdReq.Msg = stRecd.Msg
                    'Revert back to earlier values for modify and cancel rejected orders
                    If stRecd.ReqType <> GalneVex.Custom.eRequestType.Place Then GetBackEarlierOrderValues(drows(0), OrdReq)
                End If
                drows(0).Item("userdata") = OrdReq
                drows(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce)
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
#End Region
#Region " UpdateSentToExch "
    ''' <summary>
    ''' Exchange-connection dispatch notice. The usual path matches BrokerOrderID and ClientCode in
    ''' 'Sent to ExchConn' or 'Sent to Broker' and sets 'Sent to Exchange' with the terminal and
    ''' NNFField values. Otherwise it falls back to LocalOrderID alone. If even that fails, it asks
    ''' for the order packet by BrokerOrderID through mdlRequests.RequestOrdPkt and returns an empty
    ''' string.
    ''' </summary>
    Public Function UpdateSentToExch(ByVal stRecd As GalneVex.Custom.SpdOrderConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByRef dr1 As DataRow) As String

        Dim drows() As DataRow
        Dim sFilter As String
        Dim OrdReq As GalneVex.Custom.SPDOrderRequest

        Try
            'Update By Broker Order ID
            EnterProcess(m_bInProcess, m_oProcessLock)
            sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to ExchConn' OR Status='Sent to Broker')"
            drows = dt.Select(sFilter)
            If drows.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drows(0)
                dr1 = drows(0)
                OrdReq = drows(0)("userdata")
                drows(0).BeginEdit()
                drows(0).Item("Status") = "Sent to Exchange"
                OrdReq.Status = "Sent to Exchange"
                drows(0).Item("TerminalID") = stRecd.TerminalID
                drows(0).Item("NNFField") = stRecd.NNFField
                OrdReq.NNFField = stRecd.NNFField
                drows(0).Item("userdata") = OrdReq
                drows(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce)
            End If


            'Update Modification Confirmation received before Request Confirmation
            sFilter = "LocalOrderID=" & stRecd.LocalOrderID
            ' This fallback lookup ignores ClientCode and Status and takes the first row with the
            ' local order ID.
            drows = dt.Select(sFilter)
            If drows.GetUpperBound(0) >= 0 Then
                Dim OrdStatus As String = drows(0).Item("Status").ToString
                ' When the row has already reached an exchange-side status, the late notice must
                ' not pull it back to 'Sent to Exchange'. The row is left alone and only a message
                ' with time in force None is returned, without setting dr1 or LastUpdatedRow.
                If OrdStatus = "Placed" OrElse OrdStatus = "Frozen" OrElse OrdStatus = "Rejected By Exchange" OrElse OrdStatus = "Modified" OrElse OrdStatus = "Partly Executed" OrElse OrdStatus = "Fully Executed" OrElse OrdStatus = "Cancelled" OrElse OrdStatus = "StopLoss Triggered" Then
                    m_bInProcess = False
                    Return CreateMsgStr(stRecd, MsgCd, GalneVex.Custom.eTimeInForce.None)
                Else
                    m_LastUpdatedRow = drows(0)
                    dr1 = drows(0)
                    OrdReq = drows(0)("userdata")
                    drows(0).BeginEdit()
                    drows(0).Item("BrokerOrderID") = stRecd.BrokerOrderID
                    drows(0).Item("BrokerOrderTime") = stRecd.BrokerOrderTime
                    drows(0).Item("StratID") = stRecd.StratID
                    drows(0).Item("Status") = "Sent to Exchange"
                    drows(0).Item("TerminalID") = stRecd.TerminalID
                    OrdReq.BrokerOrderID = stRecd.BrokerOrderID
                    OrdReq.BrokerOrderTime = stRecd.BrokerOrderTime
                    OrdReq.StratID = stRecd.StratID
                    OrdReq.Status = "Sent to Exchange"
                    drows(0).Item("userdata") = OrdReq
                    drows(0).EndEdit()
                    dt.AcceptChanges()
                    m_bInProcess = False
                    Return CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce)
                End If
            End If
            m_bInProcess = False
            ' Runs only when neither lookup found a row. The flag is cleared before the request,
            ' and the caller still gets an empty string.
            Call mdlRequests.RequestOrdPkt(stRecd.BrokerOrderID)
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
#End Region
#Region " UpdateConfByExch "

    ''' <summary>
    ''' Exchange confirmation for a spread order, matched by BrokerOrderID and ClientCode among live
    ''' statuses; cancel and modify confirmations may also match executed rows. It applies the
    ''' confirmed quantity, price, time in force and validity date, then sets Status from MsgCd:
    ''' SP2105 by request type, SP2106 as an exchange rejection with rollback for modify or cancel,
    ''' SP2107 as frozen. It then records the exchange ID and time and returns the message.
    ''' </summary>
    Public Function UpdateConfByExch(ByVal stRecd As GalneVex.Custom.SPDExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim OrdReq As GalneVex.Custom.SPDOrderRequest
            Dim sMsgStr As String = ""
            ' The opening parenthesis is closed by the ")" appended after the optional
            ' executed-status terms, so any added status clause has to be appended before that
            ' line.
            Dim sFilter As String = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "' AND ClientCode='" & stRecd.ClientCode & "' AND (Status='Sent to ExchConn' OR Status='Sent to Exchange' OR Status='Frozen' OR Status='Sent to Broker' OR Status='Placed' OR Status = 'Modified' OR Status='StopLoss Triggered'"
            If stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                sFilter += " OR Status='Fully Executed' OR Status='Partly Executed'"
            ElseIf stRecd.ReqType = GalneVex.Custom.eRequestType.Modify Then
                sFilter += " OR Status='Fully Executed' OR Status='Partly Executed'"
            End If
            sFilter += ")"

            Dim drows() As DataRow
            drows = dt.Select(sFilter)
            Dim dtTemp As DataTable = dt.Copy

            ' For the three segments tested here, a miss on BrokerOrderID falls back to matching
            ' the stored exchange order ID against the confirmation's IMOrderID.
            If (drows.Length = 0) AndAlso (stRecd.Segment = GalneVex.Custom.ExchSegment.NCDEXComm OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.BCX OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.FCX) Then
                'Some conversionbackoffice modify/cancel Reqs recd can be partially done. so conf recd will contain IMOrderId and not BrokerOrderId
                sFilter = "ExchOrderID='" & stRecd.IMOrderID & "'"
                drows = dt.Select(sFilter)
            End If

            If drows.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drows(0)
                dr1 = drows(0)
                OrdReq = drows(0)("userdata")
                ' IOC is read from the stored request before any change, so the SP2106 reply
                ' message below uses the order's own IOC flag.
                Dim IOC As Boolean = OrdReq.IOC
                drows(0).BeginEdit()
                Dim PreMdfQty As Integer = drows(0).Item("OrderQty")

                ' A confirmed quantity of 0 is read as unchanged, so the difference applied to
                ' PendQty below is zero.
                If stRecd.Qty = 0 Then stRecd.Qty = PreMdfQty

                drows(0).Item("OrderQty") = stRecd.Qty
                ' PendQty moves by the change in order size. For example, OrderQty 100 with
                ' PendQty 40 confirmed at 120 gives PendQty 60, and confirmed at 90 gives 30.
                ' TradedQty is not touched.
                drows(0).Item("PendQty") = CInt(drows(0).Item("PendQty")) + (stRecd.Qty - PreMdfQty)
                drows(0).Item("TimeInForce") = stRecd.TimeInForce
                drows(0).Item("ValidityDate") = stRecd.ValidityDate

                OrdReq.LimitPrice = stRecd.Price
                OrdReq.Qty = stRecd.Qty
                OrdReq.PendQty = CInt(drows(0).Item("PendQty"))
                OrdReq.TimeInForce = stRecd.TimeInForce
                OrdReq.ValidityDate = stRecd.ValidityDate
                drows(0).Item("Rate") = stRecd.Price

                ' Only the three codes below change Status. For any other MsgCd the row keeps its
                ' current status, while quantities, price and IDs are still updated.
                Select Case MsgCd
                    Case GalneVex.Custom.MessageCodes.SP2105
                        'New Request Accepted
                        'The two conditions are not shared by Add and Confirmation
                        'But conf will never say cancel add if add was rejected on request so do not need to modify the values for values
                        If stRecd.ReqType = GalneVex.Custom.eRequestType.Place Then
                            drows(0).Item("Status") = "Placed"
                        ElseIf stRecd.ReqType = GalneVex.Custom.eRequestType.Modify Then
                            drows(0).Item("Status") = "Modified"
                        ElseIf stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                            drows(0).Item("Status") = "Cancelled"
                            ' A confirmed cancel leaves nothing open, so both the row and the
                            ' stored request drop PendQty to 0.
                            drows(0).Item("PendQty") = 0
                            OrdReq.PendQty = 0
                        End If

                    Case GalneVex.Custom.MessageCodes.SP2106
                        'REJECT
                        drows(0).Item("Status") = "Rejected By Exchange"
                        drows(0).Item("PendQty") = 0
                        OrdReq.PendQty = 0
                        If stRecd.ReqType = GalneVex.Custom.eRequestType.Modify OrElse stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                            ' The reply message is built before the rollback, so it carries the
                            ' time in force the request had when it was rejected. The rollback
                            ' then replaces the Status and PendQty set just above with the
                            ' snapshot values. For the two segments tested in the call, it keeps
                            ' the current BrokerOrderId instead of restoring the old one.
                            sMsgStr = CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce, IOC)
                            'Revert back to earlier values for modify and cancel rejected orders
                            GetBackEarlierOrderValues(drows(0), OrdReq, Not (OrdReq.Segment = GalneVex.Custom.ExchSegment.NCDEXComm OrElse OrdReq.Segment = GalneVex.Custom.ExchSegment.BCX))
                        End If


                    Case GalneVex.Custom.MessageCodes.SP2107
                        'FREEZE
                        drows(0).Item("Status") = "Frozen"

                End Select
                ' Copies whatever Status the row now has into the request, including a status
                ' restored by a rollback.
                OrdReq.Status = drows(0).Item("Status").ToString


                ' For a rejected modify or cancel, stRecd carries the request's OldBrokerOrderID
                ' into CreateMsgStr, and the exchange ID, reply code and Reason stay as they were.
                ' In every other case the exchange's order ID (IMOrderID for the three segments
                ' tested below), reply code and message are recorded.
                If MsgCd = GalneVex.Custom.MessageCodes.SP2106 AndAlso (stRecd.ReqType = GalneVex.Custom.eRequestType.Modify OrElse stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel) Then
                    stRecd.BrokerOrderID = OrdReq.OldBrokerOrderID
                Else
                    If stRecd.Segment = GalneVex.Custom.ExchSegment.NCDEXComm OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.BCX OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.FCX Then
                        drows(0).Item("ExchOrderId") = stRecd.IMOrderID
                        OrdReq.IMOrderID = stRecd.IMOrderID
                    Else
                        drows(0).Item("ExchOrderId") = stRecd.ExchOrderID
                        OrdReq.ExchOrderID = stRecd.ExchOrderID
                    End If
                    drows(0).Item("ExchReplyCode") = stRecd.ExchReplyCode
                    drows(0).Item("Reason") = stRecd.Msg
                    OrdReq.Msg = stRecd.Msg
                End If

                drows(0).Item("LastExchTime") = stRecd.ExchOrderTime

                If MsgCd = GalneVex.Custom.MessageCodes.SP1106 Then
                    'Exchange Reply
                    If Conv2Dbl(drows(0).Item("Rate")) = 0 OrElse Conv2Str(drows(0).Item("ATmkt")) = "Y" Then
                        drows(0).Item("AtMkt") = "N"
                        OrdReq.AtMarket = False
                    ElseIf Conv2Dbl(drows(0).Item("Rate")) <> 0 OrElse Conv2Str(drows(0).Item("ATmkt")) <> "Y" Then
                        drows(0).Item("AtMkt") = "Y"
                        OrdReq.AtMarket = True
                    End If
                ElseIf stRecd.Price <> 0 AndAlso OrdReq.AtMarket Then
                    drows(0).Item("AtMkt") = "N"
                    OrdReq.AtMarket = False
                End If

                OrdReq.ExchOrderTime = stRecd.ExchOrderTime
                OrdReq.LastModifiedTime = stRecd.ExchOrderTime

                ' This step fills BrokerOrderID from the confirmation only when the row still has
                ' none, that is 0.
                If Conv2ULng(drows(0).Item("BrokerOrderID")) = 0 Then
                    drows(0).Item("BrokerOrderId") = stRecd.BrokerOrderID
                    OrdReq.BrokerOrderID = stRecd.BrokerOrderID
                End If

                'Please Confirm that request type is not Add - for add request we do not maintain old values
                drows(0).Item("userdata") = OrdReq
                drows(0).EndEdit()
                dt.AcceptChanges()

                ' IOC is recomputed so that the final message is flagged IOC only for a cancel of
                ' an IOC order.
                IOC = OrdReq.IOC AndAlso stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel
                m_bInProcess = False
                Return CreateMsgStr(stRecd, MsgCd, OrdReq.TimeInForce, IOC)
            End If
            m_bInProcess = False

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function


    Public Function UpdateConfByExch(ByVal stRecd As GalneVex.Custom.OrdPktReq, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByRef dr1 As DataRow) As String
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty


    End Function

#End Region
#Region " UpdateTradeConf "
    ''' <summary>
    ''' Applies a trade to the row found by exchange order ID (IMOrderID when the trade's
    ''' ExchOrderID is 0), falling back to a non-zero BrokerOrderID. Only a fill on the leg-1 token
    ''' changes TradedQty and PendQty. For example, PendQty 50 with a 20-lot leg-1 fill becomes 30
    ''' and 'Partly Executed', and a further 30 gives 0 and 'Fully Executed'. A leg-2 fill updates
    ''' IDs and times and re-derives Status from the unchanged PendQty.
    ''' </summary>
    Public Function UpdateTradeConf(ByVal stRecd As GalneVex.Custom.TradeConf, ByVal MsgCd As GalneVex.Custom.MessageCodes) As String

        Dim drows() As DataRow
        Dim sFilter As String
        Dim OrdReq As GalneVex.Custom.SPDOrderRequest

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            If stRecd.ExchOrderID = 0 Then
                sFilter = "ExchOrderID='" & stRecd.IMOrderID & "'"
            Else
                sFilter = "ExchOrderID='" & stRecd.ExchOrderID.ToString & "'"
            End If
            drows = dt.Select(sFilter)
            If drows.Length = 0 AndAlso stRecd.BrokerOrderID <> 0 Then
                sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID & "'"
                drows = dt.Select(sFilter)
            End If

            If drows.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drows(0)
                OrdReq = drows(0)("userdata")

                drows(0).BeginEdit()

                If stRecd.ExchOrderID = 0 Then
                    drows(0).Item("ExchOrderID") = stRecd.IMOrderID
                    OrdReq.IMOrderID = stRecd.IMOrderID
                Else
                    drows(0).Item("ExchOrderID") = stRecd.ExchOrderID
                    OrdReq.ExchOrderID = stRecd.ExchOrderID
                End If
                drows(0).Item("LastExchTime") = stRecd.ExchTradeTime
                If stRecd.Token = Conv2UInt(drows(0).Item("Leg1ScripCode")) Then
                    drows(0).Item("TradedQty") = Conv2Int(drows(0).Item("TradedQty")) + stRecd.TrdQty
                    drows(0).Item("PendQty") = Conv2Int(drows(0).Item("PendQty")) - stRecd.TrdQty
                End If

                ' Outside SP1110, a row already 'Cancelled' keeps that status even when a late
                ' trade arrives. SP1110 marks the row 'StopLoss Triggered' regardless of its
                ' status and clears WithSL.
                If MsgCd <> GalneVex.Custom.MessageCodes.SP1110 Then
                    If drows(0).Item("Status").ToString <> "Cancelled" Then
                        If Conv2Int(drows(0).Item("PendQty")) = 0 Then
                            drows(0).Item("Status") = "Fully Executed"
                        Else
                            drows(0).Item("Status") = "Partly Executed"
                        End If
                    End If
                ElseIf MsgCd = GalneVex.Custom.MessageCodes.SP1110 Then
                    drows(0).Item("Status") = "StopLoss Triggered"
                End If
                'Do not reset the SL value to "N" for Partial Qty, STOPLOSS TRIGGER
                If MsgCd = GalneVex.Custom.MessageCodes.SP1110 Then
                    drows(0).Item("withSL") = "N"

                End If


                OrdReq.LastTradedTime = stRecd.ExchTradeTime
                OrdReq.LastModifiedTime = stRecd.ExchTradeTime
                OrdReq.TrdQty = Conv2Int(drows(0).Item("TradedQty"))
                OrdReq.PendQty = Conv2Int(drows(0).Item("PendQty"))
                OrdReq.Status = drows(0).Item("Status").ToString
                drows(0).Item("userdata") = OrdReq
                drows(0).EndEdit()
                dt.AcceptChanges()
                m_bInProcess = False
                ' The message is given the updated row, so it sees the new TradedQty, PendQty and
                ' Status.
                Return CreateMsgStr(stRecd, MsgCd, drows(0))
            End If
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Snapshots the row with the given BrokerOrderID into the Old columns before a modify or
    ''' cancel is sent, so GetBackEarlierOrderValues can restore it if the request is rejected.
    ''' OldOrder receives a reference to the same row. Nothing is saved when the ID matches no row,
    ''' and LastUpdatedRow is not changed.
    ''' </summary>
    Public Sub UpdateBeforeModifyCancel(ByVal lBOI As ULong)
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            Dim drows() As DataRow
            Dim sFilter As String
            Dim dr As DataRow
            sFilter = "BrokerOrderID=" & lBOI
            drows = dt.Select(sFilter)
            If drows.Length > 0 Then
                dr = drows(0)
                dr.Item("OldOrderStatus") = dr.Item("Status")
                dr.Item("OldOrderQty") = dr.Item("OrderQty")
                dr.Item("OldDiscQty") = dr.Item("DiscQty")
                dr.Item("OldRate") = dr.Item("Rate")
                dr.Item("OldPendQty") = dr.Item("PendQty")
                dr.Item("OldWithSL") = dr.Item("WithSL")
                dr.Item("OldTriggerRate") = dr.Item("TriggerRate")
                dr.Item("OldBrokerOrderId") = dr.Item("BrokerOrderId")
                dr.Item("OldTIF") = dr.Item("TimeInForce")
                dr.Item("OldVD") = dr.Item("ValidityDate")
                dr.Item("OldAtMKT") = dr.Item("AtMKT")
                dr.Item("OldOrder") = drows(0)
                dr = Nothing
            End If
            m_bInProcess = False
        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
    End Sub

#Region " Update ProdType "

    ''' <summary>
    ''' Changes the product type of the row matched by BrokerOrderID. The clsMsgs message is built
    ''' before ProdType is overwritten, so the row it receives still holds the previous product
    ''' type, while stRecd holds the new one.
    ''' </summary>
    Public Function UpdateProdType(ByVal stRecd As GalneVex.Custom.ChgProdTypeConf, ByRef dr1 As DataRow) As String

        Dim drows() As DataRow
        Dim sFilter As String
        Dim OrdReq As GalneVex.Custom.OrderRequest

        Try
            EnterProcess(m_bInProcess, m_oProcessLock)
            sFilter = "BrokerOrderID='" & stRecd.BrokerOrderID.ToString & "'"
            drows = dt.Select(sFilter)
            If drows.GetUpperBound(0) >= 0 Then
                m_LastUpdatedRow = drows(0)
                OrdReq = drows(0)("userdata")
                drows(0).BeginEdit()
                Dim iMsg As New clsMsgs
                Dim sMsg As String = iMsg.MsgStr4ProdType(drows(0), stRecd)
                drows(0).Item("ProdType") = stRecd.ProdType
                OrdReq.ProdType = stRecd.ProdType
                drows(0).Item("userdata") = OrdReq
                dr1 = drows(0)
                dt.AcceptChanges()
                m_bInProcess = False
                Return sMsg
            End If

        Catch ex As Exception
            m_bInProcess = False
            ErrorLog(ex)
        End Try
        m_bInProcess = False
        Return String.Empty
    End Function

#End Region

    ''' <summary>
    ''' Fills any blank or null leg name from the scrip master using that leg's token, such as rows
    ''' Add(sClCd, ...) left without a name. Non-blank names are left as they are.
    ''' </summary>
    Public Sub UpdateScripName()
        Try
            EnterProcess(m_bInProcess, m_oProcessLock)

            For Each dRow As DataRow In dt.Rows
                If dRow.Item("Leg1Name").ToString.Trim = "" Then
                    dRow.Item("Leg1Name") = g_objScripMaster.GetSymbol(Conv2UInt(dRow.Item("Leg1ScripCode")), "L")
                End If
                If dRow.Item("Leg2Name").ToString.Trim = "" Then
                    dRow.Item("Leg2Name") = g_objScripMaster.GetSymbol(Conv2UInt(dRow.Item("Leg2ScripCode")), "L")
                End If
            Next

            dt.AcceptChanges()
            m_bInProcess = False
        Catch ex As Exception
            ErrorLog(ex)
            m_bInProcess = False
        End Try

    End Sub
#End Region

#Region " Search Methods "

#Region " Return Rows "
    ''' <summary>
    ''' Select with no filter returns every row in a new array. On failure an empty array is
    ''' returned instead of Nothing.
    ''' </summary>
    Public Function GetAllOrders() As DataRow()
        Try
            Return dt.Select()
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function


    ''' <summary>
    ''' Looks up an order by exchange order ID and returns its BrokerOrderID, at-market and
    ''' stop-loss flags and Status through the ByRef arguments. When nothing matches or an error
    ''' occurs, those arguments keep the values the caller passed in.
    ''' </summary>
    Public Sub GetOrderDet(ByVal sExchOrdID As String, ByRef lBOI As Long, ByRef bAtMkt As Boolean, ByRef bWithSL As Boolean, Optional ByRef sCurrStatus As String = "")
        Try
            Dim drows() As DataRow
            Dim sFilter As String

            sFilter = "ExchOrderID='" & sExchOrdID & "'"
            drows = dt.Select(sFilter)
            If Not drows Is Nothing AndAlso drows.Length > 0 Then
                lBOI = Conv2Lng(drows(0).Item("BrokerOrderID"))
                bAtMkt = (drows(0).Item("AtMkt").ToString = "Y")
                bWithSL = (drows(0).Item("WithSL").ToString = "Y")
                sCurrStatus = drows(0).Item("Status").ToString
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rows this book treats as live at, or on the way to, the exchange. Unlike
    ''' GetAllOrdersPendingConf, this list includes 'Placed', 'Modified', 'Partly Executed' and
    ''' 'StopLoss Triggered'; the two lists share 'Sent to Exchange'.
    ''' </summary>
    Public Function GetAllPendingOrders() As DataRow()
        Try
            Dim sFilter As String


            sFilter = "Status='Placed' OR Status='Partly Executed' OR Status='Modified' OR Status='Placed' OR Status='StopLoss Triggered' OR Status='Sent to Exchange'"

            Return dt.Select(sFilter)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

    ''' <summary>
    ''' The four statuses an order passes through before the exchange confirms it. OrdersPendingConf
    ''' counts these rows.
    ''' </summary>
    Public Function GetAllOrdersPendingConf() As DataRow()
        Try
            Dim sFilter As String

            sFilter = "Status='Sent to Broker' OR Status='Received by Broker' OR Status='Sent to ExchConn' OR Status='Sent to Exchange'"
            Return dt.Select(sFilter)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

    Public Function GetTokenNo(ByVal lBOI As Long) As UInteger
        Try
            Dim drows() As DataRow
            Dim sFilter As String

            sFilter = "BrokerOrderID='" & lBOI & "'"
            drows = dt.Select(sFilter)
            If Not drows Is Nothing AndAlso drows.Length > 0 Then
                Return CUInt(drows(0).Item("ScripCode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the LocalOrderID for a BrokerOrderID. With no match, or on error, the function ends
    ''' without a Return and yields 0.
    ''' </summary>
    Public Function GetLocalOrderID(ByVal lBOI As Long) As Integer
        Try
            Dim drows() As DataRow
            Dim sFilter As String

            sFilter = "BrokerOrderID='" & lBOI & "'"
            drows = dt.Select(sFilter)
            If Not drows Is Nothing AndAlso drows.Length > 0 Then
                Return CInt(drows(0).Item("LocalOrderID"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Live orders, excluding 'Sent to Exchange', whose Rate equals the given Single exactly.
    ''' </summary>
    Public Function GetPendingOrdersByPrice(ByVal sngRate As Single) As DataRow()

        Try
            Dim sFilter As String

            sFilter = "(Status='Placed' OR Status='Partly Executed' OR Status='Modified' OR Status='Placed' OR Status='StopLoss Triggered') and Rate=" & sngRate

            Return dt.Select(sFilter)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try

    End Function


#End Region

#Region " Return Orders and variables "


    ''' <summary>
    ''' Returns what the matched row's UserData column holds for the given BrokerOrderID, or Nothing
    ''' when no row matches or the lookup fails.
    ''' </summary>
    Public Function GetOrdReq(ByVal lBOI As ULong) As GalneVex.Custom.OrderRequest
        Try
            Dim drows() As DataRow
            Dim sFilter As String

            sFilter = "BrokerOrderID=" & lBOI

            drows = dt.Select(sFilter)
            If drows.Length > 0 Then
                Return drows(0).Item("userdata")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    Public Function GetOrdReq(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal sngOrdPrice As Single) As GalneVex.Custom.OrderRequest
        Try
            Dim sBS As String
            sBS = GalneVex.Custom.GetOrderType(OrdTyp).Substring(0, 1)
            Dim drows() As DataRow
            Dim sFilter As String

            sFilter = "BS='" & sBS & "' AND Rate=" & sngOrdPrice & " AND (Status='Placed' or Status='Modified' or Status='Partly Executed') "

            drows = dt.Select(sFilter)
            If drows.Length > 0 AndAlso Not drows(0) Is Nothing Then
                Return drows(0).Item("userdata")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the Rate of the row whose exchange order ID equals sIMOrdID, or 0 when no row
    ''' matches.
    ''' </summary>
    Public Function GetOrderPrice(ByVal sIMOrdID As String) As Single
        Try
            Dim drows() As DataRow
            Dim sFilter As String

            sFilter = "ExchOrderId='" & sIMOrdID & "'"

            drows = dt.Select(sFilter)
            If drows.Length > 0 Then
                Return drows(0).Item("Rate")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the Status text for an exchange order ID, or an empty string when no row matches or
    ''' the lookup fails.
    ''' </summary>
    Public Function GetOrderStatus(ByVal sIMOrdID As String) As String
        Try
            Dim drows() As DataRow
            Dim sFilter As String

            sFilter = "ExchOrderId='" & sIMOrdID & "'"

            drows = dt.Select(sFilter)

            If drows.Length > 0 Then Return drows(0).Item("Status").ToString
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Takes the latest BrokerOrderTime and the latest LastExchTime across all rows, converts each
    ''' with SecondsFrom1980 and returns the smaller. For example, results of 5000 and 4800 give
    ''' 4800, the earlier of the two latest times. On error the function yields 0.
    ''' </summary>
    Public Function GetMaxBOEOTime() As Integer
        Dim BOTIme As Integer
        Dim EOTime As Integer
        Dim LastTime As Integer
        Try
            Dim dtmBOTime As DateTime = Conv2Date(dt.Compute("Max(BrokerOrderTime)", String.Empty))
            BOTIme = SecondsFrom1980(dtmBOTime)
            Dim dtmBOTime2 As DateTime = Conv2Date(dt.Compute("Max(LastExchTime)", String.Empty))
            EOTime = SecondsFrom1980(dtmBOTime2)

            LastTime = Math.Min(BOTIme, EOTime)


            Return LastTime
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' True when any row's exchange order ID equals sEOI. On error the function yields False.
    ''' </summary>
    Public Function ContainsEOI(ByVal sEOI As String) As Boolean
        Try
            Dim sFilter As String = "ExchOrderID='" & sEOI & "'"
            Dim drows() As DataRow
            drows = dt.Select(sFilter)
            Return (Not drows Is Nothing AndAlso drows.Length > 0)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rolls a row back to the snapshot saved by UpdateBeforeModifyCancel and copies the restored
    ''' values into OrdReq; callers then store OrdReq back into UserData. BrokerOrderId is restored
    ''' only when bChgBOI is True. If no snapshot was taken, the row receives whatever the Old
    ''' columns hold, for example the OldOrderQty of 0 written by the Place branch of Add.
    ''' </summary>
    Public Sub GetBackEarlierOrderValues(ByRef dr As DataRow, ByRef OrdReq As GalneVex.Custom.SPDOrderRequest, Optional ByVal bChgBOI As Boolean = True)
        Try

            With dr
                .Item("Status") = .Item("OldOrderStatus")
                .Item("OrderQty") = .Item("OldOrderQty")
                .Item("DiscQty") = .Item("OldDiscQty")
                .Item("Rate") = .Item("OldRate")
                .Item("PendQty") = .Item("OldPendQty")
                .Item("WithSL") = .Item("OldWithSL")
                .Item("TriggerRate") = .Item("OldTriggerRate")
                .Item("TimeInForce") = .Item("OldTIF")
                .Item("ValidityDate") = .Item("OldVD")
                .Item("atMkt") = .Item("OldAtMkt")
                If bChgBOI Then
                    .Item("BrokerOrderId") = .Item("OldBrokerOrderId")
                End If
                OrdReq.Status = .Item("Status").ToString
                OrdReq.Qty = Conv2Int(.Item("OrderQty"))
                OrdReq.DiscQty = Conv2Int(.Item("DiscQty"))
                OrdReq.LimitPrice = Conv2Sng(.Item("Rate"))
                OrdReq.PendQty = Conv2Int(.Item("PendQty"))
                OrdReq.StopLoss = (.Item("WithSL").ToString = "Y")
                OrdReq.TriggerPrice = Conv2Sng(.Item("TriggerRate"))
                ' Read after the optional restore, so OrdReq's BrokerOrderID matches the row
                ' whether or not bChgBOI was set.
                OrdReq.BrokerOrderID = Conv2ULng(.Item("BrokerOrderID"))
                ' TimeInForce, ValidityDate and AtMarket are read straight from the Old columns,
                ' which hold the same values just copied into the row.
                OrdReq.TimeInForce = Conv2Int(.Item("OldTIF"))
                OrdReq.ValidityDate = Conv2Date(.Item("OldVD"))
                OrdReq.AtMarket = (.Item("OldAtMkt").ToString = "Y")
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
