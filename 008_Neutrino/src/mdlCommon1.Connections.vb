' Handles connect and disconnect events for the RC (client handler) and BC (broadcast handler)
' links, and holds helpers used around them. On connect, each handler sets its gblVar connected
' flag, sends the requests that refill books, groups, quotes and messages, and finally reports the
' server state to g_objMDINeutrino.OnConnect. On disconnect, it clears the flag, and for BC also
' empties the pending tick and EoD request lists. Connect2RC and Connect2BC open a link only when
' it is not already up. The ReConnectRC and ReConnectBC flags decide whether an RC connect counts
' as the first one and whether BC must resubscribe every token shown in open MDI child windows,
' which GetTokens gathers. Further helpers cover array joining, token de-duplication, boolean
' parsing, a status circle icon, and opening the spread order and market depth windows.
#Region "Imports"
Imports System.Data.SQLite
#End Region

Partial Module mdlCommon1
#Region "Variables"
    ''' <summary>
    ''' Registry of open market depth windows: OpenMarketDepth asks it CanOpenNew before creating
    ''' one, adds each new window, and quotes its Count in the limit message.
    ''' </summary>
    Public g_objMDWnds As clsMDWnds
    ''' <summary>
    ''' Single shared spread order form; OpenSPDOrderForm reuses it and only creates a new one when
    ''' it is Nothing or disposed.
    ''' </summary>
    Public g_objFrmSpdOrder As frmSpdOrd
    ''' <summary>
    ''' Both request lists are emptied in OnBCDisconnect.
    ''' </summary>
    Public g_alTickDataReqs As ArrayList
    Public g_alEoDDataReqs As ArrayList
    Public g_objSpreadMaster As clsSpreadMaster
    ''' <summary>
    ''' Reset to the current time on every RC connect.
    ''' </summary>
    Public g_LastKeyPressAt As Date
#End Region

#Region "OnRCConnect"
    ''' <summary>
    ''' Called when connection is established with Client handle
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OnRCConnect()

        Try
            gblVar.RCConnected = True
            ' Captured before ReConnectRC is cleared below, so it is True only when this connect
            ' was not flagged as a reconnect; it later gates RestoreWorkSpace.
            Dim bFirstConnect As Boolean = Not gblVar.ReConnectRC

            ' A reconnect only resends the connection packet, while a first connect also requests
            ' user details, incremental scrip master, default groups and groups.
            If gblVar.ReConnectRC Then
                gblVar.ReConnectRC = False
                System.Threading.Thread.Sleep(100)
                SendRCConn()
            Else
                System.Threading.Thread.Sleep(100)
                SendRCConn()
                RequestUserDetails()
                RequestIncrScripMaster()
                RequestDefGroups()
                ReqGroups()
            End If
            g_objMDINeutrino.ShowMsg("Requested Reports (BoD+OrdBk+TrdBk) OnRCConnect", eMsgType.SysMsg, True, False, 0, GalneVex.Custom.ExchSegment.None)
            ' The CFD position and order/trade book requests are sent on every RC connect, first
            ' or repeated.
            RequestCFDPosn("")
            RequestOrdTrdBook(False)
            ' The last workspace comes back once the books it may show exist.
            If bFirstConnect Then g_objMDINeutrino.RestoreWorkSpace()
            ' The Then branch is empty on purpose: disciple, sensi-trg and SRAPL client types skip
            ' RequestMappedClients, and every other type sends it.
            If gblVar.ClientType = eClientTypes.eCT_DISCIPLE OrElse gblVar.ClientType = eClientTypes.eCT_SENSI_TRG OrElse _
                gblVar.ClientType = eClientTypes.eCT_SRAPL Then
            Else
                RequestMappedClients() ''Here Real Time Risk and PnL of all clients is received
            End If
            '****Code Change For Trail close Order
            g_LastKeyPressAt = GetDate()
            '****
            g_objMDINeutrino.OnConnect(eServer.RS_INTRACTV_SERVER, True)
        Catch ex As Exception
            ErrorLog(ex)

        End Try

    End Sub
#End Region

