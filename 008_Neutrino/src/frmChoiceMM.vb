' A dialog that edits four five-slot rule arrays for one instrument token, saves them in a
' per-user file keyed by token, and also turns order packets into order requests and routes order
' confirmations to a strategy object. Load restores any saved rules for Token, so the caller must
' set Token before showing the form. OK reads the twenty text boxes back, saves, and closes with
' an OK result. PlaceOrder submits a request and records the returned local order id against the
' packet's leg in m_objCMM. The four public On* handlers move onto the UI thread and then pass
' each confirmation to m_objCMM according to its request type and status.
Option Explicit On

Imports ClassLibrary
Imports NSFx = GalneVex.Custom
Imports xCM = xCharts.mdlCommon

Public Class frmChoiceMM
    Dim m_ofrmSelScrip As frmSelScrip
    Dim m_objFS As FormSettings.clsFormSettings

    ''' <summary>
    ''' Holds the BQ, BR, AQ and AR rule arrays. Load may replace it from the saved file, OK writes
    ''' the edited values into it, and callers read it through CMMtoRun after the dialog closes.
    ''' </summary>
    Dim m_CMMtoRun As xCM.CMMToRun
    ''' <summary>
    ''' Instrument token used as the key in the saved file, for symbol and segment lookups, and in
    ''' the window title. It must be set before Load runs.
    ''' </summary>
    Dim m_iToken As UInteger
    ''' <summary>
    ''' Receives every order callback and the local order id recorded for each leg. The order paths
    ''' and confirmation handlers depend on it being set.
    ''' </summary>
    Dim m_objCMM As clsChoiceMM

    Public Sub New()
        m_objFS = New FormSettings.clsFormSettings

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With m_objFS
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
        End With

        ' Comparing ARGB values rather than Color objects matters because .NET Color equality also
        ' compares the colour's name. A black built from ARGB values would not equal Color.Black.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
    End Sub

    Public Property CMMtoRun() As xCharts.mdlCommon.CMMToRun
        Get
            Return m_CMMtoRun
        End Get
        Set(ByVal Value As xCharts.mdlCommon.CMMToRun)
            m_CMMtoRun = Value
        End Set
    End Property

    Public Property Token() As UInteger
        Get
            Return m_iToken
        End Get
        Set(ByVal Value As UInteger)
            m_iToken = Value
        End Set
    End Property

    '-----------
    '   MSGs
    '-----------

#Region "Messages"
    ''' <summary>
    ''' Each delegate matches a public handler's signature, so Invoke can re-enter the same handler
    ''' on the UI thread.
    ''' </summary>
    Private Delegate Sub dgOnOrdErr(ByVal stOrdConf As NSFx.OrderConf)
    Private Delegate Sub dgOnChkdByRMS(ByVal stOrdConf As NSFx.OrderConf)
    Private Delegate Sub dgOnExchConf(ByVal stExchConf As NSFx.ExchConf, ByVal MsgCd As NSFx.MessageCodes)
    Private Delegate Sub dgOnTradeConf(ByVal stTrdConf As NSFx.TradeConf)
