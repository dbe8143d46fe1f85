' Keeps an order book as a DataTable that can be saved to and reloaded from a compressed file, and
' turns order, exchange, trade and market-wide-limit events into readable notification text. Each
' CreateMsgStr overload starts from a template with <<...>> placeholders and replaces them one at
' a time. The values come from the incoming record and, for the OrderConf, ExchConf and TradeConf
' overloads, from the first order row that GetOrderData finds in dt. Those lookups read dt, so the
' table must be loaded through ReadFromFile or the dt property before such messages are built.
' Every CreateMsgStr overload catches its own exceptions and logs them through ErrorLog, so a
' failure shows up as an empty string rather than an exception.
Imports System.IO
Imports ClassLibrary
Imports GalneVex.Custom

Public Class clsReports

    ''' <summary>
    ''' Order rows searched by GetOrderData; the message builders read its BS, OrderQty, TradedQty,
    ''' PendQty, Rate, atMkt, withSL, TriggerRate, Exercise and ExchOrderID columns.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Path used by both SaveDT2File and ReadFromFile; it is set only by the constructor.
    ''' </summary>
    Private m_sFile As String

    ''' <summary>
    ''' Exposes the same table GetOrderData searches, so assigning a new table changes what every
    ''' later message can look up.
    ''' </summary>
    Public Property dt() As DataTable
        Get
            Return m_dt
        End Get
        Set(ByVal Value As DataTable)
            m_dt = Value
        End Set
    End Property

    ''' <summary>
    ''' Waits until no other update holds the book's busy flag, then takes it.
    ''' </summary>
    Protected Shared Sub EnterProcess(ByRef bInProcess As Boolean, ByVal oLock As Object)
        ' The flag is tested and set inside one SyncLock, so two threads sharing oLock cannot both
        ' see False and both take it; Exit Sub inside SyncLock still releases the lock. The flag
        ' is never cleared here, so the caller must set it back to False when done, or every later
        ' caller loops forever.
        Do
            SyncLock oLock
                If Not bInProcess Then
                    bInProcess = True
                    Exit Sub
                End If
            End SyncLock
            ' Sleeps outside the lock so the thread holding the flag can get into the SyncLock and
            ' release it.
            Threading.Thread.Sleep(1)
        Loop
    End Sub

#Region "Constructor"

    ''' <summary>
    ''' Only records the path; nothing is loaded, so dt stays Nothing until ReadFromFile runs or the
    ''' property is assigned.
    ''' </summary>
    Public Sub New(ByVal sFile As String)

        Try
            m_sFile = sFile
        Catch excError As Exception
            ErrorLog(excError)
        End Try

    End Sub

#End Region

    Public Sub SaveDT2File()
        Try
            Dim bytes As Byte()
            Dim oCompDecomp As New clsCompDecomp
            ' The bytes are in whatever format clsCompDecomp produces, so ReadFromFile must use
            ' the same class to turn them back into a table.
            bytes = oCompDecomp.CompressDataTable(m_dt)
            ' FileMode.Create truncates an existing file, so each save replaces the previous
            ' contents entirely.
            Using file As New FileStream(m_sFile, FileMode.Create)
                file.Write(bytes, 0, bytes.Length)
                file.Close()
            End Using
        Catch excError As Exception
            ErrorLog(excError)
        End Try
    End Sub

    Public Sub ReadFromFile()
        Try
            ' A missing file leaves m_dt as it was, which is Nothing on a fresh instance.
            If File.Exists(m_sFile) Then
                Dim bytes As Byte()
                Dim file As New FileStream(m_sFile, FileMode.Open, FileAccess.Read)
                ' ReDim takes an upper bound, so Length - 1 gives exactly Length bytes; a
                ' 2048-byte file gives indexes 0 to 2047.
                ReDim bytes(Conv2Int(file.Length - 1))
                file.Read(bytes, 0, bytes.Length)
                file.Close()
                Dim oCompDecomp As New clsCompDecomp
                m_dt = oCompDecomp.DecompressDataSet(bytes)
                oCompDecomp = Nothing

            End If
        Catch excError As Exception
            ErrorLog(excError)
        End Try
    End Sub

#Region "Create Message Strings"

    ''' <summary>
    ''' Builds the message purely from the request record, with no table lookup, and always ends
    ''' with the fixed text "is Sent to Broker".
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stOER As OrderRequest) As String

        Dim sMsg As String = String.Empty

        Try
            Dim strTemp As String = "ORDER: <<ordreqstr>> your <<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<Scrip>> at <<Rate>> <<SL>> is Sent to Broker"

            ' When a dealer D1 places for client C7, the text reads "ORDER: D1 your ... order
            ' request for C7 to ..."; when both codes match, " <<clcd>>" is removed together with
            ' its leading space so no double gap is left.
            If stOER.OrderRequesterCode <> stOER.ClientCode Then
                strTemp = strTemp.Replace("<<ordreqstr>>", stOER.OrderRequesterCode)
                strTemp = strTemp.Replace("<<clcd>>", "for " & stOER.ClientCode)
            Else
                strTemp = strTemp.Replace("<<ordreqstr>>", stOER.ClientCode)
                strTemp = strTemp.Replace(" <<clcd>>", "")
            End If
            ' Passes status 0; which GetReqType overload runs depends on the declared type of
            ' ReqType.
            strTemp = strTemp.Replace("<<PMC>>", GetReqType(stOER.ReqType, 0))
            strTemp = strTemp.Replace("<<BS>>", stOER.OrderType.ToString.ToUpper)
            strTemp = strTemp.Replace("<<Qty>>", GetQty(stOER.Qty))
            strTemp = strTemp.Replace("<<Rate>>", GetRate(IIf(stOER.AtMarket, "Y", "N").ToString, stOER.LimitPrice))
            ' The pattern includes the trailing space, and GetSL returns either "" or text padded
            ' with its own spaces, so without a stop-loss "at <<Rate>> <<SL>> is" becomes "at Rs.
            ' 05.00 is".
            strTemp = strTemp.Replace("<<SL>> ", GetSL(IIf(stOER.StopLoss, "Y", "N").ToString, stOER.TriggerPrice))
            strTemp = strTemp.Replace("<<Scrip>>", stOER.Symbol)

            sMsg = strTemp

        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sMsg

    End Function

    ''' <summary>
    ''' Confirms a broker-side step for an order, filling side, quantity, rate and stop-loss from
    ''' the matching row in dt, not from the record.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As OrderConf, ByVal MsgCd As MessageCodes, ByVal sSymbol As String) As String


        Dim sMsg As String = String.Empty
        Dim drOrder() As DataRow

        Try

            Dim strTemp As String = "ORDER: <<ordreqstr>> your <<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<Scrip>> at <<Rate>> <<SL>> is <<Action>>"

            If stRecd.OrderRequesterCode <> stRecd.ClientCode Then
                strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.OrderRequesterCode)
                strTemp = strTemp.Replace("<<clcd>>", "for " & stRecd.ClientCode)
            Else
                strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.ClientCode)
                strTemp = strTemp.Replace(" <<clcd>>", "")
            End If
            strTemp = strTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, stRecd.Status))
            ' The exchange id is passed as "0", so the ExchOrderID fallback in GetOrderData only
            ' matches rows whose ExchOrderID text is 0.
            drOrder = GetOrderData(stRecd.LocalOrderID, stRecd.BrokerOrderID, "0", stRecd.Status)
            If drOrder.Length > 0 Then
                ' Exercise requests show the exercise choice and the record's quantity, and drop
                ' the rate and stop-loss parts of the template.
                If stRecd.ExPL Then
                    strTemp = strTemp.Replace("<<BS>>", GetExOrNot(drOrder(0).Item("Exercise").ToString))
                    strTemp = strTemp.Replace("<<Qty>>", GetQty(stRecd.Qty))
                    strTemp = strTemp.Replace("at <<Rate>>", "")
                    strTemp = strTemp.Replace("<<SL>> ", "")
                Else
                    strTemp = strTemp.Replace("<<BS>>", GetBuySell(drOrder(0).Item("BS").ToString))
                    ' Shows what is still open: OrderQty 100 with TradedQty 40 gives "60 shares".
                    strTemp = strTemp.Replace("<<Qty>>", GetQty(CInt(drOrder(0).Item("OrderQty")) - CInt(drOrder(0).Item("TradedQty"))))
                    strTemp = strTemp.Replace("<<Rate>>", GetRate(drOrder(0).Item("atMkt").ToString, CType(drOrder(0).Item("Rate"), Single)))
                    strTemp = strTemp.Replace("<<SL>> ", GetSL(drOrder(0).Item("withSL").ToString, CType(drOrder(0).Item("TriggerRate"), Single)))
                End If
                strTemp = strTemp.Replace("<<Scrip>>", sSymbol)
            Else
                ' With no row found, the <<BS>>, <<Qty>>, <<Scrip>>, <<Rate>> and <<SL>>
                ' placeholders stay literally in the message.
                Debug.Print("Record not found for order with LOI:" & CStr(stRecd.LocalOrderID) & ", BOI:" & CStr(stRecd.BrokerOrderID) & ", status=" & CStr(stRecd.Status))
            End If

            ' Filled even when no row was found, so the outcome text is always present.
            strTemp = strTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg))

            sMsg = strTemp

            ' A nonzero BrokerOrderID converts to True; 0 adds nothing, while 881 appends ".
            ' BrokerOrderID is 881".
            If stRecd.BrokerOrderID Then
                sMsg = sMsg & ". BrokerOrderID is " & stRecd.BrokerOrderID
            End If
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sMsg

    End Function

    ''' <summary>
    ''' Reports an exchange response. When bIOC is True, the text reads as a "Place IOC" request
    ''' that was "cancelled by Exchange".
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As ExchConf, ByVal MsgCd As MessageCodes, ByVal sSymbol As String, Optional ByVal bIOC As Boolean = False) As String


        Dim sMsg As String = String.Empty
        Dim drOrder() As DataRow

        Try

            Dim strTemp As String = "ORDER: <<ordreqstr>> your <<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<Scrip>> at <<Rate>> <<SL>> is <<Action>>. ExchOrderID is <<EOI>>"

            If stRecd.OrderRequesterCode <> stRecd.ClientCode Then
                strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.OrderRequesterCode)
                strTemp = strTemp.Replace("<<clcd>>", "for " & stRecd.ClientCode)
            Else
                strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.ClientCode)
                strTemp = strTemp.Replace(" <<clcd>>", "")
            End If
            strTemp = strTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, stRecd.Status, bIOC))

            ' NCDEX, MCX and MCXSX cash orders match on IMOrderID and other segments on ExchOrderID as
            ' text. LocalOrderID is passed as 0, so only BrokerOrderID or the exchange id can
            ' find the row.
            If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.MCXSXCASH Then
                drOrder = GetOrderData(0, stRecd.BrokerOrderID, stRecd.IMOrderID, stRecd.Status)
            Else
                drOrder = GetOrderData(0, stRecd.BrokerOrderID, stRecd.ExchOrderID.ToString, stRecd.Status)
            End If
            If drOrder.Length > 0 Then
                If stRecd.ExPL Then
                    strTemp = strTemp.Replace("<<BS>>", GetExOrNot(drOrder(0).Item("Exercise").ToString))
                    strTemp = strTemp.Replace("<<Qty>>", GetQty(stRecd.Qty))
                    strTemp = strTemp.Replace("at <<Rate>>", "")
                    strTemp = strTemp.Replace("<<SL>> ", "")
                Else
                    strTemp = strTemp.Replace("<<BS>>", GetBuySell(drOrder(0).Item("BS").ToString))
                    strTemp = strTemp.Replace("<<Qty>>", GetQty(CInt(drOrder(0).Item("OrderQty")) - CInt(drOrder(0).Item("TradedQty"))))
                    strTemp = strTemp.Replace("<<Rate>>", GetRate(drOrder(0).Item("atMkt").ToString, CType(drOrder(0).Item("Rate"), Single)))
                    strTemp = strTemp.Replace("<<SL>> ", GetSL(drOrder(0).Item("withSL").ToString, CType(drOrder(0).Item("TriggerRate"), Single)))
                End If
                strTemp = strTemp.Replace("<<Scrip>>", sSymbol)
                ' The exchange order id shown comes from the table row, not the record; if no row
                ' is found, <<EOI>> stays in the text.
                strTemp = strTemp.Replace("<<EOI>>", drOrder(0).Item("ExchOrderID").ToString)
            End If
            strTemp = strTemp.Replace("<<Action>>", GetAction(MsgCd, stRecd.Status, stRecd.Msg, bIOC))

            sMsg = strTemp

            If stRecd.BrokerOrderID Then
                sMsg = sMsg & ". BrokerOrderID is " & stRecd.BrokerOrderID
            End If
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sMsg

    End Function

    ''' <summary>
    ''' Reports a fill against an order, with the traded price and what remains pending, using the
    ''' matching row in dt.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As TradeConf, ByVal MsgCd As MessageCodes, ByVal sSymbol As String) As String

        Dim sMsg As String = String.Empty
        Dim drOrder() As DataRow

        Try

            Dim strTemp As String = "TRADE CONFIRMATION: <<ordreqstr>> your <<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<Scrip>> at <<Rate>> <<SL>> is Traded at <<TrdRate>>"

            If stRecd.OrderRequesterCode <> stRecd.ClientCode Then
                strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.OrderRequesterCode)
                strTemp = strTemp.Replace("<<clcd>>", "for " & stRecd.ClientCode)
            Else
                strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.ClientCode)
                strTemp = strTemp.Replace(" <<clcd>>", "")
            End If
            strTemp = strTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, 0))
            If stRecd.Segment = ExchSegment.NCDEXComm OrElse stRecd.Segment = ExchSegment.MCXComm OrElse stRecd.Segment = ExchSegment.MCXSXCASH Then
                ' LocalOrderID 0 and status 0 make GetOrderData try BrokerOrderID first, then the
                ' exchange id.
                drOrder = GetOrderData(0, stRecd.BrokerOrderID, stRecd.IMOrderID, 0)
            Else
                drOrder = GetOrderData(0, stRecd.BrokerOrderID, stRecd.ExchOrderID.ToString, 0)
            End If
            If drOrder.Length > 0 Then
                strTemp = strTemp.Replace("<<BS>>", GetBuySell(drOrder(0).Item("BS").ToString))
                ' Shows fill against total without GetQty, e.g. TrdQty 25 of OrderQty 100 gives
                ' "25 of 100" with no "shares".
                strTemp = strTemp.Replace("<<Qty>>", CStr(stRecd.TrdQty) & " of " & drOrder(0).Item("OrderQty").ToString)
                strTemp = strTemp.Replace("<<Scrip>>", sSymbol)
                strTemp = strTemp.Replace("<<Rate>>", GetRate(drOrder(0).Item("atMkt").ToString, CType(drOrder(0).Item("Rate"), Single)))
                strTemp = strTemp.Replace("<<SL>> ", GetSL(drOrder(0).Item("withSL").ToString, CType(drOrder(0).Item("TriggerRate"), Single)))
                ' "#,###.00" groups thousands and keeps two decimals: 1234.5 gives "1,234.50", and
                ' 0.5 gives ".50".
                strTemp = strTemp.Replace("<<TrdRate>>", stRecd.TrdPrice.ToString("#,###.00"))
                ' The pending or fully-traded suffix is added only when a row was found.
                If CInt(drOrder(0).Item("PendQty")) > 0 Then
                    strTemp = strTemp & ". Pending Qty now is " & drOrder(0).Item("PendQty").ToString
                Else
                    strTemp = strTemp & ". Order is now FULLY TRADED"
                End If
            End If

            sMsg = strTemp

            If stRecd.BrokerOrderID Then
                sMsg = sMsg & ". BrokerOrderID is " & stRecd.BrokerOrderID
            End If
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sMsg

    End Function

    ''' <summary>
    ''' Builds from the record alone, with no table lookup; it returns an empty string when
    ''' ClientCode is empty or Token is 0.
    ''' </summary>
    Public Overridable Function CreateMsgStr(ByVal stRecd As MsgDetail, ByVal MsgCd As MessageCodes, ByVal sSymbol As String) As String

        Dim sMsg As String = String.Empty

        Try

            ' OrderMsgs uses the order template; any other code falls through to the trade
            ' template.
            If MsgCd = MessageCodes.OrderMsgs Then
                If stRecd.ClientCode <> "" AndAlso stRecd.Token <> 0 Then
                    Dim strTemp As String = "ORDER: <<ordreqstr>> your <<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<Scrip>> at <<Rate>> <<SL>> is <<Action>>. ExchOrderID is <<EOI>>"
                    If stRecd.OrderRequesterCode <> stRecd.ClientCode Then
                        strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.OrderRequesterCode)
                        strTemp = strTemp.Replace("<<clcd>>", "for " & stRecd.ClientCode)
                    Else
                        strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.ClientCode)
                        strTemp = strTemp.Replace(" <<clcd>>", "")
                    End If
                    strTemp = strTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, 0))
                    ' GetBuySell treats anything but exactly "B" as SELL.
                    strTemp = strTemp.Replace("<<BS>>", GetBuySell(CStr(stRecd.OrderType)))
                    strTemp = strTemp.Replace("<<Qty>>", stRecd.Qty.ToString)
                    strTemp = strTemp.Replace("<<Scrip>>", sSymbol)
                    strTemp = strTemp.Replace("<<Rate>>", GetRate(IIf(stRecd.AtMarket, "Y", "N").ToString, stRecd.LimitPrice))
                    strTemp = strTemp.Replace("<<SL>> ", GetSL(IIf(stRecd.StopLoss, "Y", "N").ToString, stRecd.TriggerPrice))
                    strTemp = strTemp.Replace("<<EOI>>", stRecd.ExchOrderID.ToString)
                    ' The record's Status text is used as the outcome wording as it stands, not
                    ' mapped through GetAction.
                    strTemp = strTemp.Replace("<<Action>>", stRecd.Status)

                    sMsg = strTemp
                End If
            Else
                If stRecd.ClientCode <> "" AndAlso stRecd.Token <> 0 Then
                    Dim strTemp As String = "TRADE CONFIRMATION: <<ordreqstr>> your <<PMC>> order request <<clcd>> to <<BS>> <<Qty>> of <<Scrip>> at <<Rate>> <<SL>> is Traded at <<TrdRate>>"
                    If stRecd.OrderRequesterCode <> stRecd.ClientCode Then
                        strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.OrderRequesterCode)
                        strTemp = strTemp.Replace("<<clcd>>", "for " & stRecd.ClientCode)
                    Else
                        strTemp = strTemp.Replace("<<ordreqstr>>", stRecd.ClientCode)
                        strTemp = strTemp.Replace(" <<clcd>>", "")
                    End If
                    strTemp = strTemp.Replace("<<PMC>>", GetReqType(stRecd.ReqType, 0))
                    strTemp = strTemp.Replace("<<BS>>", GetBuySell(CStr(stRecd.OrderType)))
                    strTemp = strTemp.Replace("<<Qty>>", stRecd.TrdQty & " of " & stRecd.Qty)
                    strTemp = strTemp.Replace("<<Scrip>>", sSymbol)
                    strTemp = strTemp.Replace("<<Rate>>", GetRate(IIf(stRecd.AtMarket, "Y", "N").ToString, stRecd.LimitPrice))
                    strTemp = strTemp.Replace("<<SL>> ", GetSL(IIf(stRecd.StopLoss, "Y", "N").ToString, stRecd.TriggerPrice))
                    ' The traded rate is taken from LimitPrice, as this record carries no separate
                    ' trade price.
                    strTemp = strTemp.Replace("<<TrdRate>>", stRecd.LimitPrice.ToString("#,###.00"))
                    If stRecd.PendQty > 0 Then
                        strTemp = strTemp & ". Pending Qty now is " & stRecd.PendQty.ToString
                    Else
                        strTemp = strTemp & ". Order is now FULLY TRADED"
                    End If

                    sMsg = strTemp
                End If
            End If
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sMsg

    End Function

    Public Overridable Function CreateMsgStr(ByVal stRecd As ExchMessagesNew, ByVal MsgCd As MessageCodes) As String

        Dim sMsg As String = String.Empty

        Try

            ' Returns an empty string unless a scrip name is present and the open-position
            ' percentage is nonzero.
            If stRecd.ScripName <> "" AndAlso stRecd.OPPerc <> 0 Then
                Dim strTemp As String = "<<exch>><<exchtype>><<time>>:MARKET WIDE LIMIT FOR <<scripname>> IS <<mwl>>. OPEN POSITIONS IN <<scripname>> HAVE REACHED <<opperc>>% PERCENT OF THE MARKET WIDE LIMIT."

                strTemp = strTemp.Replace("<<scripname>>", stRecd.ScripName)
                ' Chr turns each code into a single character; these two characters are placed
                ' directly before the timestamp with no separator.
                strTemp = strTemp.Replace("<<exch>>", Chr(stRecd.Exch))
                strTemp = strTemp.Replace("<<exchtype>>", Chr(stRecd.ExchType))
                strTemp = strTemp.Replace("<<mwl>>", stRecd.MWL.ToString)
                strTemp = strTemp.Replace("<<opperc>>", stRecd.OPPerc.ToString)
                ' Replace swaps every occurrence, so <<scripname>> appearing twice is filled both
                ' times; hh gives the hour on a 12-hour clock.
                strTemp = strTemp.Replace("<<time>>", stRecd.MsgDt.ToString("dd-MMM-yyyy hh:mm:ss"))

                sMsg = strTemp
            End If
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sMsg

    End Function

    Private Function GetReqType(ByVal ReqType As GalneVex.Custom.eRequestType, ByVal iStatus As Int16, Optional ByVal bIOC As Boolean = False) As String

        Dim sReqType As String = String.Empty

        Try
            ' Exit Try skips the Select, so an IOC request always reads "Place IOC" whatever
            ' ReqType holds.
            If bIOC Then sReqType = "Place IOC" : Exit Try

            ' Only 0, 1 and 2 are mapped; any other value returns an empty string.
            Select Case CInt(ReqType)
                Case 0
                    sReqType = "Place"
                Case 1
                    sReqType = "Modify"
                Case 2
                    sReqType = "Cancel"
            End Select
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sReqType

    End Function

    ''' <summary>
    ''' Exercise codes add the choice from iStatus: OrderExPlModifyRecdByBroker with status 0 gives
    ''' "Modify Do-not-Excercise", and any other status gives "Modify Exercise". Codes not listed
    ''' return an empty string.
    ''' </summary>
    Private Function GetReqType(ByVal MsgCode As MessageCodes, ByVal iStatus As Int16) As String

        Dim sReqType As String = String.Empty

        Try
            Select Case MsgCode
                Case MessageCodes.OrderPlaceRecdByBroker
                    sReqType = "Place"
                Case MessageCodes.OrderModifyRecdByBroker
                    sReqType = "Modify"
                Case MessageCodes.OrderCancelRecdByBroker
                    sReqType = "Cancel"
                Case MessageCodes.OrderExPlPlaceRecdByBroker
                    sReqType = "Place "
                    If iStatus = 0 Then sReqType &= "Do-not-Excercise" Else sReqType &= "Exercise"
                Case MessageCodes.OrderExPlModifyRecdByBroker
                    sReqType = "Modify "
                    If iStatus = 0 Then sReqType &= "Do-not-Excercise" Else sReqType &= "Exercise"
                Case MessageCodes.OrderExPlCancelRecdByBroker
                    sReqType = "Cancel "
                    If iStatus = 0 Then sReqType &= "Do-not-Excercise" Else sReqType &= "Exercise"
            End Select
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sReqType

    End Function

    ''' <summary>
    ''' Tries up to three filters on dt in turn, each used only if the earlier ones matched nothing,
    ''' and returns an empty array when none match or an exception occurs.
    ''' </summary>
    Private Function GetOrderData(ByVal iLocalOrderID As Int32, ByVal iBrokerOrderID As UInt64, ByVal sExchOrdID As String, ByVal iStatus As Int16) As DataRow()

        Dim drOrder() As DataRow = New DataRow() {}
        Dim sSelect As String

        Try
            sSelect = String.Empty

            'Place, Modify with a BrokerOrderID are looked up by BrokerOrderID
            If Not (iBrokerOrderID <> 0 AndAlso (iStatus = 0 OrElse iStatus = 1)) AndAlso iLocalOrderID <> 0 Then
                ' With LocalOrderID 12 and BrokerOrderID 500, status 2 selects LocalOrderID=12
                ' here, while status 0 or 1 goes straight to BrokerOrderID=500.
                sSelect = "LocalOrderID=" & iLocalOrderID
            ElseIf iBrokerOrderID Then
                sSelect = "BrokerOrderID=" & iBrokerOrderID
            End If

            If sSelect <> String.Empty Then
                ' If dt is Nothing this throws; the exception is logged and the initial empty
                ' array is returned.
                drOrder = dt.Select(sSelect)
            End If
            If drOrder.Length = 0 Then
                ' ExchOrderID is compared as text, and single quotes are doubled so the value
                ' cannot break the DataTable filter expression.
                sSelect = "ExchOrderID='" & Replace(sExchOrdID, "'", "''") & "'"
                drOrder = dt.Select(sSelect)
            End If
            If drOrder.Length = 0 Then
                ' Last resort for when the broker id was preferred but matched nothing; a zero
                ' local id converts to False and is skipped.
                If iLocalOrderID Then
                    sSelect = "LocalOrderID=" & iLocalOrderID
                    drOrder = dt.Select(sSelect)
                End If
            End If

        Catch excError As Exception
            ErrorLog(excError)
        End Try

        ' Callers use only the first element, so with several matches the table's first matching
        ' row wins.
        Return drOrder

    End Function

    Private Function GetBuySell(ByVal sBS As String) As String

        Dim sBuySell As String = String.Empty

        Try
            ' Case-sensitive: "b" or an empty value reads as SELL.
            If sBS = "B" Then sBuySell = "BUY" Else sBuySell = "SELL"
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sBuySell

    End Function

    Private Function GetExOrNot(ByVal sExercise As String) As String

        Dim sExOrNot As String = String.Empty

        Try
            ' Anything other than exactly "Y" reads as "DO NOT Exercise".
            If sExercise = "Y" Then sExOrNot = "Exercise" Else sExOrNot = "DO NOT Exercise"
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sExOrNot

    End Function

    Private Function GetQty(ByVal iQty As Int32) As String

        Dim sQty As String = String.Empty

        Try
            ' 1 gives "1 share"; 0 and every other value take the plural, e.g. "0 shares".
            If iQty = 1 Then sQty = "1 share" Else sQty = CStr(iQty) & " shares"
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sQty

    End Function

    Private Function GetRate(ByVal sAtMkt As String, ByVal sngRate As Single) As String

        Dim sRate As String = String.Empty

        Try
            ' Case-insensitive, so "y" counts. "Y" with 101.5 gives "Market (Rs. 101.50)", "Y"
            ' with 0 gives "Market", and "N" with 5 gives "Rs. 05.00", because "#00.00" pads to
            ' two integer digits.
            If String.Compare(sAtMkt, "Y", True) = 0 Then
                sRate = "Market"
                ' A nonzero Single converts to True, so a zero rate leaves plain "Market".
                If sngRate Then
                    sRate = sRate & " (Rs. " & sngRate.ToString("#00.00") & ")"
                End If
            Else
                sRate = "Rs. " & sngRate.ToString("#00.00")
            End If
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sRate

    End Function

    Private Function GetSL(ByVal sWithSL As String, ByVal sngTriggerRate As Single) As String

        Dim sSL As String = String.Empty

        Try
            If String.Compare(sWithSL, "Y", True) = 0 Then
                ' Leading and trailing spaces are included so the caller can replace "<<SL>> "
                ' with this text without joining words together.
                sSL = " with STOPLOSS at Trigger of Rs. " & sngTriggerRate.ToString("#00.00") & " "
            End If
        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return sSL

    End Function

    ''' <summary>
    ''' Maps a message code to the wording after "is"; codes not listed give an empty string, and
    ''' bIOC affects only the exchange-received group.
    ''' </summary>
    Private Function GetAction(ByVal MsgCode As MessageCodes, ByVal iStatus As Int16, Optional ByVal sMsg As String = "", Optional ByVal bIOC As Boolean = False) As String

        Dim strTemp As String = String.Empty

        Try
            Select Case MsgCode
                Case MessageCodes.OrderPlaceRecdByBroker, MessageCodes.OrderModifyRecdByBroker, MessageCodes.OrderCancelRecdByBroker, MessageCodes.OrderExPlPlaceRecdByBroker, MessageCodes.OrderExPlModifyRecdByBroker, MessageCodes.OrderExPlCancelRecdByBroker
                    ' Uses the global short broker name, so the wording follows whatever that
                    ' global holds at call time.
                    strTemp = "received by " & g_sShortBrokerName
                Case MessageCodes.OrderPlaceRMS, MessageCodes.OrderModifyRMS, MessageCodes.OrderCancelRMS
                    ' Status 0 from RMS means the order passed; any other status shows the
                    ' supplied message text as the reason.
                    If iStatus = 0 Then
                        strTemp = "cleared by RMS and Forwarded to Exchange Connector"
                    Else
                        strTemp = sMsg
                    End If
                Case MessageCodes.OrderPlaceSentToExch, MessageCodes.OrderModifySentToExch, MessageCodes.OrderCancelSentToExch, MessageCodes.SentToExch
                    strTemp = "Sent to Exchange"
                Case MessageCodes.OrderPlaceRecdByExch, MessageCodes.OrderModifyRecdByExch, MessageCodes.OrderCancelRecdByExch, MessageCodes.OrderExPlPlaceRecdByExch, MessageCodes.OrderExPlModifyRecdByExch, MessageCodes.OrderExPlCancelRecdByExch, MessageCodes.ExchConf
                    If bIOC Then
                        strTemp = "cancelled by Exchange"
                    Else
                        strTemp = "confirmed by Exchange"
                    End If
                ' The supplied message is appended as the rejection reason; an empty sMsg leaves
                ' the text ending in "as ".
                Case MessageCodes.OrderPlaceExchReject, MessageCodes.OrderModifyExchReject, MessageCodes.OrderCancelExchReject, MessageCodes.ExchRej
                    strTemp = "Rejected by Exchange as " & sMsg
                Case MessageCodes.OrderExchFreeze, MessageCodes.ExchFreeze
                    strTemp = "Frozen by Exchange"
                Case MessageCodes.KilledByExch, MessageCodes.ExchKilled
                    strTemp = "Killed by Exchange"
                Case MessageCodes.OrderError
                    strTemp = "Rejected by Broker as " & sMsg
            End Select

        Catch excError As Exception
            ErrorLog(excError)
        End Try

        Return strTemp

    End Function

#End Region

End Class