#Region "OnBCConnect"
    Public Sub OnBCConnect()
        Try
            gblVar.BCConnected = True
            System.Threading.Thread.Sleep(100)
            ' On a flagged reconnect, every token shown in open windows is resubscribed in one
            ' request, and the flag is cleared first.
            If gblVar.ReConnectBC = True Then
                gblVar.ReConnectBC = False
                RequestBCastData(GetTokens()) 'start transmission among one and all
            End If

            ' Tokens held in Tokens4BCastReq are sent once, and ReDim to -1 leaves a zero-length
            ' array, so a later connect does not resend them.
            If Information.IsNothing(gblVar.Tokens4BCastReq) = False AndAlso gblVar.Tokens4BCastReq.Length > 0 Then
                Call RequestBCastData(gblVar.Tokens4BCastReq)
                ReDim gblVar.Tokens4BCastReq(-1)
            End If

            ' Each open market depth window asks again for its token's bid/offer data.
            For Each objFrm As Form In g_objMDINeutrino.MdiChildren
                If TypeOf objFrm Is frmMarketDepth Then
                    Dim objMD As frmMarketDepth = objFrm
                    RequestBidOffer(objMD.Token, True)
                End If
            Next

            If Information.IsNothing(gblVar.Tokens4EventsReq) = False AndAlso gblVar.Tokens4EventsReq.Length > 0 Then
                Call RequestEvents(gblVar.Tokens4EventsReq)
                ReDim gblVar.Tokens4EventsReq(-1)
            End If
            ' Tokens4PWReq is sent through RequestEvents, like the events list, and is then
            ' emptied the same way.
            If Information.IsNothing(gblVar.Tokens4PWReq) = False AndAlso gblVar.Tokens4PWReq.Length > 0 Then
                Call RequestEvents(gblVar.Tokens4PWReq)
                ReDim gblVar.Tokens4PWReq(-1)
            End If
            SendUserID()
            RequestIndices()
            RequestMessages()
            ' The live calls grid is cleared right before RequestHOMessages is sent.
            g_objMDINeutrino.ClearLiveCallsGrid()
            Call RequestHOMessages()
            ReqSecMktStatus()
            g_objMDINeutrino.OnConnect(eServer.RS_BCAST_SERVER, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collects tokens from MDI children, matching most forms by Name (case-insensitive) and then
    ''' casting. If a form's Name matches but its type does not, the cast throws and the Catch
    ''' returns an empty array.
    ''' </summary>
    Private Function GetTokens() As UInteger()
        Try

            ' Upper bound -1 gives an empty array, which the loop grows through AddUpUInt32.
            Dim uRet(-1) As UInteger

            For Each objForm As Form In g_objMDINeutrino.MdiChildren
                If objForm.Name.ToUpper() = "frmMarketWatch".ToUpper() Then
                    Dim objMW As frmMarketWatch = objForm
                    ' Market watch token lists are appended unfiltered; UniqueTokens removes
                    ' duplicates at the end.
                    uRet = AddUpUInt32(uRet, objMW.GetTokens())

                ElseIf TypeOf objForm Is frmMarketDepth Then
                    Dim objMD As frmMarketDepth = objForm
                    ' Single-token forms add their token only when it is not present yet.
                    If Array.IndexOf(uRet, objMD.Token) = -1 Then
                        uRet = AddUpUInt32(uRet, New UInteger() {objMD.Token})
                    End If
                ElseIf objForm.Name.ToUpper() = "frmReport".ToUpper() Then
                    Dim objReport As frmReport = objForm
                    uRet = AddUpUInt32(uRet, objReport.GetTokens())

                ElseIf objForm.Name.ToUpper() = "frmSnapQuote".ToUpper() Then
                    Dim objSQ As frmSnapQuote = objForm
                    If Array.IndexOf(uRet, objSQ.Token) = -1 Then
                        uRet = AddUpUInt32(uRet, New UInteger() {objSQ.Token})
                    End If

                ElseIf objForm.Name.ToUpper() = "frmTickList".ToUpper() Then
                    ' A form named frmTickList that is actually an xCharts.frmTickListing is
                    ' skipped.
                    If TypeOf objForm Is xCharts.frmTickListing = False Then
                        Dim objTL As frmTickList = objForm
                        If Array.IndexOf(uRet, objTL.Token) = -1 Then
                            uRet = AddUpUInt32(uRet, New UInteger() {objTL.Token})
                        End If
                    End If
                ElseIf objForm.Name.ToUpper() = "frmBlackScholes".ToUpper() Then
                    ' A Black-Scholes form contributes up to four tokens: future, cash, call and
                    ' put, each checked for presence first.
                    Dim objBS As frmBlackScholes = objForm
                    If Array.IndexOf(uRet, objBS.FutToken) = -1 Then
                        uRet = AddUpUInt32(uRet, New UInteger() {objBS.FutToken})
                    End If
                    If Array.IndexOf(uRet, objBS.CashToken) = -1 Then
                        uRet = AddUpUInt32(uRet, New UInteger() {objBS.CashToken})
                    End If
                    If Array.IndexOf(uRet, objBS.CallToken) = -1 Then
                        uRet = AddUpUInt32(uRet, New UInteger() {objBS.CallToken})
                    End If
                    If Array.IndexOf(uRet, objBS.PutToken) = -1 Then
                        uRet = AddUpUInt32(uRet, New UInteger() {objBS.PutToken})
                    End If
                ElseIf objForm.Name.ToUpper() = "frmTabs".ToUpper() Then
                    ' Only the first control of each tab page is checked, and only if it is a
                    ' frmMarketWatch.
                    If TypeOf objForm Is frmTabsMW Then
                        Dim frm As frmTabsMW = objForm
                        For Each tp As TabPage In frm.tabForms.TabPages
                            If TypeOf tp.Controls(0) Is frmMarketWatch Then
                                Dim objMW As frmMarketWatch = tp.Controls(0)
                                uRet = AddUpUInt32(uRet, objMW.GetTokens())
                            End If
                        Next
                    End If
                ElseIf objForm.Name.ToUpper() = "frmTabsmw".ToUpper() Then
                    If TypeOf objForm Is frmTabsMW Then
                        Dim frm As frmTabsMW = objForm
                        For Each tp As TabPage In frm.tabForms.TabPages
                            If TypeOf tp.Controls(0) Is frmMarketWatch Then
                                Dim objMW As frmMarketWatch = tp.Controls(0)
                                uRet = AddUpUInt32(uRet, objMW.GetTokens())
                            End If
                        Next
                    End If
                End If

            Next

            Return UniqueTokens(uRet)

        Catch ex As Exception
            ErrorLog(ex)
            Return New UInteger() {}
        End Try
    End Function

    Public Function AddUpUInt32(ByVal a1() As UInteger, ByVal a2() As UInteger) As UInteger()
        Try

            ' The result length is the sum of both lengths: for lengths 2 and 3 it is uRet(4),
            ' five slots; two empty inputs give uRet(-1), an empty array. A Nothing input throws,
            ' and an empty array is returned.
            Dim uRet(a1.Length + a2.Length - 1) As UInteger

            Array.Copy(a1, 0, uRet, 0, a1.Length)
            Array.Copy(a2, 0, uRet, a1.Length, a2.Length)

            Return uRet

        Catch ex As Exception
            ErrorLog(ex)
            Return New UInteger() {}
        End Try
    End Function

    Private Function UniqueTokens(ByVal aTokens() As UInteger) As UInteger()
        Try
            Dim uRet(-1) As UInteger
            ' Sorts the caller's array in place, so the result comes out ascending; for example
            ' {7,3,7} sorts to {3,7,7} and yields {3,7}.
            Array.Sort(aTokens)

            For Each uToken As UInteger In aTokens

                ' Each candidate is searched in the growing result, so cost grows with the square
                ' of the token count.
                If Array.IndexOf(uRet, uToken) = -1 Then
                    ReDim Preserve uRet(uRet.Length)
                    uRet(uRet.Length - 1) = uToken
                End If
            Next

            Return uRet

        Catch ex As Exception
            ErrorLog(ex)
            Return New UInteger() {}
        End Try
    End Function
#End Region

#Region "OnRCDisconnect"
    ''' <summary>
    ''' Called when connection with client handle is lost
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OnRCDisconnect()
        Try
            gblVar.RCConnected = False
            ' The UI is left alone while the app is closing or when the main form is gone or
            ' disposed.
            If gblVar.AppClosing = False Then
                If Not g_objMDINeutrino Is Nothing AndAlso g_objMDINeutrino.IsDisposed = False Then
                    g_objMDINeutrino.OnConnect(eServer.RS_INTRACTV_SERVER, False)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region

#Region "OnBCDisconnect"
    ''' <summary>
    ''' Called when connection with broadcast handler is lost
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OnBCDisconnect()
        Try
            gblVar.BCConnected = False
            ' The pending tick and EoD request lists are cleared even during app close, before the
            ' closing check.
            g_alTickDataReqs.Clear()
            g_alEoDDataReqs.Clear()
            If gblVar.AppClosing = False Then
                If Not g_objMDINeutrino Is Nothing AndAlso g_objMDINeutrino.IsDisposed = False Then
                    g_objMDINeutrino.OnConnect(eServer.RS_BCAST_SERVER, False)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    Public Function GetBooleanValue(ByVal pValue As String) As Boolean
        If pValue Is Nothing Then Return False
        ' The comparison ignores case, so "TRUE" gives True, while "1", "yes" or Nothing give
        ' False.
        Return (String.Compare(pValue, "true", True) = 0)
    End Function
    ''' <summary>
    ''' Overload that lets callers pass an already-boolean value through the same call.
    ''' </summary>
    Public Function GetBooleanValue(ByVal pValue As Boolean) As Boolean
        Return pValue
    End Function

    Public Function CheckInternetConnection() As Boolean
        Dim iflags As Integer
        ' Wraps the Windows InternetGetConnectedState call; the connection flags it fills are
        ' discarded.
        Return InternetGetConnectedState(iflags, Nothing)
    End Function

    ''' <summary>
    ''' Draws a 17x17 status icon: a green circle when connected, red otherwise, with an optional
    ''' black outline and an optional character in WhiteSmoke at (3,0). Any exception returns
    ''' Nothing, and the caller owns the returned bitmap.
    ''' </summary>
    Public Function CreateCircle(Optional ByVal bConnected As Boolean = False, Optional ByVal bOutline As Boolean = True, Optional ByVal sChar As String = "") As System.Drawing.Image
        Dim objBmp As Bitmap
        Dim objBrushColor As Color
        Dim objGraph As Graphics

        Try
            objBmp = New Bitmap(17, 17)
            objGraph = Graphics.FromImage(objBmp)
            objGraph.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias


            If bConnected = True Then
                objBrushColor = Color.Green
            Else
                objBrushColor = Color.Red
            End If

            Using br As New System.Drawing.SolidBrush(objBrushColor)
                objGraph.FillEllipse(br, New Rectangle(0, 0, 15, 15))
            End Using
            If bOutline = True Then
                objGraph.DrawEllipse(Pens.Black, New Rectangle(0, 0, 15, 15))
            End If
            If sChar <> "" Then
                Using fnt As New Font("tahoma", 10, FontStyle.Bold)
                    objGraph.DrawString(sChar, fnt, Brushes.WhiteSmoke, 3, 0)
                End Using
            End If
            ' The Graphics object is released before the bitmap is handed out; the bitmap itself
            ' is not disposed here.
            objGraph.Dispose()
            Return objBmp
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Tries to connect to client handler
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Connect2RC()
        Try

            ' No attempt is made without an IP, or while IntPort equals its default value.
            If gblVar.RCH_IP = "" OrElse gblVar.IntPort = Nothing Then
                Exit Sub
            End If


            ' Connects when either the socket or the flag says disconnected; if both say
            ' connected, only the reconnect flag is cleared.
            If g_objRC.IsConnected = False OrElse gblVar.RCConnected = False Then
                If g_objRC.Connect(gblVar.RCH_IP, gblVar.IntPort, True, False, True, True) = False Then
                    MsgBox("Failed to connect to Client Handler")
                End If
            Else
                gblVar.ReConnectRC = False
            End If
        Catch ex As Exception
            ErrorLog(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Tries to connect to broadcast handler
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Connect2BC()
        Try
            If gblVar.BCH_IP = "0.0.0.0" Then Exit Sub

            If g_objBC.IsConnected = False OrElse gblVar.BCConnected = False Then
                ' These three options are set on every connect attempt, before Connect is called.
                g_objBC.PerformDnld = False
                g_objBC.XtremServer = True
                g_objBC.SendCompressedPacketToServer = True
                If g_objBC.Connect(gblVar.BCH_IP, gblVar.BCastPort, True, False, True, True) = False Then
                    MsgBox("Failed to connect to Broadcast Handler")
                End If
            Else
                gblVar.ReConnectBC = False
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub Connect2Neutrino()

        Try
            ' Always targets the local loopback address on port 49675.
            g_oNeutrino.Connect("127.0.0.1", 49675, True, False, True, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Public Function Str2UInt(ByVal value As String) As UInteger
        Try
            ' Numeric text is converted with CType, so "12" gives 12 and "1.5" rounds to 2.
            ' Negative text throws, is logged, and the function falls through returning 0;
            ' non-numeric text returns 0.
            If IsNumeric(value) Then
                Return CType(value, UInteger)
            Else
                Return 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#Region "Spread Order Form"
    Public Sub OpenSPDOrderForm(ByVal ActForm As Form, ByVal OrderType As eSpdOrdType, ByVal rect As Drawing.Rectangle)
        Try
            ' No order form opens while the interactive (RC) link is down.
            If gblVar.RCConnected = False Then
                Call MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                Exit Sub
            End If
            ' The rect is used only when a new instance is created; a reused form keeps its place.
            If g_objFrmSpdOrder Is Nothing OrElse g_objFrmSpdOrder.IsDisposed = True Then
                g_objFrmSpdOrder = New frmSpdOrd(rect)
            End If

            Dim uToken As UInteger = 0
            With g_objFrmSpdOrder

                ' Leg tokens and prices are copied from the active form, chosen by its uppercase
                ' Name; for a tab form, only a frmSpreadMW on the selected tab is used.
                Select Case ActForm.Name.ToUpper()
                    Case "frmTabs".ToUpper(), "frmTabsMW".ToUpper()
                        Dim frmMwTabs As frmTabsMW = ActForm
                        If TypeOf frmMwTabs.tabForms.SelectedTab.Controls(0) Is frmSpreadMW Then
                            Dim frmMwSpd As frmSpreadMW = frmMwTabs.tabForms.SelectedTab.Controls(0)
                            .Leg1Token = frmMwSpd.HotNrMonToken
                            .Leg2Token = frmMwSpd.HotFrMonToken
                            .BidPrice = frmMwSpd.HotBidRate
                            .BidQty = frmMwSpd.HotBidQty
                            .OffQty = frmMwSpd.HotOffQty
                            .OffPrice = frmMwSpd.HotOffRate
                            .LastRate = frmMwSpd.HotLastRate
                        End If
                    Case "frmSpreadMW".ToUpper()
                        Dim frmMwSpd As frmSpreadMW = ActForm
                        .Leg1Token = frmMwSpd.HotNrMonToken
                        .Leg2Token = frmMwSpd.HotFrMonToken
                        .BidPrice = frmMwSpd.HotBidRate
                        .BidQty = frmMwSpd.HotBidQty
                        .OffQty = frmMwSpd.HotOffQty
                        .OffPrice = frmMwSpd.HotOffRate
                        .LastRate = frmMwSpd.HotLastRate
                    Case "frmSpreadMD".ToUpper()
                        Dim objFrmSprdMD As frmSpreadMD = ActForm
                        .Leg1Token = objFrmSprdMD.ContDet.NrMonToken
                        .Leg2Token = objFrmSprdMD.ContDet.FrMonToken
                        .BidPrice = objFrmSprdMD.BidRate
                        .BidQty = objFrmSprdMD.BidQty
                        .OffPrice = objFrmSprdMD.OffRate
                        .OffQty = objFrmSprdMD.OffQty
                        .LastRate = objFrmSprdMD.LastRate
                    Case "frmMarketWatch".ToUpper()
                        Dim objFrmMW As frmMarketWatch = ActForm
                        .Leg1Token = objFrmMW.HotToken
                        ' The hot token is tried as leg 1 first. If no leg 2 is found (0), the hot
                        ' token becomes leg 2 and leg 1 is looked up in reverse. The segment is
                        ' still taken from the hot token, since .Leg1Token holds it at that point.
                        .Leg2Token = g_objSpreadMaster.GetLeg2Token(g_objScripMaster.GetSegment(.Leg1Token), .Leg1Token)

                        If .Leg2Token = 0 Then
                            .Leg2Token = .Leg1Token
                            .Leg1Token = g_objSpreadMaster.GetLeg1Token(g_objScripMaster.GetSegment(.Leg1Token), .Leg2Token)
                        End If

                End Select

                ' The form is shown only with a nonzero Leg1Token and a RequestType equal to
                ' Nothing; otherwise it stays hidden.
                If .Leg1Token <> 0 AndAlso .RequestType = Nothing Then
                    AddHandler .FormClosed, AddressOf OnSPDOrderFormClosed
                    .ReqForm = ActForm
                    .OrderType = OrderType
                    .MdiParent = g_objMDINeutrino
                    .Name = "g_objFrmSpdOrder"
                    .Show()
                    .Focus()
                End If
            End With


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnSPDOrderFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)

        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


#Region "OpenMarketDepth"
    Public Sub OpenMarketDepth(ByVal iToken As UInt32, ByVal stMW As GalneVex.Custom.MktWatch, ByVal rect As Rectangle)
        Try

            ' When the window registry refuses, only the limit message is shown.
            If g_objMDWnds.CanOpenNew() Then

                Dim bExist As Boolean
                Dim objMD As frmMarketDepth


                Dim stSSTB As SSTBValues
                objMD = New frmMarketDepth(rect)
                Dim bReqData As Boolean = False

                With objMD
                    .MdiParent = g_objMDINeutrino
                    bExist = False
                    ' When the form's token differs from iToken, any old token's bid/offer feed is
                    ' dropped, iToken's feed is requested, and its exchange and title are set.
                    If .Token <> iToken Then
                        bReqData = True
                        If .Token <> Nothing Then
                            RequestBidOffer(.Token, False)
                        End If
                        RequestBidOffer(iToken, True)
                        stSSTB = GetSSTBValues(iToken)
                        .Exchange = stSSTB.Exch
                        .ExchType = stSSTB.ExchType
                        .Token = iToken
                        Dim strseries As String = Neutrino.g_objScripMaster.GetSeries(iToken)
                        ' The series suffix is added only when the scrip master returns a
                        ' non-empty series, for example "Market Depth :: [1234] SYMBOL
                        ' (Series:X)".
                        If (strseries <> String.Empty) Then strseries = " (Series:" + strseries + ")"
                        .Text = "Market Depth :: [" & iToken & "] " & Neutrino.g_objScripMaster.GetSymbol(iToken, "L") & strseries
                        bExist = Not IsNothing(stSSTB)

                    End If
                    .Show()
                    .BringToFront()

                    ' The window is registered after Show, so it counts toward the CanOpenNew
                    ' limit from then on.
                    g_objMDWnds.Add(objMD)

                    If bReqData = True Then
                        ' Without a market watch snapshot, or with token 0, broadcast data is
                        ' requested; otherwise the given snapshot fills the form at once.
                        If IsNothing(stMW) = True OrElse stMW.Token = 0 Then
                            RequestBCastData(iToken)
                        Else
                            .ProcessMW_F(stMW)
                        End If
                    End If

                    ' PopSSTB receives the looked-up values only when bExist was set in the
                    ' token-change branch; otherwise the overload without arguments is called.
                    If bExist = True Then
                        .PopSSTB(stSSTB)
                    Else
                        .PopSSTB()
                    End If
                    .Focus()
                End With
            Else
                MsgBox("You can open a maximum of " & g_objMDWnds.Count & " MarketDepth windows only")
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

End Module
