Imports ClassLibrary
Imports ClientServer

''' <summary>
''' Order-book store derived from clsRepNew. The constructor drops any existing Orders table, so
''' rows left from an earlier instance are discarded.
''' </summary>
Public Class clsOrdBkNew
    Inherits clsRepNew

    ''' <summary>
    ''' User id kept for UpdateScripName, which uses it to build the folder path of the Books.DB
    ''' file it writes name corrections to.
    ''' </summary>
    Private m_sUserID As String

    Public Sub New(ByVal sUserID As String)

        ' The base constructor runs first with the same user id, before the Orders table is
        ' touched.
        MyBase.New(sUserID)
        m_sUserID = sUserID

        ' The table is dropped instead of cleared because CreateOrdersTable only creates it when
        ' it is absent. Without the drop, an existing table with an older column set would be
        ' kept, and inserts naming newer columns would fail.
        If SQLite.TableExists("Orders") Then
            Dim sStr As String = "DROP TABLE Orders"
            SQLite.ExecuteScalar(sStr)
        End If
        Me.CreateOrdersTable()

    End Sub

    ''' <summary>
    ''' Number of orders still waiting for a confirmation, that is, rows in one of the four statuses
    ''' GetAllOrdersPendingConf selects. Each read runs that query again. Errors give 0 because that
    ''' method returns an empty array.
    ''' </summary>
    Public ReadOnly Property OrdersPendingConf() As Integer
        Get
            Return GetAllOrdersPendingConf.Length
        End Get
    End Property

    ''' <summary>
    ''' Records an outgoing request and returns its row re-read from the table. A Place inserts a
    ''' new row. A Modify or Cancel rewrites the existing row found by the packet's previous broker
    ''' order id. The method returns Nothing when the re-read finds no row or when an exception is
    ''' logged.
    ''' </summary>
    Public Function Add(ByVal stOrderPacket As OrderPacket, ByVal OrdReq As GalneVex.Custom.OrderRequest) As DataRow

        Dim sSQL As String
        Dim dt As DataTable
        Dim dtNow As DateTime

        Try

            dtNow = GetDate()

            If OrdReq.ReqType = GalneVex.Custom.eRequestType.Place Then
                ' This is a new order!
                Dim data As Dictionary(Of String, Object) = OnPlace(stOrderPacket, OrdReq)
                SQLite.Insert("Orders", data)
            Else
                ' Modified or Cancelled!
                Dim strCondn As String = "BrokerOrderID ='" & stOrderPacket.OldBrokerOrderID & "'"
                ' The match uses OldBrokerOrderID because the dictionary built by OnModifyCancel
                ' sets BrokerOrderId to the request's new id. After this update the row is only
                ' reachable by the new id, which is what the re-read below searches for.
                Dim data As Dictionary(Of String, Object) = OnModifyCancel(stOrderPacket, OrdReq)
                SQLite.Update("Orders", data, strCondn)
            End If

            ' The re-read uses the request's BrokerOrderID for both branches. The new row from
            ' OnPlace and the updated row from OnModifyCancel both store that id.
            sSQL = "SELECT * FROM Orders WHERE BrokerOrderID='" & OrdReq.BrokerOrderID & "'"
            dt = SQLite.GetDataTable(sSQL)
            If dt Is Nothing = False AndAlso dt.Rows.Count > 0 Then
                ' Select("1=1") turns every row of the result into an array. Element 0 is the
                ' first matching row.
                Return dt.Select("1=1")(0)
            End If

        Catch Ex As Exception
            ' Any failure in building, inserting, updating or reading is only logged, and the
            ' caller receives Nothing.
            ErrorLog(Ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Builds the full column map for a brand-new order. Execution state starts empty: TradedQty 0,
    ''' AvgTrdRate 0, PendQty equal to the ordered quantity and Status "Sent to Broker". For
    ''' example, a request for 100 gives OrderQty 100, PendQty 100 and TradedQty 0. If an exception
    ''' stops the build part way, the keys added so far are still returned and inserted.
    ''' </summary>
    Private Function OnPlace(ByVal stOrdPkt As OrderPacket, ByVal OrdReq As GalneVex.Custom.OrderRequest) As Dictionary(Of String, Object)
        Dim data As New Dictionary(Of String, Object)

        Try
            data.Add("ClientCode", OrdReq.ClientCode)
            ' ClientName is written only for client codes known to g_htClients. For other codes
            ' the column stays null.
            If g_htClients.ContainsKey(OrdReq.ClientCode) = True Then
                data.Add("ClientName", g_htClients(OrdReq.ClientCode))
            End If
            data.Add("Exch", GalneVex.Custom.GetExch(OrdReq.Segment))
            data.Add("ExchType", GalneVex.Custom.GetExchType(OrdReq.Segment))
            data.Add("ScripCode", OrdReq.Token)
            ' For the NSEFO, BSEFO and NSECurr segments the display name is the request's SecID,
            ' trimmed and upper-cased. Every other segment looks up the symbol for the token in
            ' the scrip master with the "L" argument.
            If OrdReq.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse OrdReq.Segment = GalneVex.Custom.ExchSegment.BSEFO OrElse OrdReq.Segment = GalneVex.Custom.ExchSegment.NSECurr Then
                data.Add("Name", SQLite.Escape(Trim(OrdReq.SecID.ToUpper)))
            Else
                data.Add("Name", SQLite.Escape(g_objScripMaster.GetSymbol(OrdReq.Token, "L")))
            End If

            ' BS holds a single letter, the first character of the text GetOrderType returns for
            ' the request's order type. dr2OrdReq and UpdateSentToExch later compare this column
            ' with "B" and "S".
            data.Add("BS", GalneVex.Custom.GetOrderType(OrdReq.OrderType).Substring(0, 1))
            data.Add("OrderQty", OrdReq.Qty)
            data.Add("Rate", OrdReq.LimitPrice)

            ' Boolean flags are stored as the text "Y" or "N". Every reader tests for equality
            ' with "Y", so any other value reads as false.
            If OrdReq.AtMarket Then
                data.Add("AtMkt", "Y")
            Else
                data.Add("AtMkt", "N")
            End If

            If OrdReq.StopLoss Then
                data.Add("WithSL", "Y")
            Else
                data.Add("WithSL", "N")
            End If

            If OrdReq.IOC = True Then
                data.Add("IOC", "Y")
            Else
                data.Add("IOC", "N")
            End If

            data.Add("TriggerRate", OrdReq.TriggerPrice)
            ' SLTrgrd starts as "N". UpdateSLTriggered is the handler that sets it to "Y".
            data.Add("SLTrgrd", "N")
            data.Add("TradedQty", 0)
            data.Add("AvgTrdRate", 0)
            data.Add("Status", "Sent to Broker")
            data.Add("PendQty", OrdReq.Qty)
            data.Add("DiscQty", OrdReq.DiscQty)
            data.Add("BrokerOrderId", OrdReq.BrokerOrderID)
            data.Add("OrderReqCode", OrdReq.OrderRequesterCode)
            data.Add("LocalOrderId", OrdReq.LocalOrderID)
            data.Add("LocalOrderTime", OrdReq.LocalOrderTime)
            data.Add("LocalStratID", OrdReq.LocalStratID)
            data.Add("StratID", OrdReq.StratID)
            data.Add("RequestType", OrdReq.ReqType)
            ' The Old* snapshot and exchange reply codes start as "0" or empty. Real values arrive
            ' only through UpdateBeforeModifyCancel and UpdateConfByExch.
            data.Add("OldOrderQty", "0")
            data.Add("Reason", "")
            data.Add("ExchReplyCode", "0")
            data.Add("ExchErrorCode", "0")
            data.Add("ExchReasonCode", "0")
            data.Add("AfterHours", "N")
            data.Add("AHProcess", "N")
            data.Add("ProdType", OrdReq.ProdType)

            If OrdReq.PreOpen = True Then
                data.Add("PreOpen", "Y")
            Else
                data.Add("PreOpen", "N")
            End If

            data.Add("TimeInForce", OrdReq.TimeInForce)
            data.Add("ValidityDate", OrdReq._ValidityDate)
            data.Add("NNFField", OrdReq.NNFField)
            data.Add("ECIP", OrdReq.ECIP)
            data.Add("AppID", OrdReq.AppID)

            ' The whole request is serialized into UserData with Struct2Bytes. Every Update
            ' handler reads it back with Bytes2OrdReq and rewrites it, so the blob and the columns
            ' are expected to describe the same state.
            data.Add("UserData", Struct2Bytes(OrdReq))

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return data

    End Function

    ''' <summary>
    ''' Builds only the columns a modify or cancel can change. Client, scrip, side and exchange
    ''' fields stay as they are in the row. OrderQty is the packet's new quantity plus what had
    ''' already traded, and PendQty is the new quantity alone. For example, OrderQty 60 with
    ''' OldTradedQty 40 stores OrderQty "100" and PendQty "60". Most values are written as strings.
    ''' </summary>
    Private Function OnModifyCancel(ByVal stOrdPkt As OrderPacket, ByVal OrdReq As GalneVex.Custom.OrderRequest) As Dictionary(Of String, Object)
        Dim data As New Dictionary(Of String, Object)

        Try
            data.Add("OrderQty", Conv2Str(stOrdPkt.OrderQty + stOrdPkt.OldTradedQty))
            data.Add("PendQty", stOrdPkt.OrderQty.ToString())
            data.Add("Rate", stOrdPkt.OrderPrice.ToString())

            If stOrdPkt.AtMarket Then
                data.Add("AtMkt", "Y")
            Else
                data.Add("AtMkt", "N")
            End If

            If stOrdPkt.StopLoss Then
                data.Add("WithSL", "Y")
            Else
                data.Add("WithSL", "N")
            End If

            If stOrdPkt.IOC = True Then
                data.Add("IOC", "Y")
            Else
                data.Add("IOC", "N")
            End If

            data.Add("TriggerRate", stOrdPkt.TriggerPrice.ToString())
            data.Add("Status", "Sent to Broker")
            ' BrokerOrderId is set to the new id of the modify or cancel. The caller's update
            ' matches on the old id, so this is what re-keys the row.
            data.Add("BrokerOrderId", OrdReq.BrokerOrderID.ToString())
            data.Add("OrderReqCode", stOrdPkt.OrderPlacedBy)
            data.Add("LocalOrderId", stOrdPkt.LocalOrderID.ToString)
            ' The packet's LocalOrderTime is stored as a number of seconds from dt2secs, not as a
            ' date.
            data.Add("LocalOrderTime", dt2secs(stOrdPkt.LocalOrderTime).ToString)
            data.Add("LocalStratID", stOrdPkt.LocalStratID.ToString)
            data.Add("StratID", OrdReq.StratID.ToString)
            data.Add("RequestType", Conv2Str(OrdReq.ReqType))
            data.Add("TimeInForce", Conv2Str(OrdReq.TimeInForce))
            data.Add("ValidityDate", OrdReq._ValidityDate)
            data.Add("DiscQty", stOrdPkt.DiscQty.ToString())
            data.Add("NNFField", OrdReq.NNFField.ToString)
            data.Add("ECIP", OrdReq.ECIP)
            data.Add("AppID", Conv2Str(OrdReq.AppID))

            ' The full request is serialized again, so UserData reflects the modify or cancel
            ' request instead of the original placement.
            data.Add("userdata", Struct2Bytes(OrdReq))

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return data

    End Function

    ''' <summary>
    ''' Inserts or updates a row from a complete OrderRequest. The row is chosen by broker order id
    ''' when the table already has that id. Otherwise it is chosen by exchange order id, using
    ''' IMOrderID when it is non-empty or the numeric ExchOrderID when it is not. If no row is
    ''' updated, the same data is inserted, so calling this twice for the same order leaves a single
    ''' row.
    ''' </summary>
    Public Sub Add(ByVal sClCd As String, ByVal OrdReq As GalneVex.Custom.OrderRequest)

        Dim data As Dictionary(Of String, Object)
        Dim sSQL As String
        Dim sBOI As String
        Dim sCondn As String

        Try

            sSQL = "SELECT BrokerOrderID FROM Orders WHERE BrokerOrderID='" & OrdReq.BrokerOrderID & "'"
            sBOI = Conv2Str(SQLite.ExecuteScalar(sSQL))
            ' An empty scalar result means no row carries this broker order id, so the match falls
            ' back to the exchange order id.
            If sBOI <> String.Empty Then
                sCondn = "BrokerOrderID='" & OrdReq.BrokerOrderID & "'"
            ElseIf OrdReq.IMOrderID <> String.Empty Then
                ' IMOrderID has its quotes doubled because it is a free-form string. ExchOrderID
                ' is numeric and is inserted without escaping.
                sCondn = "ExchOrderid='" & Replace(OrdReq.IMOrderID, "'", "''") & "'"
            Else
                sCondn = "ExchOrderid='" & OrdReq.ExchOrderID & "'"
            End If

            data = OrdReq2Dict(sClCd, OrdReq)
            ' A return of 0 from Update is taken to mean no row matched, and only then is the
            ' dictionary inserted as a new row.
            If SQLite.Update("Orders", data, sCondn) = 0 Then
                SQLite.Insert("Orders", data)
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Stages one order for a batch insert. Nothing reaches the table until FinishBulkAdd runs, so
    ''' callers make one BulkAdd per order and then a single FinishBulkAdd.
    ''' </summary>
    Public Sub BulkAdd(ByVal sClCd As String, ByVal OrdReq As GalneVex.Custom.OrderRequest)
        Try
            Dim data As Dictionary(Of String, Object)
            data = OrdReq2Dict(sClCd, OrdReq)
            SQLite.PrepareBulkInsert(data)
        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

    Public Sub FinishBulkAdd()
        Try
            ' Writes the staged rows to Orders. UpdateScripName runs afterwards to fill the names
            ' that OrdReq2Dict could not resolve, which are the rows whose Name is null or empty.
            SQLite.BulkInsert("Orders")
            Me.UpdateScripName()
        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps an OrderRequest that already carries live state onto every Orders column. Unlike
    ''' OnPlace, it copies traded and pending quantities, status, exchange ids, timestamps, terminal
    ''' and reason from the request. Like OnPlace, an exception is logged and the partly filled
    ''' dictionary is still returned.
    ''' </summary>
    Private Function OrdReq2Dict(ByVal sClCd As String, ByVal OrdReq As GalneVex.Custom.OrderRequest) As Dictionary(Of String, Object)

        Dim data As New Dictionary(Of String, Object)

        Try

            data.Add("ClientCode", sClCd)
            If g_htClients.ContainsKey(sClCd) Then data.Add("ClientName", g_htClients(sClCd))

            data.Add("Exch", GalneVex.Custom.GetExch(OrdReq.Segment))
            data.Add("ExchType", GalneVex.Custom.GetExchType(OrdReq.Segment))
            data.Add("ScripCode", OrdReq.Token.ToString)

            If OrdReq.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse OrdReq.Segment = GalneVex.Custom.ExchSegment.BSEFO OrElse OrdReq.Segment = GalneVex.Custom.ExchSegment.NSECurr Then
                data.Add("Name", SQLite.Escape(Trim(OrdReq.SecID.ToUpper)))
            Else
                ' For segments other than NSEFO, BSEFO and NSECurr, a ScripName supplied in the
                ' request is used as is. The scrip-master lookup by token is the fallback when
                ' that name is empty.
                If OrdReq.ScripName = "" Then
                    data.Add("Name", SQLite.Escape(g_objScripMaster.GetSymbol(OrdReq.Token, "L")))
                Else
                    data.Add("Name", SQLite.Escape(OrdReq.ScripName))
                End If
            End If

            ' The numeric OrderType is used as an index into the string "BS": 0 gives "B" and 1
            ' gives "S". Any other value makes Substring throw. The exception is caught below, and
            ' the dictionary is returned without BS and without every later column.
            data.Add("BS", "BS".Substring(OrdReq.OrderType, 1))
            data.Add("OrderQty", OrdReq.Qty)
            data.Add("Rate", OrdReq.LimitPrice)

            If OrdReq.AtMarket = True Then
                data.Add("AtMkt", "Y")
            Else
                data.Add("AtMkt", "N")
            End If

            If OrdReq.StopLoss = True Then
                data.Add("WithSL", "Y")
            Else
                data.Add("WithSL", "N")
            End If

            If OrdReq.IOC = True Then
                data.Add("IOC", "Y")
            Else
                data.Add("IOC", "N")
            End If

            data.Add("TriggerRate", OrdReq.TriggerPrice)
            data.Add("SLTrgrd", IIf(OrdReq.SLTriggered, "Y", "N").ToString)
            data.Add("TradedQty", OrdReq.TrdQty)
            ' A request whose status is "Placed" is stored as "Pending". The change is made on
            ' OrdReq before it is serialized, so UserData carries "Pending" as well.
            If OrdReq.Status = "Placed" Then
                'this is done to create a entry during start of day in order book.
                OrdReq.Status = "Pending"
            End If
            data.Add("Status", OrdReq.Status)
            ' AvgTrdRate is always written as 0 here, whatever TrdQty says.
            data.Add("AvgTrdRate", 0)
            data.Add("PendQty", OrdReq.PendQty)
            data.Add("DiscQty", OrdReq.DiscQty)
            data.Add("BrokerOrderId", OrdReq.BrokerOrderID)
            data.Add("BrokerOrderTime", OrdReq._BrokerOrderTime)

            ' ExchOrderId holds IMOrderID text for the NSEFO, BSEFO and NSECurr segments and the
            ' numeric ExchOrderID as text otherwise. Lookups by exchange id elsewhere
            ' (UpdateTradeConf, UpdateConfByExch) pick between the two values by the same segment
            ' rule.
            If OrdReq.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse OrdReq.Segment = GalneVex.Custom.ExchSegment.BSEFO OrElse OrdReq.Segment = GalneVex.Custom.ExchSegment.NSECurr Then
                data.Add("ExchOrderId", OrdReq.IMOrderID)
            Else
                data.Add("ExchOrderId", OrdReq.ExchOrderID.ToString)
            End If

            data.Add("LastExchTime", OrdReq._ExchOrderTime)
            data.Add("OrderReqCode", OrdReq.OrderRequesterCode)
            data.Add("LocalOrderId", OrdReq.LocalOrderID)
            data.Add("LocalOrderTime", OrdReq._LocalOrderTime)
            data.Add("LocalStratID", OrdReq.LocalStratID)
            data.Add("StratID", OrdReq.StratID)
            data.Add("RequestType", OrdReq.ReqType)
            data.Add("OldOrderQty", OrdReq.OldQty)
            data.Add("Reason", OrdReq.Msg)
            data.Add("ExchReplyCode", 0)
            data.Add("ExchErrorCode", 0)
            data.Add("ExchReasonCode", 0)
            data.Add("AfterHours", "N")
            data.Add("AHProcess", "N")
            data.Add("ProdType", OrdReq.ProdType)
            If OrdReq.PreOpen = True Then
                data.Add("PreOpen", "Y")
            Else
                data.Add("PreOpen", "N")
            End If
            data.Add("TerminalID", OrdReq.TerminalID)
            data.Add("TimeInForce", OrdReq.TimeInForce)
            ' ValidityDate is added only for GTD orders with a non-zero date. Otherwise the key is
            ' absent: an insert leaves the column null and an update keeps the stored value.
            If OrdReq._ValidityDate <> 0 AndAlso OrdReq.TimeInForce = GalneVex.Custom.eTimeInForce.GTD Then
                data.Add("ValidityDate", OrdReq._ValidityDate)
            End If
            data.Add("NNFField", OrdReq.NNFField)
            data.Add("ECIP", OrdReq.ECIP)
            data.Add("AppID", OrdReq.AppID)

            ' The request is serialized last, after the status rewrite, so the blob matches the
            ' columns above.
            data.Add("UserData", Struct2Bytes(OrdReq))

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return data

    End Function

    ''' <summary>
    ''' Marks an order that never reached the broker. It finds the client's row still "Sent to
    ''' Broker" whose LocalOrderID column equals the request's LocalOrderTime value. It sets "Failed
    ''' to Send to Broker" in the row, in the UserData blob and in the table. The first match is
    ''' returned through dr together with the message string. It returns an empty string when no row
    ''' matches or on error, and dr is then left untouched.
    ''' </summary>
    Public Function FailedToSendToBroker(ByVal stOER As GalneVex.Custom.OrderRequest, _
                                         ByRef dr As DataRow) As String

        Dim dt As DataTable
        Dim strCondn, sSQL As String
        Dim bData() As Byte
        Dim data As Dictionary(Of String, Object)
        Dim oldOrdReq As GalneVex.Custom.OrderRequest

        Try

            ' The same condition selects the row and, later, scopes the update. Single quotes in
            ' the client code are doubled so they stay inside the SQL literal.
            strCondn = String.Format("LocalOrderID='{0}' AND ClientCode='{1}' AND Status='{2}'", stOER.LocalOrderTime.ToString, Replace(stOER.ClientCode, "'", "''"), "Sent to Broker")
            sSQL = "SELECT * FROM Orders WHERE " & strCondn
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                oldOrdReq = Bytes2OrdReq(dr("UserData"))
                data = New Dictionary(Of String, Object)

                ' The DataRow belongs to an in-memory table read from SQLite. Editing it changes
                ' only what the caller sees through dr, and the table is written separately by the
                ' Update that follows.
                dr.BeginEdit()
                dr("Status") = "Failed to Send to Broker"
                oldOrdReq.Status = "Failed to Send to Broker"
                data.Add("Status", oldOrdReq.Status)
                bData = Struct2Bytes(oldOrdReq)
                dr("UserData") = bData
                dr.EndEdit()

                data.Add("UserData", bData)
                SQLite.Update("Orders", data, strCondn)

                Return CreateMsgStr(stOER)

            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Overload for SPDOrderRequest. It runs a single UPDATE on the status column only, leaving
    ''' UserData and dr1 untouched, and returns the message string whether or not any row matched.
    ''' </summary>
    Public Function FailedToSendToBroker(ByVal stOER As GalneVex.Custom.SPDOrderRequest, _
                                         ByRef dr1 As DataRow) As String
        Try

            Dim strCondn As String
            strCondn = String.Format("UPDATE Orders SET Status='{0}' WHERE LocalOrderID='{1}' AND ClientCode='{2}' AND Status='{3}'", _
                                     "Failed to Send to Broker", stOER.LocalOrderTime.ToString, Replace(stOER.ClientCode, "'", "''"), "Sent to Broker")
            SQLite.ExecuteNonQuery(strCondn)
            Return CreateMsgStr(stOER)

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Handles a broker rejection of a request. The row is found by broker order id and client
    ''' among six in-flight statuses. A rejected Modify or Cancel restores the values saved by
    ''' UpdateBeforeModifyCancel. A rejected Place sets "Rejected by Broker" with the broker's
    ''' reason. It returns "SQLite: Record Not Found" when no row matches and an empty string on
    ''' error.
    ''' </summary>
    Public Function UpdateOrderError(ByVal stRecd As GalneVex.Custom.OrderConf, _
                                    ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                    ByRef dr As DataRow) As String

        Dim dt As DataTable
        Dim strOCdn, strBCdn, strCondn, sSQL, sBOI As String
        Dim oldOrdReq As GalneVex.Custom.OrderRequest
        Dim msg As String
        Dim data1 As New Dictionary(Of String, Object)
        Dim data2 As New Dictionary(Of String, Object)
        Dim bData() As Byte
        Dim TIF As GalneVex.Custom.eTimeInForce

        Try

            ' Shared status filter: only rows still in flight, or already "Cancelled", can receive
            ' a broker error.
            strOCdn = " AND ClientCode='{0}' AND Status IN ('{1}','{2}','{3}','{4}','{5}','{6}')"
            strOCdn = String.Format(strOCdn, Replace(stRecd.ClientCode, "'", "''"), "Sent to Broker", "Sent to ExchConn", "Received by Broker", "Sent to Exchange", "Unconfirmed", "Cancelled")
            strBCdn = String.Format("BrokerOrderID='{0}'" & strOCdn, stRecd.BrokerOrderID.ToString)
            sSQL = "SELECT BrokerOrderID FROM Orders WHERE " & strBCdn
            sBOI = Conv2Str(SQLite.ExecuteScalar(sSQL))
            strCondn = strBCdn
            sSQL = "SELECT * FROM Orders WHERE " & strCondn
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                oldOrdReq = Bytes2OrdReq(dr("UserData"))

                msg = String.Empty
                ' The time-in-force is taken from the stored row, not from the message, and is
                ' passed to the message builder.
                TIF = Conv2Int(dr("TimeInForce"))

                If stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel OrElse stRecd.ReqType = GalneVex.Custom.eRequestType.Modify Then

                    ' For a Modify or Cancel the message is built before the restore, so it
                    ' describes the row as the rejected request left it.
                    msg = CreateMsgStr(stRecd, MsgCd, TIF, dr)

                    data1 = New Dictionary(Of String, Object)
                    ' The restore sets BrokerOrderId in the row back to the old id. The update
                    ' below still finds the row because strCondn was built earlier from the new id
                    ' that the row still holds in the table.
                    GetBackEarlierOrderValues(data1, dr, oldOrdReq)
                    data1.Add("UserData", Struct2Bytes(oldOrdReq))
                    SQLite.Update("Orders", data1, strCondn)

                Else

                    data2 = New Dictionary(Of String, Object)
                    data2.Add("Status", "Rejected by Broker")
                    data2.Add("Reason", stRecd.Msg)

                    dr.BeginEdit()
                    dr("Status") = "Rejected by Broker"
                    oldOrdReq.Status = "Rejected by Broker"
                    dr("Reason") = stRecd.Msg
                    oldOrdReq.Msg = stRecd.Msg
                    bData = Struct2Bytes(oldOrdReq)
                    dr("UserData") = bData
                    data2.Add("UserData", bData)
                    dr.EndEdit()

                    SQLite.Update("Orders", data2, strCondn)
                    ' For a rejected Place the message is built after the edit, so it reports the
                    ' "Rejected by Broker" status and the reason.
                    msg = CreateMsgStr(stRecd, MsgCd, TIF, dr)

                End If

                Return msg

            Else
                Return "SQLite: Record Not Found"
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Records the broker's acknowledgement. The row is the client's "Sent to Broker" row with this
    ''' local order id. It receives the broker order id, broker time and strategy id and moves to
    ''' "Received by Broker". The table is updated first and the in-memory row afterwards with the
    ''' same values and the same serialized blob.
    ''' </summary>
    Public Function UpdateRecdByBroker(ByVal stRecd As GalneVex.Custom.OrderConf, _
                                       ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                       ByRef dr As DataRow) As String

        Try

            Dim data As Dictionary(Of String, Object)
            Dim dt As DataTable
            Dim oldOrdReq As GalneVex.Custom.OrderRequest
            Dim bData() As Byte
            Dim strCondn, sSQL As String
            Dim TIF As GalneVex.Custom.eTimeInForce

            ' Matching is by local order id because the row may not yet hold a broker order id
            ' when this message arrives.
            strCondn = String.Format("LocalOrderID='{0}' AND ClientCode='{1}' AND Status='{2}'", stRecd.LocalOrderID, Replace(stRecd.ClientCode, "'", "''"), "Sent to Broker")
            sSQL = "SELECT * FROM Orders WHERE " & strCondn
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                oldOrdReq = Bytes2OrdReq(dr("UserData"))
                data = New Dictionary(Of String, Object)

                data.Add("BrokerOrderId", stRecd.BrokerOrderID)
                data.Add("BrokerOrderTime", stRecd._BrokerOrderTime)
                data.Add("StratID", stRecd.StratID)
                data.Add("Status", "Received by Broker")
                oldOrdReq.BrokerOrderID = stRecd.BrokerOrderID
                oldOrdReq.BrokerOrderTime = stRecd.BrokerOrderTime
                oldOrdReq.StratID = stRecd.StratID
                oldOrdReq.Status = "Received by Broker"
                bData = Struct2Bytes(oldOrdReq)
                data.Add("UserData", bData)
                SQLite.Update("Orders", data, strCondn)


                dr.BeginEdit()
                dr("BrokerOrderID") = stRecd.BrokerOrderID
                dr("BrokerOrderTime") = stRecd._BrokerOrderTime
                dr("StratID") = stRecd.StratID
                dr("Status") = "Received by Broker"
                dr("UserData") = bData
                dr.EndEdit()

                ' The time-in-force for the message comes from the stored row.
                TIF = Conv2Int(dr("TimeInForce"))
                dt = SQLite.GetDataTable("Select * From orders")
                Return CreateMsgStr(stRecd, MsgCd, TIF, dr)

            Else
                Return "SQLite: Record Not Found"
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Applies the risk-check reply to a row in "Sent to Broker" or "Received by Broker", matched
    ''' by local order id and client. It always copies the broker order id, time and strategy id.
    ''' Status 0 accepts the order. Status 1 changes no status. Any other value rejects the order
    ''' and records the reason.
    ''' </summary>
    Public Function UpdateChkdByRMS(ByVal stRecd As GalneVex.Custom.OrderConf, _
                                  ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                  ByRef dr As DataRow) As String

        Try

            Dim dt As DataTable
            Dim sSQL, strCondn, sNewSts As String
            Dim bData() As Byte
            Dim data As Dictionary(Of String, Object)
            Dim oldOrdReq As GalneVex.Custom.OrderRequest

            strCondn = String.Format("LocalOrderID='{0}' AND ClientCode='{1}' AND Status IN ('{2}','{3}')", stRecd.LocalOrderID, Replace(stRecd.ClientCode, "'", "''"), "Sent to Broker", "Received by Broker")
            sSQL = "SELECT * FROM Orders WHERE " & strCondn
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                oldOrdReq = Bytes2OrdReq(dr("UserData"))
                data = New Dictionary(Of String, Object)

                data.Add("BrokerOrderID", stRecd.BrokerOrderID.ToString)
                data.Add("BrokerOrderTime", stRecd._BrokerOrderTime.ToString)
                data.Add("StratID", stRecd.StratID.ToString)
                oldOrdReq.BrokerOrderID = stRecd.BrokerOrderID
                oldOrdReq.BrokerOrderTime = stRecd.BrokerOrderTime
                oldOrdReq.StratID = stRecd.StratID
                dr.BeginEdit()
                dr("BrokerOrderId") = stRecd.BrokerOrderID
                dr("BrokerOrderTime") = stRecd._BrokerOrderTime
                dr("StratID") = stRecd.StratID

                sNewSts = String.Empty

                ' On acceptance, a pre-market Cancel becomes "Cancelled" and any other pre-market
                ' request becomes "Unconfirmed". Outside pre-market the order becomes "Sent to
                ' ExchConn".
                If stRecd.Status = 0 Then

                    If stRecd.PreMarket = True Then
                        If stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                            sNewSts = "Cancelled"
                        Else
                            sNewSts = "Unconfirmed"
                        End If

                    Else
                        sNewSts = "Sent to ExchConn"
                    End If

                ElseIf stRecd.Status <> 1 Then

                    sNewSts = "Rejected by Broker"
                    dr("Reason") = stRecd.Msg
                    data.Add("Reason", stRecd.Msg)
                    oldOrdReq.Status = "Rejected by Broker"
                    oldOrdReq.Msg = stRecd.Msg

                    ' A rejected Modify or Cancel restores the Old* snapshot. The restore writes
                    ' the old status into both row and data, so the order returns to its previous
                    ' status instead of "Rejected by Broker". The reason is still recorded.
                    If stRecd.ReqType <> GalneVex.Custom.eRequestType.Place Then
                        GetBackEarlierOrderValues(data, dr, oldOrdReq)
                    End If

                End If

                ' The ContainsKey guard prevents a second Add of "Status" after a restore, which
                ' would throw, and keeps the restored status.
                If sNewSts <> String.Empty AndAlso Not data.ContainsKey("Status") Then
                    dr("Status") = sNewSts
                    oldOrdReq.Status = sNewSts
                    data.Add("Status", sNewSts)
                End If

                bData = Struct2Bytes(oldOrdReq)
                dr("UserData") = bData
                dr.EndEdit()

                data.Add("UserData", bData)
                SQLite.Update("Orders", data, strCondn)

                ' The time-in-force passed to the message is read from the row after all edits.
                Return CreateMsgStr(stRecd, MsgCd, Conv2Int(dr("TimeInForce")), dr)

            Else
                Return "SQLite: Record Not Found"
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Records that an order has gone to the exchange. It first looks for the client's row with
    ''' this broker order id in "Sent to ExchConn", "Sent to Broker" or "Unconfirmed". Otherwise it
    ''' looks for a row with the same local order id, token, client and side. If neither exists, it
    ''' creates a row from the confirmation and asks for the full order packet. The return value is
    ''' a message string, or an empty string for a newly created row and on error.
    ''' </summary>
    Public Function UpdateSentToExch(ByVal stRecd As GalneVex.Custom.OrderConf, _
                                     ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                     ByRef dr As DataRow) As String

        Dim dt As DataTable
        Dim strCCdn, strPCdn, sSQL, strCondn, sSide, sSts As String
        Dim bData() As Byte
        Dim oldOrdReq As GalneVex.Custom.OrderRequest
        Dim data As Dictionary(Of String, Object)
        Dim TIF As GalneVex.Custom.eTimeInForce

        Try

            ' The first match requires an early status, so a repeated message cannot move an order
            ' backwards once it is past "Sent to Exchange".
            strCCdn = "ClientCode='{0}' AND Status IN ('{1}','{2}','{3}')"
            strCCdn = String.Format(strCCdn, Replace(stRecd.ClientCode, "'", "''"), "Sent to ExchConn", "Sent to Broker", "Unconfirmed")
            strPCdn = String.Format("BrokerOrderID='{0}' AND {1}", stRecd.BrokerOrderID, strCCdn)
            sSQL = "SELECT * FROM Orders WHERE " & strPCdn
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                oldOrdReq = Bytes2OrdReq(dr("UserData"))

                ' The stored time-in-force is read inside the edit, before any column changes, for
                ' use in the message.
                dr.BeginEdit()
                TIF = Conv2Int(dr("TimeInForce"))
                dr("Status") = "Sent to Exchange"
                oldOrdReq.Status = "Sent to Exchange"
                dr("TerminalID") = stRecd.TerminalID
                oldOrdReq.TerminalID = stRecd.TerminalID
                dr("NNFField") = stRecd.NNFField
                oldOrdReq.NNFField = stRecd.NNFField
                bData = Struct2Bytes(oldOrdReq)
                dr("UserData") = bData
                dr.EndEdit()

                data = New Dictionary(Of String, Object)
                data.Add("Status", "Sent to Exchange")
                data.Add("TerminalID", stRecd.TerminalID)
                data.Add("NNFField", stRecd.NNFField)
                data.Add("UserData", bData)
                SQLite.Update("Orders", data, strPCdn)

                Return CreateMsgStr(stRecd, MsgCd, TIF, dr)

            Else

                sSide = "B"
                ' The side letter matches how BS is stored: "S" for a sell and "B" for every other
                ' order type.
                If stRecd.OrderType = GalneVex.Custom.eOrderType.Sell Then sSide = "S"

                ' ScripCode is compared without quotes because the column is declared Real and the
                ' token is numeric.
                strCondn = "LocalOrderID='{0}' AND ScripCode={1} AND ClientCode='{2}' AND BS='{3}'"
                strCondn = String.Format(strCondn, stRecd.LocalOrderID, stRecd.Token, Replace(stRecd.ClientCode, "'", "''"), sSide)
                sSQL = "SELECT * FROM Orders WHERE " & strCondn
                dt = SQLite.GetDataTable(sSQL)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                    dr = dt.Rows(0)
                    oldOrdReq = Bytes2OrdReq(dr("UserData"))

                    TIF = Conv2Int(dr("TimeInForce"))
                    sSts = dr("Status").ToString
                    ' A row already placed, frozen, rejected by the exchange, modified, executed,
                    ' cancelled or stop-loss triggered is left as it is. Only rows in earlier
                    ' states take the ids and "Sent to Exchange".
                    If sSts <> "Placed" AndAlso sSts <> "Frozen" AndAlso sSts <> "Rejected By Exchange" AndAlso sSts <> "Modified" AndAlso _
                    sSts <> "Partly Executed" AndAlso sSts <> "Fully Executed" AndAlso sSts <> "Cancelled" AndAlso sSts <> "StopLoss Triggered" Then

                        dr.BeginEdit()
                        dr("BrokerOrderID") = stRecd.BrokerOrderID
                        oldOrdReq.BrokerOrderID = stRecd.BrokerOrderID
                        dr("BrokerOrderTime") = stRecd._BrokerOrderTime
                        oldOrdReq._BrokerOrderTime = stRecd._BrokerOrderTime
                        dr("StratID") = stRecd.StratID
                        oldOrdReq.StratID = stRecd.StratID
                        dr("Status") = "Sent to Exchange"
                        oldOrdReq.Status = "Sent to Exchange"
                        dr("TerminalID") = stRecd.TerminalID
                        oldOrdReq.TerminalID = stRecd.TerminalID
                        bData = Struct2Bytes(oldOrdReq)
                        dr("UserData") = bData
                        dr.EndEdit()

                        data = New Dictionary(Of String, Object)
                        data.Add("BrokerOrderID", stRecd.BrokerOrderID.ToString)
                        data.Add("BrokerOrderTime", stRecd._BrokerOrderTime.ToString)
                        data.Add("StratID", stRecd.StratID.ToString)
                        data.Add("Status", "Sent to Exchange")
                        data.Add("UserData", bData)
                        SQLite.Update("Orders", data, strCondn)

                        Return CreateMsgStr(stRecd, MsgCd, TIF, dr)

                    Else
                        ' For a row already in a later state, the message is built without
                        ' changing the row and with time-in-force 0.
                        Return CreateMsgStr(stRecd, MsgCd, 0, dr)
                    End If

                Else
                    ' The status is set before Add because OrdReq2Dict rewrites only "Placed" to
                    ' "Pending". The new row therefore starts as "Sent to Exchange".
                    Dim OrdReq As GalneVex.Custom.OrderRequest = OrdConf2OrdReq(stRecd)
                    OrdReq.Status = "Sent to Exchange"
                    Me.Add(stRecd.ClientCode, OrdReq)

                    ' fetch record when auction Order placed from poter
                    ' this code is used in situation where order is not present in order book rather dealer directly
                    ' places order on exchange for clients which show in auction screen.
                    mdlRequests.RequestOrdPkt(stRecd.BrokerOrderID)
                End If

            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Applies an exchange confirmation, rejection, freeze or kill to an order. It finds the row,
    ''' updates quantities, price, validity, time-in-force, exchange ids and status, and restores
    ''' the Old* snapshot where a Modify or Cancel failed. All of these changes go to the row, the
    ''' UserData blob and the table. It returns a message built from the row, or from the
    ''' confirmation alone when no row matches.
    ''' </summary>
    Public Function UpdateConfByExch(ByVal stRecd As GalneVex.Custom.ExchConf, _
                                     ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                     ByRef dr As DataRow) As String

        Try
            ' The client code "*OWN*" is normalised to "OWN" before it is used in any condition,
            ' so it matches rows stored under "OWN".
            If stRecd.ClientCode = "*OWN*" Then
                stRecd.ClientCode = "OWN"
            End If

            Dim dt As DataTable
            Dim bData() As Byte
            Dim strBOI As String = String.Empty
            Dim strPCdn As String
            Dim sSQL As String
            Dim bIOC As Boolean


            ' A broker order id of 0 leaves the prefix empty, so the condition then starts at
            ' ClientCode and matches on client and status only.
            If stRecd.BrokerOrderID <> 0 Then strBOI = String.Format("BrokerOrderID='{0}' AND ", stRecd.BrokerOrderID.ToString)

            ' A Modify or Cancel may also follow a trade, so "Fully Executed" and "Partly
            ' Executed" are allowed in addition to the eight statuses used for a Place.
            If stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel OrElse stRecd.ReqType = GalneVex.Custom.eRequestType.Modify Then
                ' since js,pend not resp by exchange, added sent to exchange .
                ' since cancelled resp by broker
                strPCdn = "{0}ClientCode='{1}' AND Status IN ('{2}','{3}','{4}','{5}','{6}','{7}','{8}','{9}','{10}'," & _
                                                              "'{11}')"
                strPCdn = String.Format(strPCdn, strBOI, Replace(stRecd.ClientCode, "'", "''"), "Sent to ExchConn", "Sent to Exchange", _
                                                 "Frozen", "Sent to Broker", "Placed", "Modified", "StopLoss Triggered", _
                                                 "Unconfirmed", "Fully Executed", "Partly Executed")
            Else
                strPCdn = "{0}ClientCode='{1}' AND Status IN ('{2}','{3}','{4}','{5}','{6}','{7}','{8}','{9}')"
                strPCdn = String.Format(strPCdn, strBOI, Replace(stRecd.ClientCode, "'", "''"), "Sent to ExchConn", "Sent to Exchange", _
                                                 "Frozen", "Sent to Broker", "Placed", "Modified", "StopLoss Triggered", _
                                                 "Unconfirmed")
            End If

            sSQL = "SELECT * FROM Orders WHERE " & strPCdn
            dt = SQLite.GetDataTable(sSQL)
            ' When the status-filtered search finds nothing, the search widens by segment without
            ' any status filter. NSEFO, BSEFO and NSECurr use the IMOrderID, the two cash segments
            ' use broker id plus client, and a Cancel in any other segment uses client plus
            ' exchange id. Other cases build a message without touching any row.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then

                If stRecd.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.BSEFO OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.NSECurr Then
                    strPCdn = String.Format("ExchOrderID='{0}'", Replace(stRecd.IMOrderID, "'", "''"))
                ElseIf stRecd.Segment = GalneVex.Custom.ExchSegment.NSECash OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.BSECash Then
                    strPCdn = String.Format("BrokerOrderID='{0}' AND ClientCode='{1}'", stRecd.BrokerOrderID, Replace(stRecd.ClientCode, "'", "''"))
                ElseIf stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                    strPCdn = String.Format("ClientCode='{0}' AND ExchOrderId ='{1}'", Replace(stRecd.ClientCode, "'", "''"), stRecd.ExchOrderID)
                Else
                    Return CreateMsgStr(stRecd, MsgCd)
                End If
            End If

            ' Several rows can match the widened condition. They are sorted by BrokerOrderID
            ' descending and the first one is taken.
            sSQL = "SELECT * FROM Orders WHERE " & strPCdn & " ORDER BY BrokerOrderID DESC"
            dt = SQLite.GetDataTable(sSQL)
            If dt Is Nothing = False AndAlso dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                ' The condition is narrowed to the chosen row's broker id and local id, so the
                ' final update writes to that row only.
                strPCdn &= String.Format(" AND BrokerOrderID='{0}' AND LocalOrderID='{1}'", dr("BrokerOrderID"), dr("LocalOrderID"))
                Dim oldOrdReq As GalneVex.Custom.OrderRequest = Bytes2OrdReq(dr("UserData"))

                dr.BeginEdit()
                bIOC = (Conv2Str(dr("IOC")) = "Y")

                Dim data As New Dictionary(Of String, Object)
                Dim NewTIF As GalneVex.Custom.eTimeInForce = stRecd.TimeInForce
                ' An order stored with IOC "Y" keeps IOC as its time-in-force, whatever the
                ' exchange reports.
                If bIOC Then NewTIF = GalneVex.Custom.eTimeInForce.IOC
                dr("TimeInForce") = NewTIF
                oldOrdReq.TimeInForce = NewTIF
                Dim OldOrderQty As Integer = Conv2Int(dr("OrderQty"))
                ' A freeze reduces only the pending quantity by the frozen amount. For example,
                ' PendQty 100 and a frozen Qty of 30 leave 70, while OrderQty stays 100.
                If MsgCd = GalneVex.Custom.MessageCodes.OrderFrozen Then
                    Dim PendQty As Integer = Conv2Int(dr("PendQty")) - stRecd.Qty
                    dr("PendQty") = PendQty
                    oldOrdReq.PendQty = PendQty
                Else
                    ' A reported Qty of 0 means the quantity is unchanged. Otherwise the pending
                    ' quantity moves by the change in order size. For example, OrderQty 100 and
                    ' PendQty 60 (40 traded) modified to 150 gives PendQty 60 + (150 − 100) = 110.
                    If stRecd.Qty = 0 Then stRecd.Qty = OldOrderQty
                    dr("OrderQty") = stRecd.Qty
                    oldOrdReq.Qty = stRecd.Qty
                    Dim PendQty As Integer = Conv2Int(dr("PendQty")) + (stRecd.Qty - OldOrderQty)
                    dr("PendQty") = PendQty
                    oldOrdReq.PendQty = PendQty
                End If
                dr("ValidityDate") = stRecd._ValidityDate
                oldOrdReq._ValidityDate = stRecd._ValidityDate

                dr("Rate") = stRecd.Price
                oldOrdReq.LimitPrice = stRecd.Price
                ' Any confirmation clears the request's PreMarket flag in the blob.
                If oldOrdReq.PreMarket Then oldOrdReq.PreMarket = False

                Select Case MsgCd
                    Case GalneVex.Custom.MessageCodes.OrderPlaced
                        ' An accepted request sets "Placed", "Modified" or "Cancelled" by its
                        ' type. A cancel also zeroes the pending quantity.
                        If stRecd.ReqType = GalneVex.Custom.eRequestType.Place Then
                            dr("Status") = "Placed"
                        ElseIf stRecd.ReqType = GalneVex.Custom.eRequestType.Modify Then
                            dr("Status") = "Modified"
                        ElseIf stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                            dr("Status") = "Cancelled"
                            dr("PendQty") = 0
                            oldOrdReq.PendQty = 0
                        End If
                    Case GalneVex.Custom.MessageCodes.OrderRejected_by_Exchange
                        dr("Status") = "Rejected By Exchange"
                        dr("PendQty") = 0
                        oldOrdReq.PendQty = 0

                        ' A rejected Modify is always rolled back. A rejected Cancel is rolled
                        ' back unless its error code is 17070, 17071 or 17080. The restore
                        ' overwrites the status and pending quantity just set and adds those keys
                        ' to data. The ContainsKey checks further down then keep the restored
                        ' values.
                        If stRecd.ReqType = GalneVex.Custom.eRequestType.Modify OrElse (stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel AndAlso stRecd.ErrCode <> 17070 AndAlso stRecd.ErrCode <> 17071 AndAlso stRecd.ErrCode <> 17080) Then
                            GetBackEarlierOrderValues(data, dr, oldOrdReq)
                        End If

                    Case GalneVex.Custom.MessageCodes.OrderFrozen
                        dr("Status") = "Frozen"

                    Case GalneVex.Custom.MessageCodes.Order_Killed_by_Exchange
                        dr("Status") = "Killed by Exchange"
                End Select
                ' The blob's status is copied from the row after the switch, so it also picks up
                ' any restored status.
                oldOrdReq.Status = Conv2Str(dr("Status"))
                ' For ExchRej on a Modify or Cancel, the blob's broker order id returns to
                ' OldBrokerOrderID except for the three error codes. The row's exchange id, reply
                ' code and reason are left unchanged in memory, although the table still receives
                ' the message's reply code and reason below.
                If MsgCd = GalneVex.Custom.MessageCodes.ExchRej AndAlso (stRecd.ReqType = GalneVex.Custom.eRequestType.Modify OrElse stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel) Then
                    'To check in case of deferred request to revert back the status

                    If stRecd.ErrCode <> 17070 AndAlso stRecd.ErrCode <> 17071 AndAlso stRecd.ErrCode <> 17080 Then
                        stRecd.BrokerOrderID = Conv2ULng(dr("OldBrokerOrderID"))
                        oldOrdReq.BrokerOrderID = stRecd.BrokerOrderID
                    End If

                Else

                    ' Other messages store the exchange order id in the form the segment uses:
                    ' IMOrderID text for NSEFO, BSEFO and NSECurr, the numeric id otherwise.
                    If stRecd.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.BSEFO OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.NSECurr Then
                        dr("ExchOrderId") = stRecd.IMOrderID
                        oldOrdReq.IMOrderID = stRecd.IMOrderID
                    Else
                        dr("ExchOrderId") = stRecd.ExchOrderID
                        oldOrdReq.ExchOrderID = stRecd.ExchOrderID
                    End If

                    dr("ExchReplyCode") = stRecd.ExchReplyCode
                    dr("Reason") = stRecd.Msg
                    oldOrdReq.Msg = stRecd.Msg
                End If
                dr("LastExchTime") = stRecd._ExchOrderTime
                oldOrdReq.ExchOrderTime = stRecd.ExchOrderTime
                Dim Price, AtMkt As Object
                ' For ExchRej the price stays as stored. For other messages, a market order
                ' confirmed with a non-zero price is flagged AtMkt "N" from then on.
                If MsgCd = GalneVex.Custom.MessageCodes.ExchRej Then
                    'price will come from db in case of modification
                    Price = Conv2Dbl(dr("Rate"))
                    AtMkt = Conv2Str(dr("AtMkt"))
                Else
                    'For pre mkt orders.
                    If stRecd.Price <> 0 AndAlso oldOrdReq.AtMarket Then
                        dr("AtMkt") = "N"
                    End If
                End If
                oldOrdReq.AtMarket = (Conv2Str(dr("AtMkt")) = "Y")

                ' A row that had no broker order id yet takes the one from the confirmation.
                If Conv2ULng(dr("BrokerOrderID")) = 0 Then
                    dr("BrokerOrderId") = stRecd.BrokerOrderID
                    oldOrdReq.BrokerOrderID = stRecd.BrokerOrderID
                End If

                bData = Struct2Bytes(oldOrdReq)
                dr("UserData") = bData
                dr.EndEdit()


                ' Defaults are added only for keys a restore has not already supplied. Restored
                ' values win, and a duplicate Add, which would throw, is avoided.
                If Not data.ContainsKey("TimeInForce") Then data.Add("TimeInForce", NewTIF)
                If Not data.ContainsKey("OrderQty") Then data.Add("OrderQty", stRecd.Qty)
                If Not data.ContainsKey("ValidityDate") Then data.Add("ValidityDate", stRecd._ValidityDate)
                If Not data.ContainsKey("Rate") Then data.Add("Rate", stRecd.Price)
                If Not data.ContainsKey("PendQty") Then data.Add("PendQty", oldOrdReq.PendQty)
                If Not data.ContainsKey("Status") Then data.Add("Status", oldOrdReq.Status)

                ' ExchOrderID is written from the row, so the table receives whichever id form was
                ' chosen above.
                data.Add("ExchOrderID", Conv2Str(dr("ExchOrderID")))
                data.Add("ExchReplyCode", stRecd.ExchReplyCode)
                data.Add("Reason", stRecd.Msg)
                data.Add("LastExchTime", stRecd._ExchOrderTime)
                If Not data.ContainsKey("AtMkt") Then
                    data.Add("AtMkt", Conv2Str(dr("AtMkt")))
                End If

                ' LastModifiedTime is written only for confirmations other than ExchRej.
                If MsgCd <> GalneVex.Custom.MessageCodes.ExchRej Then
                    'this won't work for IOC products in NSE
                    data.Add("LastModifiedTime", stRecd._ExchOrderTime.ToString)
                End If

                ' BrokerOrderID may be the restored old id. The update condition still uses the id
                ' read when the row was chosen, so the update finds the row before re-keying it.
                If Not data.ContainsKey("BrokerOrderID") Then
                    data.Add("BrokerOrderID", Conv2Str(dr("BrokerOrderID")))
                End If
                data.Add("UserData", bData)

                SQLite.Update("Orders", data, strPCdn)

                'Modified the cancelation resume Msg cd, when deferred order comes
                'as partially traded thn the conversion to IOC happens in modification.
                'AS pendqty is alrdy 0 exchconf will denote it as cancelled thn
                'incase of modification of iocqty the msgcode should have been 
                'as partially filled cause ioc catered to partially traded qty.
                If bIOC AndAlso stRecd.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                    MsgCd = GalneVex.Custom.MessageCodes.OrderCancelled
                End If
                ' The message receives the time-in-force from the confirmation, not the one
                ' stored, together with the row's IOC flag.
                Return CreateMsgStr(stRecd, MsgCd, stRecd.TimeInForce, dr, bIOC)

            Else

                ' No row under either search: the message is built from the confirmation alone and
                ' nothing is stored.
                Return CreateMsgStr(stRecd, MsgCd)

            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Handles a market order converted to a limit order. The row is matched by broker order id and
    ''' client among in-flight statuses. It moves to "Placed" only for the
    ''' MktOrder_coverted_to_LimitOrder code, always receives a fixed reason text, and takes the
    ''' traded price as its rate when that price is non-zero. When no row matches, the full order
    ''' packet is requested and an empty string is returned.
    ''' </summary>
    Public Function UpdateConfByExch(ByVal stRecd As GalneVex.Custom.MkttoLimit, _
                                     ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                     ByRef dr As DataRow) As String

        Dim strPCdn, sSQL As String
        Dim dt As DataTable
        Dim OrdReq As GalneVex.Custom.OrderRequest
        Dim bData() As Byte
        Dim data As Dictionary(Of String, Object)

        Try

            ' Seven slots are listed, but only the values that fill placeholders 2 to 6 ever
            ' appear in the IN list.
            strPCdn = "BrokerOrderID='{0}' AND ClientCode='{1}' AND Status IN ('{2}','{3}','{4}','{5}','{6}','{3}','{2}')"
            strPCdn = String.Format(strPCdn, stRecd.BrokerOrderID, Replace(stRecd.ClientCode, "'", "''"), "Sent to ExchConn", "Sent to Exchange", "Frozen", "Sent to Broker", "Placed", "Modified", "Unconfirmed")
            sSQL = String.Format("SELECT * FROM Orders WHERE {0}", strPCdn)
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                OrdReq = Bytes2OrdReq(dr("UserData"))

                dr.BeginEdit()
                data = New Dictionary(Of String, Object)

                If MsgCd = GalneVex.Custom.MessageCodes.MktOrder_coverted_to_LimitOrder Then
                    dr("Status") = "Placed"
                    OrdReq.Status = "Placed"
                    data.Add("Status", "Placed")
                End If

                OrdReq.Msg = "Mkt order converted to Limit order"
                dr("Reason") = OrdReq.Msg
                data.Add("Reason", OrdReq.Msg)

                ' A TrdPrice of 0 leaves the stored rate unchanged.
                If stRecd.TrdPrice <> 0 Then
                    dr("Rate") = stRecd.TrdPrice
                    OrdReq.LimitPrice = stRecd.TrdPrice
                    data.Add("Rate", CStr(stRecd.TrdPrice))
                End If

                bData = Struct2Bytes(OrdReq)
                dr("UserData") = bData
                data.Add("UserData", bData)
                SQLite.Update("Orders", data, strPCdn)

                Return CreateMsgStr(stRecd, MsgCd, dr)

            Else

                mdlRequests.RequestOrdPkt(stRecd.BrokerOrderID)

            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Records a triggered stop-loss for the client's row with this broker order id in "Placed",
    ''' "Modified" or "Sent to Exchange". The order becomes "StopLoss Triggered" with SLTrgrd "Y"
    ''' and WithSL "N". The trigger rate becomes 0, and both timestamps take the trade time. It
    ''' returns an empty string when no row matches, without recording anything.
    ''' </summary>
    Public Function UpdateSLTriggered(ByVal stRecd As GalneVex.Custom.TradeConf, _
                                      ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                      ByRef dr As DataRow) As String

        Dim strPCdn, sSQL As String
        Dim dt As DataTable
        Dim OrdReq As GalneVex.Custom.OrderRequest
        Dim bData() As Byte
        Dim data As Dictionary(Of String, Object)

        Try

            strPCdn = "BrokerOrderID='{0}' AND ClientCode='{1}' AND Status IN ('{2}','{3}','{4}')"
            strPCdn = String.Format(strPCdn, stRecd.BrokerOrderID, Replace(stRecd.ClientCode, "'", "''"), "Placed", "Modified", "Sent to Exchange")
            sSQL = String.Format("SELECT * FROM Orders WHERE {0}", strPCdn)
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                OrdReq = Bytes2OrdReq(dr("UserData"))

                dr.BeginEdit()

                dr("Status") = "StopLoss Triggered"
                OrdReq.Status = "StopLoss Triggered"
                dr("SLtrgrd") = "Y"
                OrdReq.SLTriggered = True
                dr("withSL") = "N"
                OrdReq.StopLoss = False
                dr("TriggerRate") = 0
                OrdReq.TriggerPrice = 0
                dr("LastExchTime") = stRecd._ExchTradeTime
                OrdReq.ExchOrderTime = stRecd.ExchTradeTime
                dr("LastModifiedTime") = stRecd._ExchTradeTime
                OrdReq.LastModifiedTime = stRecd.ExchTradeTime

                data = New Dictionary(Of String, Object)
                ' The exchange order id is stored as IMOrderID for NSEFO, BSEFO and NSECurr and as
                ' the numeric id for other segments, matching OrdReq2Dict.
                If stRecd.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.BSEFO OrElse stRecd.Segment = GalneVex.Custom.ExchSegment.NSECurr Then
                    dr("ExchOrderId") = stRecd.IMOrderID
                    OrdReq.IMOrderID = stRecd.IMOrderID
                    data.Add("ExchOrderID", stRecd.IMOrderID)
                Else
                    dr("ExchOrderId") = stRecd.ExchOrderID
                    OrdReq.ExchOrderID = stRecd.ExchOrderID
                    data.Add("ExchOrderID", stRecd.ExchOrderID)
                End If

                data.Add("Status", "StopLoss Triggered")
                data.Add("SLTrgrd", "Y")
                data.Add("WithSL", "N")
                data.Add("TriggerRate", 0)
                data.Add("LastModifiedTime", stRecd._ExchTradeTime)
                data.Add("LastExchTime", stRecd._ExchTradeTime)

                bData = Struct2Bytes(OrdReq)
                dr("UserData") = bData
                data.Add("UserData", bData)
                dr.EndEdit()

                SQLite.Update("Orders", data, strPCdn)

                Return CreateMsgStr(stRecd, MsgCd, dr)

            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Applies one trade. The row is found by exchange order id, or by broker order id when the
    ''' exchange id finds nothing and the broker id is non-zero. The traded quantity is added, the
    ''' same amount is taken off the pending quantity, and the rate becomes the trade price.
    ''' Repeating the same confirmation would count the trade twice.
    ''' </summary>
    Public Function UpdateTradeConf(ByVal stRecd As GalneVex.Custom.TradeConf, _
                                    ByVal MsgCd As GalneVex.Custom.MessageCodes) As String

        Dim dr As DataRow
        Dim dt As DataTable
        Dim OrdReq As GalneVex.Custom.OrderRequest
        Dim strCondn As String = String.Empty
        Dim Qry As String
        Dim bData() As Byte
        Dim data As Dictionary(Of String, Object)

        Try

            ' An ExchOrderID of 0 means the order is identified by IMOrderID text. Either way, the
            ' value is compared with the ExchOrderID column as a quoted string.
            If stRecd.ExchOrderID = 0 Then
                strCondn = String.Format("ExchOrderID='{0}'", Replace(stRecd.IMOrderID, "'", "''"))
            Else
                strCondn = String.Format("ExchOrderID='{0}'", stRecd.ExchOrderID.ToString)
            End If

            Qry = "SELECT * FROM Orders WHERE " & strCondn
            dt = SQLite.GetDataTable(Qry)
            dr = Nothing

            ' A trade can arrive before any exchange id has been stored, so the broker order id is
            ' the fallback. strCondn is then replaced and the final update uses it.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                'Trade confirmation is may be the first message received from exchange.
                If stRecd.BrokerOrderID <> 0 Then

                    strCondn = String.Format("BrokerOrderID='{0}'", stRecd.BrokerOrderID)
                    Qry = "SELECT * FROM Orders WHERE " & strCondn
                    dt = SQLite.GetDataTable(Qry)
                    If dt Is Nothing = False AndAlso dt.Rows.Count > 0 Then dr = dt.Rows(0)
                End If
            Else
                dr = dt.Rows(0)
            End If

            If dr Is Nothing = False Then

                dr.BeginEdit()
                OrdReq = Bytes2OrdReq(dr("UserData"))
                data = New Dictionary(Of String, Object)

                Dim strOEID As String = String.Empty
                If stRecd.ExchOrderID = 0 Then
                    strOEID = stRecd.IMOrderID
                Else
                    strOEID = stRecd.ExchOrderID.ToString
                End If
                dr("ExchOrderID") = strOEID
                ' Both id forms are copied into the blob, while the row keeps the single value
                ' chosen above.
                OrdReq.ExchOrderID = stRecd.ExchOrderID
                OrdReq.IMOrderID = stRecd.IMOrderID
                dr("LastExchTime") = stRecd._ExchTradeTime
                OrdReq.LastTradedTime = stRecd.ExchTradeTime
                dr("LastModifiedTime") = stRecd._ExchTradeTime
                OrdReq.LastModifiedTime = stRecd.ExchTradeTime
                ' Example: OrderQty 100, TradedQty 30, PendQty 70 and a trade of 70 give TradedQty
                ' 100 and PendQty 0, so the status becomes "Fully Executed".
                dr("TradedQty") = Conv2Int(dr("TradedQty")) + stRecd.TrdQty
                OrdReq.TrdQty = Conv2Int(dr("TradedQty"))
                dr("Rate") = stRecd.TrdPrice
                ' A market order in the blob becomes a limit order at the trade price. The row's
                ' AtMkt column is not changed here.
                If OrdReq.AtMarket Then
                    OrdReq.LimitPrice = stRecd.TrdPrice
                    OrdReq.AtMarket = False
                End If
                dr("PendQty") = Conv2Int(dr("PendQty")) - stRecd.TrdQty
                OrdReq.PendQty = Conv2Int(dr("PendQty"))

                Dim sSts As String = Conv2Str(dr("Status"))
                'No more canclation for cancelled and closed previous day's order.
                If MsgCd <> GalneVex.Custom.MessageCodes.Trade_Confimation_SL Then
                    ' Cancelled or killed orders keep their status when a late trade arrives. An
                    ' SL trade confirmation always sets "StopLoss Triggered" instead of an
                    ' execution status.
                    If sSts <> "Cancelled" AndAlso sSts <> "Killed by Exchange" Then
                        If Conv2Int(dr("PendQty")) = 0 Then
                            sSts = "Fully Executed"
                        Else
                            sSts = "Partly Executed"
                        End If
                    End If

                Else
                    sSts = "StopLoss Triggered"
                End If

                dr("Status") = sSts
                OrdReq.Status = sSts

                If MsgCd = GalneVex.Custom.MessageCodes.Trade_Confimation_SL Then
                    dr("WithSL") = "N"
                    OrdReq.StopLoss = False
                End If

                data.Add("ExchOrderID", strOEID)
                data.Add("LastExchTime", stRecd._ExchTradeTime)
                data.Add("LastModifiedTime", stRecd._ExchTradeTime)
                data.Add("TradedQty", OrdReq.TrdQty)
                data.Add("Rate", stRecd.TrdPrice)
                data.Add("PendQty", OrdReq.PendQty)
                data.Add("Status", OrdReq.Status)

                'Due to a issue faced in confirmation whose cancelation msg was accidentally
                'sent by the exchange is getting cancelled after sending the conf by Exch so to reset the Withsl
                'flag AS these order is made SL when 2 cancel msgs(1106 and 1110) are received

                data.Add("WithSL", Conv2Str(dr("WithSL")))

                bData = Struct2Bytes(OrdReq)
                dr("UserData") = bData
                data.Add("UserData", bData)
                dr.EndEdit()

                SQLite.Update("Orders", data, strCondn)

                Return CreateMsgStr(stRecd, MsgCd, dr)
            Else

                ' No row under either id: nothing is stored, and an empty string is returned.
                Debug.Print("eh!?")

            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return String.Empty

    End Function

    ''' <summary>
    ''' Saves the current order values into the Old* columns of the row with this broker order id.
    ''' It must run before a modify or cancel is sent, because GetBackEarlierOrderValues and the
    ''' ExchRej branch of UpdateConfByExch restore from these columns. Without it they would read
    ''' empty values.
    ''' </summary>
    Public Sub UpdateBeforeModifyCancel(ByVal lBOI As ULong)
        Try
            Dim strCondn As String
            strCondn = String.Format("BrokerOrderID='{0}'", lBOI)
            ' One UPDATE copies every field. SQL evaluates each right-hand side against the row as
            ' it stood before the statement, so all Old* values come from the same moment.
            Dim Qry As String = "UPDATE Orders SET OldOrderStatus=Status, OldOrderQty=OrderQty, OldDiscQty=DiscQty, OldRate=Rate" & _
                                "                 , OldPendQty=PendQty, OldWithSL=WithSL, OldTriggerRate=TriggerRate" & _
                                "                 , OldBrokerOrderID=BrokerOrderID, OldTIF=TimeInForce, OldVD=ValidityDate" & _
                                "                 , OldAtMkt=AtMkt WHERE " & strCondn
            SQLite.ExecuteNonQuery(Qry)
        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Changes an order's product type. The message is built first, so MsgStr4ProdType sees the
    ''' row's previous ProdType. It returns that message, or an empty string when no row matches or
    ''' on error.
    ''' </summary>
    Public Function UpdateProdType(ByVal stRecd As GalneVex.Custom.ChgProdTypeConf, _
                                   ByRef dr As DataRow) As String

        Try

            Dim dt As DataTable
            Dim sSQL, strCondn As String
            Dim bData() As Byte
            Dim data As Dictionary(Of String, Object)
            Dim oldOrdReq As GalneVex.Custom.OrderRequest
            Dim objMsgs As clsMsgs

            strCondn = String.Format("BrokerOrderID='{0}'", stRecd.BrokerOrderID.ToString)
            sSQL = "SELECT * FROM Orders WHERE " & strCondn
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                dr = dt.Rows(0)
                oldOrdReq = Bytes2OrdReq(dr("UserData"))

                dr.BeginEdit()
                objMsgs = New clsMsgs
                ' The result is held in the function-name variable and returned after the table
                ' update.
                UpdateProdType = objMsgs.MsgStr4ProdType(dr, stRecd)

                dr("ProdType") = stRecd.ProdType
                oldOrdReq.ProdType = stRecd.ProdType

                data = New Dictionary(Of String, Object)
                data.Add("ProdType", Conv2Str(stRecd.ProdType))

                bData = Struct2Bytes(oldOrdReq)
                dr("UserData") = bData
                data.Add("UserData", bData)

                SQLite.Update("Orders", data, strCondn)
                Return UpdateProdType
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
        Return String.Empty

    End Function

    ''' <summary>
    ''' Fills names for orders stored without one. Each distinct ScripCode whose Name is null or
    ''' empty is looked up in the scrip master, and one UPDATE per token is queued on a separate
    ''' Books.DB connection. The file sits in a folder named from the user id and the current date
    ''' in yyMMdd form. The queued statements run together in BulkQuery.
    ''' </summary>
    Public Sub UpdateScripName()
        Try
            Dim dt As DataTable
            Dim sSQL As String
            Dim objSQLDB As clsSQLiteDB
            Dim dr As DataRow
            Dim sName As String
            Dim uToken As UInteger

            sSQL = "SELECT DISTINCT ScripCode FROM Orders WHERE ifnull(Name,'')=''"
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                objSQLDB = New clsSQLiteDB("Books.DB", m_sUserID & "\" & GetDate().ToString("yyMMdd"))
                For Each dr In dt.Rows
                    ' ScripCode is declared Real, so it is converted to an unsigned integer token
                    ' before the lookup and in the WHERE clause.
                    uToken = Conv2UInt(dr("scripcode"))
                    sName = g_objScripMaster.GetSymbol(uToken, "L")
                    ' Quotes in the symbol are doubled, and every row with that token is renamed
                    ' at once.
                    sSQL = "UPDATE Orders SET Name='" & Replace(sName, "'", "''") & "' WHERE ScripCode=" & uToken
                    objSQLDB.PrepareBulkQuery("Orders", sSQL)
                Next
                objSQLDB.BulkQuery()
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every row in the book. It returns an empty array instead of Nothing when there are no rows
    ''' or on error, so callers can loop over the result without a null check.
    ''' </summary>
    Public Function GetAllOrders() As DataRow()

        Dim dt As DataTable
        Dim sSQL As String

        Try

            sSQL = "SELECT * FROM Orders"
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return dt.Select("1=1")

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return New DataRow() {}

    End Function

    ''' <summary>
    ''' Looks up an order by exchange order id and returns its broker order id, market flag,
    ''' stop-loss flag and status through the ByRef arguments. When no row matches, the arguments
    ''' keep the values the caller passed in.
    ''' </summary>
    Public Sub GetOrderDet(ByVal sExchOrdID As String, ByRef lBOI As ULong, ByRef bAtMkt As Boolean, ByRef bWithSL As Boolean, Optional ByRef sCurrStatus As String = "")

        Dim dt As DataTable
        Dim dr As DataRow
        Dim sSQL As String

        Try

            sSQL = "SELECT * FROM Orders WHERE ExchOrderID='" & Replace(sExchOrdID, "'", "''") & "'"
            dt = SQLite.GetDataTable(sSQL)

            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                dr = dt.Rows(0)
                lBOI = Conv2ULng(dr("BrokerOrderID"))
                bAtMkt = (Conv2Str(dr("AtMkt")) = "Y")
                bWithSL = (Conv2Str(dr("WithSL")) = "Y")
                sCurrStatus = Conv2Str(dr("Status"))
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Orders that are live at the exchange or about to be: placed, partly executed, modified,
    ''' stop-loss triggered or sent to exchange. It returns an empty array when none match.
    ''' </summary>
    Public Function GetAllPendingOrders() As DataRow()

        Dim dt As DataTable
        Dim sSQL As String

        Try

            sSQL = "Status='Placed' OR Status='Partly Executed' OR Status='Modified' OR Status='Placed' OR Status='StopLoss Triggered' OR Status='Sent to Exchange'"
            sSQL = "SELECT * FROM Orders WHERE " & sSQL
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return dt.Select("1=1")

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return New DataRow() {}

    End Function

    ''' <summary>
    ''' Orders waiting for a broker or exchange answer, in any of four early statuses.
    ''' OrdersPendingConf counts these rows.
    ''' </summary>
    Public Function GetAllOrdersPendingConf() As DataRow()

        Dim dt As DataTable
        Dim sSQL As String

        Try

            sSQL = "Status='Sent to Broker' OR Status='Received by Broker' OR Status='Sent to ExchConn' OR Status='Sent to Exchange'"
            sSQL = "SELECT * FROM Orders WHERE " & sSQL
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return dt.Select("1=1")

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return New DataRow() {}

    End Function

    ''' <summary>
    ''' ScripCode of the order with this broker order id. When no row matches, the result depends on
    ''' Conv2UInt of an empty scalar. After a logged exception the function reaches its end and
    ''' returns 0, the default for UInteger.
    ''' </summary>
    Public Function GetTokenNo(ByVal lBOI As Long) As UInteger

        Dim sSQL As String

        Try

            sSQL = "SELECT ScripCode FROM Orders WHERE BrokerOrderID='" & lBOI & "'"
            Return Conv2UInt(SQLite.ExecuteScalar(sSQL))

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Function

    ''' <summary>
    ''' LocalOrderID for a broker order id. After a logged exception it returns 0, the Integer
    ''' default.
    ''' </summary>
    Public Function GetLocalOrderID(ByVal lBOI As Long) As Integer

        Dim sSQL As String

        Try

            sSQL = "SELECT LocalOrderID FROM Orders WHERE BrokerOrderID='" & lBOI & "'"
            Return Conv2Int(SQLite.ExecuteScalar(sSQL))

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Function

    ''' <summary>
    ''' Live orders whose stored rate equals the given price exactly. The Single is joined into the
    ''' SQL as its string form.
    ''' </summary>
    Public Function GetPendingOrdersByPrice(ByVal sngRate As Single) As DataRow()

        Dim dt As DataTable
        Dim sSQL As String

        Try

            sSQL = "(Status='Placed' OR Status='Partly Executed' OR Status='Modified' OR Status='Placed' OR Status='StopLoss Triggered') and Rate=" & sngRate
            sSQL = "SELECT * FROM Orders WHERE " & sSQL
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return dt.Select("1=1")

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return New DataRow() {}

    End Function

    ''' <summary>
    ''' Rebuilds the request stored in UserData for a broker order id. It returns the type's default
    ''' when the scalar is Nothing or on error.
    ''' </summary>
    Public Function GetOrdReq(ByVal lBOI As ULong) As GalneVex.Custom.OrderRequest

        Dim sSQL As String
        Dim bt() As Byte

        Try

            sSQL = "SELECT UserData FROM Orders WHERE BrokerOrderID='" & lBOI & "'"
            bt = SQLite.ExecuteScalar(sSQL)
            If Not bt Is Nothing Then
                Return Bytes2OrdReq(bt)
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Function

    ''' <summary>
    ''' Deserializes a UserData blob into an OrderRequest. IIf evaluates both of its value
    ''' arguments, so Bytes2Struct runs twice on every call.
    ''' </summary>
    Public Function Bytes2OrdReq(ByVal Bytes() As Byte) As GalneVex.Custom.OrderRequest
        Try
            Dim OrdReq As New GalneVex.Custom.OrderRequest
            Return IIf(Bytes2Struct(Bytes, OrdReq.GetType) Is Nothing, Nothing, CType(Bytes2Struct(Bytes, OrdReq.GetType), GalneVex.Custom.OrderRequest))
        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Function

    ''' <summary>
    ''' Finds the first live order (placed, modified or partly executed) on the given side at
    ''' exactly this price. The request is rebuilt from the row's columns through dr2OrdReq, not
    ''' from UserData.
    ''' </summary>
    Public Function GetOrdReq(ByVal OrdTyp As GalneVex.Custom.eOrderType, ByVal sngOrdPrice As Single) As GalneVex.Custom.OrderRequest

        Dim sSide As String
        Dim sSQL As String
        Dim dt As DataTable

        Try

            ' The side letter is derived as OnPlace derives it, so it matches the stored BS value.
            sSide = GalneVex.Custom.GetOrderType(OrdTyp).Substring(0, 1)
            sSQL = "BS='" & sSide & "' AND Rate=" & sngOrdPrice & " AND (Status='Placed' or Status='Modified' or Status='Partly Executed') "
            sSQL = "SELECT * FROM Orders WHERE " & sSQL
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dr2OrdReq(dt.Rows(0))
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds an OrderRequest from an Orders row and the scrip master's contract details for its
    ''' token. The contract supplies segment, symbol, series, expiry, strike and lot size, and the
    ''' columns supply everything else. Y/N flags are compared case-insensitively. An exception
    ''' stops the fill part way, and the partly filled request is still returned.
    ''' </summary>
    Public Function dr2OrdReq(ByVal dr As DataRow) As GalneVex.Custom.OrderRequest

        Dim OrdReq As New GalneVex.Custom.OrderRequest
        Dim uToken As UInteger
        Dim sOB As String
        Dim scrip As ContDetails

        Try

            OrdReq.ReqType = Conv2Int(dr("RequestType"))
            uToken = Conv2UInt(dr("ScripCode"))
            scrip = g_objScripMaster.GetContDetails(uToken)
            OrdReq.Segment = scrip.Segment

            sOB = Conv2Str(dr("BS"))
            ' A BS value other than "B" or "S" leaves OrderType at the new struct's default.
            If sOB = "B" Then OrdReq.OrderType = GalneVex.Custom.eOrderType.Buy
            If sOB = "S" Then OrdReq.OrderType = GalneVex.Custom.eOrderType.Sell

            OrdReq.Token = uToken
            OrdReq.Symbol = scrip.Symbol
            OrdReq.ScripName = scrip.Name
            OrdReq.Series = scrip.Series
            OrdReq.InstType = scrip.InstType
            OrdReq.UnderlyingType = scrip.UndType
            OrdReq._ExpiryDate = scrip._Expiry
            OrdReq.StrikePrice = scrip.StrikePrice

            OrdReq.Qty = Conv2Int(dr("OrderQty"))
            OrdReq.DiscQty = Conv2Int(dr("DiscQty"))
            OrdReq.LimitPrice = Conv2Sng(dr("Rate"))
            OrdReq.TriggerPrice = Conv2Sng(dr("TriggerRate"))

            OrdReq.AtMarket = (Conv2Str(dr("AtMkt")).ToUpper = "Y")
            OrdReq.StopLoss = (Conv2Str(dr("WithSL")).ToUpper = "Y")
            OrdReq.IOC = (Conv2Str(dr("IOC")).ToUpper = "Y")
            OrdReq.ProdType = Conv2Int(dr("ProdType"))
            OrdReq.AfterHours = (Conv2Str(dr("AfterHours")).ToUpper = "Y")

            OrdReq.ClientCode = Conv2Str(dr("ClientCode"))
            OrdReq.OrderRequesterCode = Conv2Str(dr("OrderReqCode"))
            OrdReq.LocalOrderID = Conv2UShort(dr("LocalOrderID"))
            OrdReq._LocalOrderTime = Conv2Int(dr("LocalOrderTime"))
            OrdReq.BrokerOrderID = Conv2ULng(dr("BrokerOrderID"))
            OrdReq._BrokerOrderTime = Conv2Int(dr("BrokerOrderTime"))
            OrdReq.LocalStratID = Conv2UShort(dr("LocalStratID"))
            OrdReq.StratID = Conv2UShort(dr("StratID"))
            OrdReq.Status = Conv2Str(dr("Status"))
            OrdReq.Msg = Conv2Str(dr("Reason"))
            OrdReq.SLTriggered = (Conv2Str(dr("SLTrgrd")).ToUpper = "Y")

            ' The exchange order id goes back to IMOrderID or the numeric ExchOrderID by the same
            ' segment rule used when the row was written.
            If scrip.Segment = GalneVex.Custom.ExchSegment.NSECurr OrElse scrip.Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse scrip.Segment = GalneVex.Custom.ExchSegment.BSEFO Then
                OrdReq.IMOrderID = CStr(dr("ExchOrderID"))
            Else
                OrdReq.ExchOrderID = Conv2ULng(dr("ExchOrderID"))
            End If

            OrdReq._ExchOrderTime = Conv2Int(dr("LastExchTime"))
            OrdReq._LastModifiedTime = Conv2Int(dr("LastModifiedTime"))
            OrdReq.TrdQty = Conv2Int(dr("TradedQty"))
            OrdReq.PendQty = Conv2Int(dr("PendQty"))
            OrdReq.OldQty = Conv2Int(dr("OldOrderQty"))
            OrdReq.NNFField = Conv2Lng(dr("NNFField"))
            OrdReq.TimeInForce = Conv2Int(dr("TimeInForce"))

            OrdReq.MarketLot = scrip.MktLot

            OrdReq.PreOpen = (Conv2Str(dr("PreOpen")).ToUpper = "Y")
            OrdReq.ECIP = Conv2Str(dr("ECIP"))
            OrdReq.TerminalID = Conv2Str(dr("TerminalID"))
            OrdReq._ValidityDate = Conv2Int(dr("ValidityDate"))
            ' AppID is narrowed to a Byte, so a stored value outside 0 to 255 throws and stops the
            ' rebuild at this point.
            OrdReq.AppID = CByte(Conv2Int(dr("AppID")))

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return OrdReq

    End Function

    ''' <summary>
    ''' Stored rate of the order with this exchange order id, as a Single.
    ''' </summary>
    Public Function GetOrderPrice(ByVal sIMOrdID As String) As Single

        Dim sSQL As String

        Try

            sSQL = "SELECT rate FROM Orders WHERE ExchOrderId='" & Replace(sIMOrdID, "'", "''") & "'"
            Return Conv2Sng(SQLite.ExecuteScalar(sSQL))

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Function

    ''' <summary>
    ''' Status of the order with this exchange order id. It returns an empty string on error.
    ''' </summary>
    Public Function GetOrderStatus(ByVal sIMOrdID As String) As String

        Dim sSQL As String

        Try

            sSQL = "SELECT Status FROM Orders WHERE ExchOrderId='" & Replace(sIMOrdID, "'", "''") & "'"
            Return Conv2Str(SQLite.ExecuteScalar(sSQL))

        Catch Ex As Exception
            ErrorLog(Ex)
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Returns the smaller of the latest broker order time and the latest exchange time in the
    ''' book. For example, maxima of 36000 and 35990 return 35990. After a logged exception the
    ''' function returns 0.
    ''' </summary>
    Public Function GetMaxBOEOTime() As Integer

        Dim dt As DataTable
        Dim dr As DataRow
        Dim sSQL As String

        Try

            sSQL = "SELECT Max(BrokerOrderTime) BOT, Max(LastExchTime) EOT FROM Orders"
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                dr = dt.Rows(0)
                Dim BOT As Integer = Conv2Int(dr("BOT"))
                Dim EOT As Integer = Conv2Int(dr("EOT"))
                Return Math.Min(BOT, EOT)
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Function

    ''' <summary>
    ''' NNFField of the order with this exchange order id, converted to a 64-bit integer.
    ''' </summary>
    Public Function GetNNFField(ByVal sEOI As String) As Long

        Dim sSQL As String

        Try

            sSQL = "SELECT NNFField FROM Orders WHERE ExchOrderId='" & Replace(sEOI, "'", "''") & "'"
            Return Conv2Int64(SQLite.ExecuteScalar(sSQL))

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Function

    ''' <summary>
    ''' First row with this broker order id, or Nothing when none matches or on error.
    ''' </summary>
    Public Function GetOrderRow(ByVal lBOI As ULong) As DataRow

        Dim dt As DataTable
        Dim sSQL As String

        Try

            sSQL = "SELECT * FROM Orders WHERE BrokerOrderID=" & lBOI
            dt = SQLite.GetDataTable(sSQL)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return dt.Rows(0)

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' All five CreateMsgStr overrides pass their arguments to the base class unchanged, so
    ''' messages are formatted in one place.
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.OrderConf, _
                                           ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                           ByVal TIF As GalneVex.Custom.eTimeInForce, _
                                           ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr)
    End Function

    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.ExchConf, _
                                               ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                               ByVal TIF As GalneVex.Custom.eTimeInForce, _
                                               ByVal dr As DataRow, _
                                               Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr, bIOC)
    End Function

    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.MkttoLimit, _
                                           ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                           ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, dr)
    End Function

    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.TradeConf, _
                                           ByVal MsgCd As GalneVex.Custom.MessageCodes, _
                                           ByVal dr As DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, dr)
    End Function

    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.MsgDetail, _
                                           ByVal MsgCd As GalneVex.Custom.MessageCodes) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd)
    End Function

    ''' <summary>
    ''' Creates the Orders table from a list of column name and type pairs, but only when the table
    ''' does not already exist. Each pair becomes "[Name] Type," and the trailing comma is cut
    ''' before the pairs are wrapped in CREATE TABLE Orders ( ... ). The Old* columns hold the
    ''' snapshot used to roll back failed modifies and cancels, and UserData holds the serialized
    ''' request.
    ''' </summary>
    Public Sub CreateOrdersTable()

        Dim Cols(,) As Object
        Dim sStr As String
        Dim sbColumns As System.Text.StringBuilder
        Dim i As Integer

        Try

            If TableExists("Orders") = False Then

                Cols = {{"ClientCode", "Text"}, _
                        {"ClientName", "Text"}, _
                        {"Exch", "Text"}, _
                        {"ExchType", "Text"}, _
                        {"ScripCode", "Real"}, _
                        {"Name", "Text"}, _
                        {"BS", "Text"}, _
                        {"OrderQty", "Integer"}, _
                        {"Rate", "Real"}, _
                        {"AtMkt", "Text"}, _
                        {"WithSL", "Text"}, _
                        {"TriggerRate", "Real"}, _
                        {"SLTrgrd", "Text"}, _
                        {"TradedQty", "Integer"}, _
                        {"AvgTrdRate", "Real"}, _
                        {"Status", "Text"}, _
                        {"PendQty", "Integer"}, _
                        {"DiscQty", "Integer"}, _
                        {"BrokerOrderID", "Text"}, _
                        {"BrokerOrderTime", "Integer"}, _
                        {"ExchOrderID", "Text"}, _
                        {"LastExchTime", "Integer"}, _
                        {"LastModifiedTime", "Integer"}, _
                        {"OrderReqCode", "Text"}, _
                        {"IOC", "Text"}, _
                        {"LocalOrderID", "Integer"}, _
                        {"LocalOrderTime", "Integer"}, _
                        {"RequestType", "Integer"}, _
                        {"Reason", "Text"}, _
                        {"ExchReplyCode", "Integer"}, _
                        {"ExchErrorCode", "Integer"}, _
                        {"ExchReasonCode", "Integer"}, _
                        {"AfterHours", "Text"}, _
                        {"AHProcess", "Text"}, _
                        {"OldOrderStatus", "Text"}, _
                        {"OldOrderQty", "Integer"}, _
                        {"OldDiscQty", "Integer"}, _
                        {"OldRate", "Real"}, _
                        {"OldPendQty", "Integer"}, _
                        {"OldWithSL", "Text"}, _
                        {"OldTriggerRate", "Real"}, _
                        {"OldBrokerOrderID", "Text"}, _
                        {"LocalStratID", "Integer"}, _
                        {"StratID", "Integer"}, _
                        {"ProdType", "Integer"}, _
                        {"PreOpen", "Text"}, _
                        {"TerminalID", "Text"}, _
                        {"TimeinForce", "Integer"}, _
                        {"ValidityDate", "Integer"}, _
                        {"OldTIF", "Integer"}, _
                        {"OldVD", "Integer"}, _
                        {"NNFField", "Text"}, _
                        {"ECIP", "Text"}, _
                        {"OldOrder", "Blob"}, _
                        {"OldAtMKT", "Text"}, _
                        {"AppID", "Integer"}, _
                        {"UserData", "Blob"}}

                sbColumns = New System.Text.StringBuilder

                ' GetUpperBound(0) is the index of the last pair, so the loop covers every column,
                ' including UserData.
                For i = 0 To Cols.GetUpperBound(0)
                    sbColumns.Append(String.Format("[{0}] {1},", Cols(i, 0), Cols(i, 1)))
                Next

                sStr = sbColumns.ToString
                ' Removes the comma left after the last column definition.
                sStr = sStr.Substring(0, sStr.Length - 1)
                sStr = "CREATE TABLE Orders (" & sStr & ")"

                SQLite.ExecuteNonQuery(sStr)

            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Empties the book but keeps the table and its columns, unlike the drop in the constructor.
    ''' </summary>
    Public Sub ClearDT()

        Try

            If SQLite.TableExists("Orders") Then
                Dim sQry As String = "DELETE FROM Orders"
                SQLite.ExecuteNonQuery(sQry)
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Restores the values saved by UpdateBeforeModifyCancel into the request struct, the DataRow
    ''' and the update dictionary. The dictionary must not already hold any of the keys added here.
    ''' A duplicate Add throws, and the exception is logged and stops the remaining keys.
    ''' BrokerOrderId is restored in the struct and row but not added to the dictionary, so callers
    ''' add it themselves.
    ''' </summary>
    Private Sub GetBackEarlierOrderValues(ByRef data As Dictionary(Of String, Object), _
                                          ByRef dr As DataRow, _
                                          ByRef OrdReq As GalneVex.Custom.OrderRequest)

        Try
            'Getting Back earlier Order Values
            OrdReq.Status = Conv2Str(dr("OldOrderStatus"))
            OrdReq.Qty = Conv2Int(dr("OldOrderQty"))
            OrdReq.DiscQty = Conv2Int(dr("OldDiscQty"))
            OrdReq.LimitPrice = Conv2Sng(dr("OldRate"))
            OrdReq.PendQty = Conv2Int(dr("OldPendQty"))
            OrdReq.StopLoss = (Conv2Str(dr("OldWithSL")) = "Y")
            OrdReq.TriggerPrice = Conv2Sng(dr("OldTriggerRate"))
            OrdReq.BrokerOrderID = Conv2ULng(dr("OldBrokerOrderID"))
            OrdReq.TimeInForce = Conv2Int(dr("OldTIF"))
            OrdReq.ValidityDate = Conv2Date(dr("OldVD"))
            OrdReq.AtMarket = (Conv2Str(dr("OldAtMkt")) = "Y")

            ' The row takes the restored values. WithSL, TimeInForce and AtMkt are copied straight
            ' from their Old* columns instead of from the struct.
            dr("Status") = OrdReq.Status
            dr("OrderQty") = OrdReq.Qty
            dr("DiscQty") = OrdReq.DiscQty
            dr("Rate") = OrdReq.LimitPrice
            dr("PendQty") = OrdReq.PendQty
            dr("WithSL") = dr("OldWithSL")
            dr("TriggerRate") = OrdReq.TriggerPrice
            dr("BrokerOrderId") = OrdReq.BrokerOrderID
            dr("TimeInForce") = dr("OldTIF")
            dr("ValidityDate") = OrdReq._ValidityDate
            dr("atMkt") = dr("OldAtMkt")

            data.Add("Status", OrdReq.Status)
            data.Add("OrderQty", OrdReq.Qty)
            data.Add("DiscQty", OrdReq.DiscQty)
            data.Add("Rate", OrdReq.LimitPrice)
            data.Add("PendQty", OrdReq.PendQty)
            data.Add("WithSL", Conv2Str(dr("OldWithSL")))
            data.Add("TriggerRate", OrdReq.TriggerPrice)
            data.Add("TimeInForce", Conv2Str(dr("OldTIF")))
            data.Add("ValidityDate", OrdReq._ValidityDate)
            data.Add("AtMkt", Conv2Str(dr("OldAtMkt")))

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Column-to-column restore on a DataRow alone, with no struct and no dictionary, so nothing is
    ''' written to the table. Passing bChgBOI as False keeps the current broker order id.
    ''' </summary>
    Private Sub GetBackEarlierOrderValues(ByRef dr As DataRow, Optional ByVal bChgBOI As Boolean = True)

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
                If bChgBOI Then .Item("BrokerOrderId") = .Item("OldBrokerOrderId")
            End With

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Converts an order confirmation into an OrderRequest for creating a row. A price of 0 marks
    ''' it as a market order, and the pending quantity is the ordered quantity minus what has
    ''' traded. For example, Qty 100 and TrdQty 25 give PendQty 75.
    ''' </summary>
    Private Function OrdConf2OrdReq(ByVal OrdConf As GalneVex.Custom.OrderConf) As GalneVex.Custom.OrderRequest

        Dim OrdReq As New GalneVex.Custom.OrderRequest

        Try

            OrdReq.ReqType = OrdConf.ReqType
            OrdReq.Segment = OrdConf.Segment
            OrdReq.OrderType = OrdConf.OrderType
            OrdReq.Token = OrdConf.Token
            OrdReq.QtyType = OrdConf.QtyType
            OrdReq.Qty = OrdConf.Qty
            OrdReq.LimitPrice = OrdConf.Price
            OrdReq.AtMarket = OrdConf.Price = 0
            OrdReq.ProdType = OrdConf.ProdType
            OrdReq.ClientCode = OrdConf.ClientCode
            OrdReq.OrderRequesterCode = OrdConf.OrderRequesterCode
            OrdReq.BrokerOrderID = OrdConf.BrokerOrderID
            OrdReq.BrokerOrderTime = OrdConf.BrokerOrderTime
            OrdReq.StratID = OrdConf.StratID
            OrdReq.Msg = OrdConf.Msg
            OrdReq.TrdQty = OrdConf.TrdQty
            OrdReq.PendQty = OrdConf.Qty - OrdConf.TrdQty
            OrdReq.NNFField = OrdConf.NNFField
            OrdReq.ExPL = OrdConf.ExPL
            OrdReq.ExerciseOrd = OrdConf.ExerciseOrd
            OrdReq.SecID = OrdConf.SecID
            OrdReq.MarketLot = OrdConf.MarketLot
            OrdReq.ECIP = OrdConf.ECIP
            OrdReq.TerminalID = OrdConf.TerminalID
            OrdReq.ClientType = OrdConf.ClientType
            OrdReq.PreMarket = OrdConf.PreMarket

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try

        Return OrdReq

    End Function

End Class