#End Region


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Indices 0 to 4 cover the five slots created by ReDim(4) in Load. Control names are
            ' built as prefix plus index, for example "xtbARR3". If a name is not found, reading
            ' Text on Nothing throws; the error is logged and the dialog stays open.
            For i As Integer = 0 To 4
                m_CMMtoRun.BQRules(i) = Conv2Sng(Me.Panel1.Controls.Item("xtbBQR" & i).Text)
                m_CMMtoRun.BRRules(i) = Conv2Sng(Me.Panel1.Controls.Item("xtbBRR" & i).Text)
                m_CMMtoRun.AQRules(i) = Conv2Sng(Me.Panel1.Controls.Item("xtbAQR" & i).Text)
                m_CMMtoRun.ARRules(i) = Conv2Sng(Me.Panel1.Controls.Item("xtbARR" & i).Text)
            Next
            ' The result is set before SaveVars, and SaveVars logs its own errors, so a failed
            ' save still closes the dialog with OK.
            Me.DialogResult = Windows.Forms.DialogResult.OK

            SaveVars()
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Edits typed into the boxes are not copied back. However, m_CMMtoRun may already hold
            ' values restored from the file during Load.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmChoiceMM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Restoring first means saved rules for this token override whatever the caller passed
            ' through CMMtoRun. With no saved entry, the caller's value is kept.
            Call RestoreVars()

            Me.Text = "Parameters for " & g_objScripMaster.GetSymbol(m_iToken, "L") & " [" & m_iToken & "]"

            ' Only BQRules is tested, so the four arrays are treated as allocated together.
            If Not m_CMMtoRun.BQRules Is Nothing Then
                For i As Integer = 0 To 4
                    Me.Panel1.Controls.Item("xtbBQR" & i).Text = m_CMMtoRun.BQRules(i).ToString
                    Me.Panel1.Controls.Item("xtbBRR" & i).Text = m_CMMtoRun.BRRules(i).ToString
                    Me.Panel1.Controls.Item("xtbAQR" & i).Text = m_CMMtoRun.AQRules(i).ToString
                    Me.Panel1.Controls.Item("xtbARR" & i).Text = m_CMMtoRun.ARRules(i).ToString
                Next
            Else
                ' ReDim(4) gives each array five zeroed elements, indices 0 to 4, so OK can store
                ' into them. The text boxes keep their designer text.
                ReDim m_CMMtoRun.BQRules(4)
                ReDim m_CMMtoRun.BRRules(4)
                ReDim m_CMMtoRun.AQRules(4)
                ReDim m_CMMtoRun.ARRules(4)
            End If

            txtCont.Text = g_objScripMaster.GetSymbol(m_iToken, "L")

            xtbBQR0.Focus()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'Place a Buy Order Exch
    Private Overloads Sub PlaceBuyOrd(ByVal OrdPkt As xCM.TinyOrdPkt)
        Try
            ' Zero-quantity packets are dropped here, and PlaceOrder checks again.
            If OrdPkt.OrdQty = 0 Then Exit Sub
            PlaceOrder(OrdPkt)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'Place a Sell Order Exch
    Private Overloads Sub PlaceSellOrd(ByVal OrdPkt As xCM.TinyOrdPkt)

        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub
            PlaceOrder(OrdPkt)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Overloads Sub ModifyOrder(ByVal OrdPkt As xCM.TinyOrdPkt)
        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub

            PlaceOrder(OrdPkt, NSFx.eRequestType.Modify)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' No quantity check here, but PlaceOrder still exits when OrdQty is 0. A cancel packet
    ''' therefore needs a nonzero quantity to be sent.
    ''' </summary>
    Private Overloads Sub CancelOrder(ByVal OrdPkt As xCM.TinyOrdPkt)
        Try
            PlaceOrder(OrdPkt, NSFx.eRequestType.Cancel)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Overloads Sub PlaceOrder(ByVal OrdPkt As xCM.TinyOrdPkt, Optional ByVal ReqTyp As NSFx.eRequestType = NSFx.eRequestType.Place)
        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub

            Dim objOrdReq As NSFx.OrderRequest = Nothing
            objOrdReq.ReqType = ReqTyp
            ' Modify and cancel requests carry the existing order's broker id, exchange id and
            ' exchange time. Both time fields get the packet's ExchTime.
            If objOrdReq.ReqType = NSFx.eRequestType.Modify OrElse objOrdReq.ReqType = NSFx.eRequestType.Cancel Then
                objOrdReq.OldBrokerOrderID = OrdPkt.BrokerOrdID
                objOrdReq.ExchOrderID = CULng(OrdPkt.ExchOrdID)
                objOrdReq._ExchOrderTime = OrdPkt.ExchTime
                objOrdReq._LastModifiedTime = OrdPkt.ExchTime
            End If

            objOrdReq.Segment = g_objScripMaster.GetSegment(OrdPkt.Token)
            objOrdReq.OrderType = OrdPkt.OrdTyp
            objOrdReq.ProdType = NSFx.eProdType.DELIVERY
            objOrdReq.Token = OrdPkt.Token


            ' Only these three segments fill Symbol and DiscQty. The two segments in this branch
            ' disclose the full quantity.
            If objOrdReq.Segment = NSFx.ExchSegment.NSECash OrElse objOrdReq.Segment = NSFx.ExchSegment.NSEFO Then
                objOrdReq.Symbol = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                objOrdReq.Series = g_objScripMaster.GetSeries(OrdPkt.Token)
                objOrdReq.DiscQty = OrdPkt.OrdQty

            ElseIf objOrdReq.Segment = NSFx.ExchSegment.NSECurr Then
                Dim sTmpSymbol As String = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                ' The short symbol is the text before the first space of the long symbol, so "ABC
                ' XYZ" gives "ABC". With no space, IndexOf returns -1 and Substring throws; the
                ' error is logged and no request is sent.
                objOrdReq.Symbol = sTmpSymbol.Substring(0, sTmpSymbol.IndexOf(" "))
                objOrdReq.ScripName = sTmpSymbol
                objOrdReq.SecID = sTmpSymbol
                objOrdReq.InstType = g_objScripMaster.InstType(OrdPkt.Token)

                objOrdReq.UnderlyingType = g_objScripMaster.GetUnderlyingType(OrdPkt.Token)
                objOrdReq._ExpiryDate = CInt(g_objScripMaster.GetValue(OrdPkt.Token, "Expiry"))
                objOrdReq.StrikePrice = CSng(g_objScripMaster.GetValue(OrdPkt.Token, "StrikePrice"))
                If objOrdReq.StrikePrice = 0 Then objOrdReq.StrikePrice = -0.01
                ' This segment sends no disclosed quantity, unlike the branch above.
                objOrdReq.DiscQty = 0
            End If
            objOrdReq.Qty = OrdPkt.OrdQty
            ' A limit of 0 or less is clamped to 0 and, on the next lines, marks the order as at
            ' market. For example, LimitPrice -1 gives LimitPrice 0 and AtMarket True. Any trigger
            ' above 0 marks it as stop loss.
            objOrdReq.LimitPrice = Math.Max(OrdPkt.LimitPrice, 0)
            objOrdReq.TriggerPrice = OrdPkt.TrigPrice
            objOrdReq.AtMarket = (OrdPkt.LimitPrice <= 0)
            objOrdReq.StopLoss = (OrdPkt.TrigPrice > 0)
            objOrdReq.IOC = OrdPkt.IOC
            objOrdReq.ProdType = NSFx.eProdType.DELIVERY
            objOrdReq.AfterHours = False
            objOrdReq.ClientCode = gblVar.ClientCode
            objOrdReq.OrderRequesterCode = gblVar.UserID
            objOrdReq.ProCli = NSFx.eProCli.Client
            objOrdReq.LocalOrderTime = GetDate()
            objOrdReq.StratID = CUShort(OrdPkt.StratID)
            objOrdReq.TrdQty = 0
            objOrdReq.PendQty = OrdPkt.OrdQty
            objOrdReq.MarketLot = g_objScripMaster.GetMarketLot(OrdPkt.Token)
            ' The NNF value comes from the per-segment user info, so the segment must be resolved
            ' before this line.
            objOrdReq.NNFField = Conv2Lng(gblVar.UserInfo(objOrdReq.Segment).UserInfo)

            ' The local id returned by ReqPlaceOrd is stored against the leg. Later rejects and
            ' RMS confirmations that carry a LocalOrderID are passed to m_objCMM with that id.
            Dim iLocalOrdID As Integer = ReqPlaceOrd(objOrdReq)
            m_objCMM.UpdLocalOrdID(OrdPkt.Leg, iLocalOrdID)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SaveVars()
        Try
            Const cFName As String = "ChoiceMM.dat"

            ' One file per user under the startup folder holds the rules for all tokens.
            Dim _FilePath As String = Application.StartupPath & "\" & gblVar.UserID & "\" & cFName
            Dim arrList As New ArrayList

            Dim objFile As New clsFileIO
            ' Element 0 of the list is a Hashtable mapping token to CMMToRun. Any other elements
            ' are written back unchanged.
            objFile.ReadFile2ArrList(_FilePath, arrList)

            If arrList.Count > 0 Then
                Dim stigMap As Hashtable = arrList(0)
                ' Replacing or adding keeps at most one entry per token.
                If stigMap.ContainsKey(m_iToken) Then
                    stigMap.Item(m_iToken) = m_CMMtoRun
                Else
                    stigMap.Add(m_iToken, m_CMMtoRun)
                End If
                arrList(0) = stigMap
            Else
                Dim stigMap As New Hashtable
                stigMap.Add(m_iToken, m_CMMtoRun)
                arrList.Add(stigMap)
            End If

            'Save it
            objFile.SaveArrList2File(arrList, _FilePath)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub RestoreVars()
        Try
            Const cFName As String = "ChoiceMM.dat"

            Dim _FilePath As String = Application.StartupPath & "\" & gblVar.UserID & "\" & cFName
            Dim arrList As New ArrayList

            Dim objFile As New clsFileIO
            objFile.ReadFile2ArrList(_FilePath, arrList)

            ' If the list is empty or the token has no entry, m_CMMtoRun is left as the caller set
            ' it.
            If arrList.Count > 0 Then
                Dim objParamsMap As Hashtable = arrList(0)
                If objParamsMap.ContainsKey(m_iToken) Then
                    ' Keys are boxed UInteger values both here and in SaveVars. A lookup with
                    ' another numeric type would not match.
                    m_CMMtoRun = objParamsMap.Item(Me.m_iToken)
                End If
            End If

            arrList = Nothing

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnOrdErr(ByVal stOrdConf As NSFx.OrderConf)
        Try
            ' A call from another thread re-runs this method through Invoke on the UI thread,
            ' which blocks that thread until it finishes. As a result, m_objCMM is only touched on
            ' the UI thread.
            If Me.InvokeRequired Then
                Dim d As New dgOnOrdErr(AddressOf OnOrdErr)
                Me.Invoke(d, New Object() {stOrdConf})
            Else
                ' This is the only handler that filters by strategy id. The others forward every
                ' message.
                If m_objCMM.StratID = stOrdConf.StratID Then
                    If stOrdConf.ReqType = NSFx.eRequestType.Place Then
                        m_objCMM.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID)
                    ElseIf stOrdConf.ReqType = NSFx.eRequestType.Modify Then
                        m_objCMM.OnModifyReject(stOrdConf.BrokerOrderID)
                    ElseIf stOrdConf.ReqType = NSFx.eRequestType.Cancel Then
                        m_objCMM.OnCancelReject(stOrdConf.OrderType, "", stOrdConf.LocalOrderID)
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnChkdByRMS(ByVal stOrdConf As NSFx.OrderConf)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOnChkdByRMS(AddressOf OnChkdByRMS)
                Me.Invoke(d, New Object() {stOrdConf})
            Else
                ' Status 0 counts as acceptance. Success calls pass an empty exchange id and time
                ' 0, and an accepted cancel is not forwarded.
                If stOrdConf.Status = 0 Then
                    If stOrdConf.ReqType = NSFx.eRequestType.Place Then
                        m_objCMM.OnPlaceSuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
                    ElseIf stOrdConf.ReqType = NSFx.eRequestType.Modify Then
                        m_objCMM.OnModifySuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
                    End If
                Else
                    If stOrdConf.ReqType = NSFx.eRequestType.Place Then
                        ' A place reject here passes 0 as the broker order id, whereas OnOrdErr
                        ' passes the confirmation's BrokerOrderID.
                        m_objCMM.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, 0UL)
                    ElseIf stOrdConf.ReqType = NSFx.eRequestType.Modify Then
                        m_objCMM.OnModifyReject(stOrdConf.BrokerOrderID)
                    ElseIf stOrdConf.ReqType = NSFx.eRequestType.Cancel Then
                        m_objCMM.OnCancelReject(stOrdConf.OrderType, "", stOrdConf.LocalOrderID)
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnExchConf(ByVal stExchConf As NSFx.ExchConf, ByVal MsgCd As NSFx.MessageCodes)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOnExchConf(AddressOf OnExchConf)
                Me.Invoke(d, New Object() {stExchConf, MsgCd})
            Else
                Dim iExchOrderTime As Integer = stExchConf._ExchOrderTime
                If stExchConf.ReqType = NSFx.eRequestType.Place Then
                    If MsgCd = NSFx.MessageCodes.PLACE_SUC Then
                        ' -1 is passed in place of a local order id, leaving the broker and
                        ' exchange ids to identify the order.
                        m_objCMM.OnPlaceSuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString(), iExchOrderTime)
                    ElseIf MsgCd = NSFx.MessageCodes.PLACE_REJ Then
                        m_objCMM.OnPlaceRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString(), iExchOrderTime)
                    End If
                ElseIf stExchConf.ReqType = NSFx.eRequestType.Modify Then
                    ' Modify confirmations are checked against the same PLACE_SUC and PLACE_REJ
                    ' codes. Any other code is ignored.
                    If MsgCd = NSFx.MessageCodes.PLACE_SUC Then
                        m_objCMM.OnModifySuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString(), iExchOrderTime)
                    ElseIf MsgCd = NSFx.MessageCodes.PLACE_REJ Then
                        m_objCMM.OnModifyRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString(), iExchOrderTime)
                    End If
                ElseIf stExchConf.ReqType = NSFx.eRequestType.Cancel Then
                    ' A cancel confirmation is reported as success whatever MsgCd holds.
                    m_objCMM.OnCancelSuccess(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString(), iExchOrderTime)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Public Sub OnTradeConf(ByVal stTrdConf As NSFx.TradeConf)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOnTradeConf(AddressOf OnTradeConf)
                Me.Invoke(d, New Object() {stTrdConf})
            Else
                ' The exchange order id is passed as a string, in the same form OnExchConf uses,
                ' along with the traded quantity, price and exchange trade time.
                m_objCMM.OnTrade(stTrdConf.OrderType, stTrdConf.ExchOrderID.ToString(), stTrdConf.TrdQty, stTrdConf.TrdPrice, stTrdConf._ExchTradeTime)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
