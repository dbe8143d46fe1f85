Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Partial Public Module mdlCommon1

    ''' <summary>
    ''' The net position book has repriced its positions on a new last rate (on its queue worker);
    ''' the open net position windows show the new rate and P&amp;L. ProcessLR marshals to the UI
    ''' thread itself.
    ''' </summary>
    Private Sub g_objNetPosn_LastRateUpdated(ByVal aNPs() As NetPosn) Handles g_objNetPosn.LastRateUpdated
        Try
            If aNPs Is Nothing OrElse aNPs.Length = 0 Then Exit Sub

            If Not g_objFrmNetPosn Is Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then g_objFrmNetPosn.ProcessLR(aNPs)
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.ProcessLR(aNPs)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A market alert's condition is met (frmMarketAlert.ChkAlert, on the UI thread). The message
    ''' goes to the system messages; a pop-up alert shows it in a message box as well, from a pool
    ''' thread so that the quotes keep coming (ShowMktAlertMsg does both when called off the UI
    ''' thread). Each call is handed its own message, as a later alert sets Msg anew while a box is
    ''' still open. An order alert then places its order.
    ''' </summary>
    Private Sub g_objfrmMktAlert_MktAlert(ByVal stAlert As MktAlert, ByVal stMW As MktWatch) Handles g_objfrmMktAlert.MktAlert
        Try
            Dim sMsg As String = stAlert.Message & ""
            If sMsg = String.Empty Then sMsg = stAlert.StdMsg
            sMsg = "Market Alert " & stAlert.AlertNo & ": " & sMsg & " (Last Rate " & stMW.LastRate.ToString & ")"

            If stAlert.Order AndAlso stAlert.Qty > 0 Then sMsg &= ControlChars.NewLine & PlaceAlertOrder(stAlert, stMW)

            If stAlert.Beep Then Interaction.Beep()

            g_objMDINeutrino.Msg = sMsg
            If stAlert.Popup Then
                System.Threading.ThreadPool.QueueUserWorkItem(AddressOf g_objMDINeutrino.ShowMktAlertMsg, sMsg)
            Else
                g_objMDINeutrino.ShowMktAlertMsg(sMsg)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the alert's order: a rise through the alert price (&gt;, &gt;=) buys at the offer, a
    ''' fall (&lt;, &lt;=) sells at the bid; any other condition buys. The touched rate is taken
    ''' when the side has none. Returns the line that tells the user.
    ''' </summary>
    Private Function PlaceAlertOrder(ByVal stAlert As MktAlert, ByVal stMW As MktWatch) As String
        If Not gblVar.RCConnected Then Return "Order not placed: Interactive Server is not connected"

        Dim OrdType As eOrderType = eOrderType.Buy
        If stAlert.PriceCond = eComparisonOper.lt OrElse stAlert.PriceCond = eComparisonOper.lteq Then OrdType = eOrderType.Sell

        Dim stPkt As OrderPacket = PopOrdPkt(stAlert.ScripCode, g_objScripMaster.GetSegment(stAlert.ScripCode), OrdType, stAlert.Qty)
        With stPkt
            .SquareOff = False
            .OrderPlacedFor = stAlert.ClientCode
            .ReqType = eRequestType.Place
            .OrderPrice = If(OrdType = eOrderType.Buy, stMW.OffRate, stMW.BidRate)
            If .OrderPrice = 0 Then .OrderPrice = stMW.LastRate
            .AtMarket = (.OrderPrice = 0)
            gblVar.LocalOrderID = IncrLOI()
            .LocalOrderID = gblVar.LocalOrderID
            .LocalOrderTime = GetDate()
        End With

        Dim stOER As OrderRequest = OrdPkt2OER(stPkt)
        Add2OrdBook(stPkt, stOER)
        Dim sOrd As String = OrdType.ToString & " " & stPkt.OrderQty & " @ " & stPkt.OrderPrice.ToString
        If RequestPlaceOrder(stOER) Then Return "Order sent: " & sOrd
        Return "Order not sent: " & sOrd
    End Function

End Module
