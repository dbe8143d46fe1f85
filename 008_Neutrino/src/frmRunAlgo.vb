' Collects the run settings for a trading algo and either registers a new running algo or replaces
' the settings of one already running. The user picks a stored algo definition and a stock list
' through two list dialogs, then fills in interval, entry order, take-profit and stop-loss
' settings. btnRunAlgo_Click packs these into an AlgoToRun and hands the result to the global
' running-algos collection and its display form. PopForm fills the same controls from an existing
' AlgoToRun for editing and records the algo ID that the run button later uses. A separate button,
' shown for two client codes, builds a fixed series of order requests and sends them from a
' three-second timer, one or two per tick.
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Imports System.IO.FileStream
Imports System.Threading
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlRequests
Imports ClientServer.mdlCommon1
Imports TechStudies.mdlBusLogic
Imports GalneVex.Custom
Imports xCharts.mdlCommon

Public Class frmRunAlgo
    ''' <summary>
    ''' Order requests queued by btnPlaceOrders_Click and sent in order by OnTimerElapsed, which
    ''' reads from index m_iOrd.
    ''' </summary>
    Dim m_OrdReqs() As OrderRequest
    Dim m_Timer As System.Timers.Timer

    ''' <summary>
    ''' Index of the next order in m_OrdReqs to send; reset to 0 whenever the timer is started or
    ''' torn down.
    ''' </summary>
    Dim m_iOrd As Integer = 0
    Dim m_sAlgoName As String = String.Empty
    Dim m_sGrpName As String = String.Empty
    Dim m_objSLAlgo As CollectionMgmt.clsSL
    Dim m_objSLGrps As CollectionMgmt.clsSL
    Dim m_aAlgo(5) As ArrayList 'Output stored in an arraylist of 6 arraylists
    ''' <summary>
    ''' Tokens of the chosen stock list; starts as an empty array, so the loops in btnRunAlgo_Click
    ''' do nothing before a list is loaded.
    ''' </summary>
    Dim m_aTokens(-1) As UInteger
    Dim m_log As ClassLibrary.clsWriteLog
    ''' <summary>
    ''' Set through Editing; when true, the run button updates an existing algo instead of creating
    ''' one.
    ''' </summary>
    Dim m_bEditing As Boolean
    ''' <summary>
    ''' Algo ID set by PopForm and used as the key into g_objRngAlgos when editing.
    ''' </summary>
    Dim m_iEditAlgoID As Integer
    ''' <summary>
    ''' Only the switch from false to true takes effect, and it also disables both load buttons so
    ''' the algo and stock list of the edited algo cannot be swapped. Once true, assigning false
    ''' leaves it true.
    ''' </summary>
    Public Property Editing() As Boolean
        Get
            Return m_bEditing
        End Get
        Set(ByVal bEditing As Boolean)
            If bEditing = True And m_bEditing = False Then
                m_bEditing = bEditing
                btnLoad.Enabled = (False)
                btnLoadSL.Enabled = (False)
            End If
        End Set
    End Property
    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Try
            ' The list object is built once per form and reused, so later clicks reopen the same
            ' per-user algo definition file.
            If m_objSLAlgo Is Nothing Then _
             m_objSLAlgo = New CollectionMgmt.clsSL(Application.StartupPath & "\" & gblVar.UserID & "\AlgoDefn.dat", "")
            m_objSLAlgo.DialogTitle = "Defined Algos"
            m_objSLAlgo.ColumnName = "Algo Name"
            m_objSLAlgo.LoadList()
            ' An empty SelectedKey means the dialog closed without a choice, so the previously
            ' loaded algo and label are kept.
            If m_objSLAlgo.SelectedKey <> String.Empty Then
                ' The stored value is cast to an ArrayList array and replaces the six-list array
                ' declared for m_aAlgo.
                m_aAlgo = CType(m_objSLAlgo.GetValue(m_objSLAlgo.SelectedKey), ArrayList())
                m_sAlgoName = m_objSLAlgo.SelectedKey
                lblAlgo.Text = m_sAlgoName
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub btnLoadSL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadSL.Click
        Dim sFileCust, sFileDefault As String
        Try
            sFileCust = Application.StartupPath & "\" & gblVar.UserID & "\StockList.dat"
            sFileDefault = Application.StartupPath & "\DefaultStockList.dat"
            ' Built once with the per-user file and the shared default file, and reused on later
            ' clicks.
            If m_objSLGrps Is Nothing Then _
             m_objSLGrps = New CollectionMgmt.clsSL(sFileCust, sFileDefault)
            m_objSLGrps.DialogTitle = "StockList"
            m_objSLGrps.ColumnName = "Stock List Name"
            m_objSLGrps.LoadList()
            If m_objSLGrps.SelectedKey <> String.Empty Then
                ' The selected stock list is stored as an array of UInteger tokens; these become
                ' the tokens the new algo watches.
                m_aTokens = CType(m_objSLGrps.GetValue(m_objSLGrps.SelectedKey), UInteger())
                m_sGrpName = m_objSLGrps.SelectedKey
                lblStkList.Text = m_sGrpName
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub btnRunAlgo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunAlgo.Click
        Try

            Dim stAlgoRun As AlgoToRun
            Dim objAlgo As clsAlgo
            Dim iTk As UInteger
            Dim iID As Integer

            ' Market data is subscribed only for a new algo; an edited algo keeps the
            ' subscriptions made when it was first run. Each token gets tick data, then the whole
            ' list is sent for broadcast and pivot watch.
            If m_bEditing = False Then
                For Each iTk In m_aTokens
                    RequestTickData(iTk, 0, 0)
                Next
                RequestBCastData(m_aTokens)
                RequestPivotWatch(m_aTokens)
            End If

            stAlgoRun = New AlgoToRun

            'PlaceOrder Basic Input Param ;like Algo freq ,Maxquantity to place flag IOC and ProCli
            If optPro.Checked Then
                stAlgoRun.ProCli = eProCli.Pro
            Else
                stAlgoRun.ProCli = eProCli.Client
            End If
            stAlgoRun.ClientCode = xtbClientCode.Text
            ' Interval is kept in seconds: with minutes selected, 5 in the box gives 60 * 5 = 300;
            ' with seconds selected, 5 stays 5.
            stAlgoRun.Interval = CInt(IIf(optMins.Checked = True, 60, 1)) * Conv2Int(xtbInt.Text)
            stAlgoRun.MaxQty = Conv2Int(xtbMaxQty.Text)
            stAlgoRun.MaxValue = Conv2Sng(xtbMaxVal.Text)
            stAlgoRun.IOC = chkIOC.Checked
            stAlgoRun.atMkt = optMarket.Checked
            
            ' A limit price type of -1 and a delta of 0 are stored when the order is at market or
            ' no price basis was picked, so a limit choice without a combo selection is saved like
            ' a market order.
            If stAlgoRun.atMkt = False AndAlso Not cmbLimit.SelectedItem Is Nothing Then
                'Get Trigger Price ;then Price for the Buy Order
                stAlgoRun.LimitPriceType = CType(CType(cmbLimit.SelectedItem, ClassLibrary.clsValDescPair).Value, Short)
                stAlgoRun.LimitDelta = Conv2Sng(xtbLmtPerc.Text)
            Else
                stAlgoRun.LimitPriceType = -1
                stAlgoRun.LimitDelta = 0
            End If

            ' The checkbox is worded as a ban, so checked means InitiateShort is False.
            stAlgoRun.InitiateShort = Not chkNoShort.Checked

            'Input TakeProfit
            stAlgoRun.TkProf = Conv2Sng(xtbTP.Text)
            stAlgoRun.TkProfPerc = Conv2Sng(xtbTPPerc.Text)
            stAlgoRun.TPatMkt = optMktTP.Checked
            ' Same rule as the entry order: -1 and 0 unless a limit take-profit has a chosen price
            ' basis.
            If stAlgoRun.TPatMkt = False AndAlso Not cmbLmtTP.SelectedItem Is Nothing Then
                stAlgoRun.TPLmtPriceType = CType(CType(cmbLmtTP.SelectedItem, ClassLibrary.clsValDescPair).Value, Short)
                stAlgoRun.TPLmtDelta = Conv2Sng(xtbLmtTPPerc.Text)
            Else
                stAlgoRun.TPLmtPriceType = -1
                stAlgoRun.TPLmtDelta = 0
            End If

            'StopLosses
            stAlgoRun.StopLoss = Conv2Sng(xtbSL.Text)
            stAlgoRun.SLPerc = Conv2Sng(xtbSLPerc.Text)
            stAlgoRun.SLatMkt = optMktSL.Checked
            ' Same rule again for the stop loss: only a limit stop with a selected price basis
            ' keeps its type and delta.
            If stAlgoRun.SLatMkt = False AndAlso Not cmbLmtSL.SelectedItem Is Nothing Then
                stAlgoRun.SLLmtPriceType = CType(CType(cmbLmtSL.SelectedItem, ClassLibrary.clsValDescPair).Value, Short)
                stAlgoRun.SLLmtDelta = Conv2Sng(xtbLmtSLPerc.Text)
            Else
                stAlgoRun.SLLmtPriceType = -1
                stAlgoRun.SLLmtDelta = 0
            End If
            objAlgo = Nothing

            'Create clsAlgo of the Running Algos
            If m_bEditing Then
                ' When editing, only the run parameters of the algo picked by PopForm's algo ID
                ' are replaced. Its tokens, name and active state stay as they were.
                iID = m_iEditAlgoID
                g_objRngAlgos.item(iID).AlgoToRun = stAlgoRun
            Else
                ' The global counter is bumped before use, so each new algo gets the next unused
                ' ID, and that ID keys both the object and its collection entry.
                g_iAlgoID += 1
                iID = g_iAlgoID
                objAlgo = New clsAlgo(stAlgoRun, m_aAlgo, g_iAlgoID)
                objAlgo.AlgoName = m_sAlgoName
                objAlgo.GrpName = m_sGrpName
                objAlgo.Tokens = m_aTokens
                objAlgo.AlgoID = g_iAlgoID
                ' The algo is added inactive.
                objAlgo.Active = False
                ' Its tokens start in the phase that takes entries (as Stop/Start does).
                objAlgo.StartStrat()

                g_objRngAlgos.Add(g_iAlgoID, objAlgo)
            End If

            ' The running-algos form is recreated if it was never made or has been closed, and is
            ' shown through the MDI parent before the algo is displayed in it.
            If g_ofrmRAlgos Is Nothing OrElse g_ofrmRAlgos.IsDisposed = True Then
                Dim rectBounds As Rectangle = New Rectangle(0, 0, 0, 0)
                g_ofrmRAlgos = New frmRunningAlgos(rectBounds)
                g_objMDINeutrino.ShowForm(g_ofrmRAlgos)
            End If

            ' Both branches set iID, so this shows either the new or the updated algo; the form
            ' then closes itself.
            g_ofrmRAlgos.DispData(g_objRngAlgos.item(iID))
            Me.Close()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub btnPlaceOrders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlaceOrders.Click
        Try
            Dim fRate() As Single, i As Integer
            Dim sOrder() As String
            Dim eBS As eOrderType


            If MsgBox("Place Orders?", g_mbsYesNoQues) = MsgBoxResult.No Then Exit Sub
            ' Any timer from an earlier click is stopped and unhooked first, so two timers never
            ' send from the same m_OrdReqs at once.
            If Not m_Timer Is Nothing Then
                m_Timer.Enabled = False
                RemoveHandler m_Timer.Elapsed, AddressOf OnTimerElapsed
                m_Timer = Nothing
            End If
            m_iOrd = 0
            'Place dummy orders
            If gblVar.ClientCode = "CLIENT1" Then
                fRate = {5100, 5059, 4937, 4855, 4733, 4719, 4774, 4855, 4923, 4950, 5032, 5154, 5086, 5032, 5018, 5005, 4964, 4910, 4964, 5032}
                sOrder = {"B", "S", "B", "S", "B", "S", "B", "S", "B", "S", "B", "S", "B", "S", "B", "B", "S", "B", "S", "B"}

                ' Rates and sides are paired by index, so both arrays must have the same length;
                ' each pair becomes a 50-quantity order for token 52924 at that rate.
                ReDim m_OrdReqs(fRate.Length - 1)
                For i = 0 To fRate.Length - 1
                    If sOrder(i) = "B" Then eBS = eOrderType.Buy Else eBS = eOrderType.Sell
                    m_OrdReqs(i) = CreateOrdPkt(52924, "NIFTY", eBS, 50, fRate(i))

                Next

            Else
                fRate = {5100, 5059, 4937, 4855, 4733, 4719, 4774, 4855, 4869, 4923, 4950, 5032, 5154, 5086, 5032, 5005, 4964, 4910, 4964, 5032}
                sOrder = {"S", "B", "S", "B", "S", "B", "S", "B", "S", "S", "B", "S", "B", "S", "B", "S", "B", "S", "B", "S"}
                ReDim m_OrdReqs(fRate.Length - 1)
                For i = 0 To fRate.Length - 1
                    If sOrder(i) = "B" Then eBS = eOrderType.Buy Else eBS = eOrderType.Sell
                    m_OrdReqs(i) = CreateOrdPkt(52924, "NIFTY", eBS, 50, fRate(i))
                Next
            End If

            ' System.Timers.Timer raises Elapsed on a thread-pool thread, so OnTimerElapsed runs
            ' off the UI thread.
            m_Timer = New System.Timers.Timer()
            'Hook up the Elapsed event for the timer. 
            m_Timer.Interval = 3000 '3 secs
            AddHandler m_Timer.Elapsed, AddressOf OnTimerElapsed
            m_Timer.Enabled = True
            m_Timer.Start()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub frmRunAlgo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The same three value/description objects are added to all three combos, so they
            ' share the items whose Value becomes a limit price type in btnRunAlgo_Click.
            Dim aVal() As ClassLibrary.clsValDescPair = New ClassLibrary.clsValDescPair(2) {}
            aVal(0) = New ClassLibrary.clsValDescPair(eHLC.Close, "Close")
            aVal(1) = New ClassLibrary.clsValDescPair(eHLC.High, "High")
            aVal(2) = New ClassLibrary.clsValDescPair(eHLC.Low, "Low")

            cmbLimit.Items.AddRange(aVal)
            'TP
            cmbLmtTP.Items.AddRange(aVal)
            'SL
            cmbLmtSL.Items.AddRange(aVal)

            ' The log file name holds today's date and whatever algo and group names the fields
            ' hold when the form loads.
            m_log = New ClassLibrary.clsWriteLog(Application.StartupPath & "\ATSLog" & Now.ToString("yyMMdd") & "_" & m_sAlgoName & "_" & m_sGrpName & ".txt")

            ' Checking optMarket raises optMktLmt_CheckedChanged; the panel state is also set
            ' directly below.
            optMarket.Checked = True
            optMktTP.Checked = True
            optMktSL.Checked = True

            pnlLimit.Enabled = optLimit.Checked


            'Place Orders
            btnPlaceOrders.Visible = (gblVar.ClientCode = "CLIENT1" OrElse gblVar.ClientCode = "CLIENT2")

            lblClientCode.Visible = optClient.Checked
            xtbClientCode.Visible = optClient.Checked
            ' Pro is checked after the client code controls are set from optClient; from then on
            ' optPro_CheckedChanged keeps them in step.
            optPro.Checked = True

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles both radio buttons, so the limit panel follows optLimit whichever one changes.
    ''' </summary>
    Private Sub optMktLmt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLimit.CheckedChanged, optMarket.CheckedChanged
        Try
            pnlLimit.Enabled = optLimit.Checked
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Client code entry is shown only for client orders; btnRunAlgo_Click copies the text either
    ''' way.
    ''' </summary>
    Private Sub optPro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPro.CheckedChanged, optClient.CheckedChanged
        Try
            lblClientCode.Visible = optClient.Checked
            xtbClientCode.Visible = optClient.Checked
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try

            'Process the timer elapsed event 
            If m_iOrd >= m_OrdReqs.Length Then
                m_Timer.Enabled = False
                RemoveHandler m_Timer.Elapsed, AddressOf OnTimerElapsed
                m_Timer = Nothing
                m_iOrd = 0
            Else

                ReqPlaceOrd(m_OrdReqs(m_iOrd))
                ' When the next order has the same side, it is sent in the same tick. In the first
                ' list, index 14 sends orders 14 and 15 (both buy), and m_iOrd moves to 16. Only
                ' one extra order is checked, so three in a row take two ticks, and 20 orders with
                ' one pair take 19 ticks.
                If m_OrdReqs.Length > m_iOrd + 1 AndAlso m_OrdReqs(m_iOrd).OrderType = m_OrdReqs(m_iOrd + 1).OrderType Then
                    m_iOrd += 1
                    ReqPlaceOrd(m_OrdReqs(m_iOrd))
                End If

                m_iOrd += 1
                'Disable the Timer and Remove the eventHandler
                If m_iOrd >= m_OrdReqs.Length Then
                    m_Timer.Enabled = False
                    RemoveHandler m_Timer.Elapsed, AddressOf OnTimerElapsed
                    m_Timer = Nothing
                    m_iOrd = 0
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
            ' On any failure the run stops, so the same order is not retried every three seconds.
            If Not m_Timer Is Nothing Then
                m_Timer.Enabled = False
                RemoveHandler m_Timer.Elapsed, AddressOf OnTimerElapsed
                m_Timer = Nothing
                m_iOrd = 0
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds an intraday limit order with no trigger price; returns Nothing if any step throws,
    ''' such as a scrip master lookup.
    ''' </summary>
    Private Function CreateOrdPkt(ByVal iToken As UInteger, ByVal sSymbol As String, ByVal BS As eOrderType, ByVal iQty As Integer, ByVal sngRate As Single) As OrderRequest
        Try
            Dim stOrdReq As New OrderRequest
            stOrdReq.ReqType = eRequestType.OrdInit
            stOrdReq.Segment = ExchSegment.NetPosition 'Networking Position
            stOrdReq.OrderType = BS
            stOrdReq.ProdType = eProdType.IntraDay 'Intraday
            stOrdReq.Token = iToken

            ' Cash orders get the equity series and a disclosed quantity equal to the order
            ' quantity. Other segments take instrument type, expiry and strike from the scrip
            ' master for the token, and a disclosed quantity of 0.
            If stOrdReq.Segment = ExchSegment.NSECash Then
                stOrdReq.Symbol = sSymbol
                stOrdReq.Series = "EQ"
                stOrdReq.DiscQty = iQty
            Else
                stOrdReq.Symbol = sSymbol
                stOrdReq.ScripName = sSymbol
                stOrdReq.SecID = sSymbol
                stOrdReq.InstType = g_objScripMaster.InstType(iToken)
                stOrdReq.UnderlyingType = eUnderlyingType.Stock
                stOrdReq._ExpiryDate = CInt(g_objScripMaster.GetValue(iToken, "Expiry"))
                stOrdReq.StrikePrice = CSng(g_objScripMaster.GetValue(iToken, "StrikePrice"))
                If stOrdReq.StrikePrice = 0 Then stOrdReq.StrikePrice = -0.01
                stOrdReq.DiscQty = 0
            End If
            stOrdReq.Qty = iQty
            stOrdReq.LimitPrice = sngRate
            stOrdReq.TriggerPrice = 0
            stOrdReq.AtMarket = False
            stOrdReq.StopLoss = False
            stOrdReq.IOC = False
            stOrdReq.AfterHours = False
            stOrdReq.ClientCode = gblVar.ClientCode
            stOrdReq.OrderRequesterCode = gblVar.UserID
            stOrdReq.ProCli = eProCli.Client
            stOrdReq.LocalOrderTime = GetDate

            stOrdReq.TrdQty = 0
            stOrdReq.PendQty = 0
            stOrdReq.MarketLot = g_objScripMaster.GetMarketLot(iToken)
            stOrdReq.NNFField = 111111111111001

            CreateOrdPkt = stOrdReq

        Catch ex As Exception
            ErrorLog(ex)
            CreateOrdPkt = Nothing
        End Try
    End Function
    Private Delegate Sub dgPopForm(ByVal stAlgo As AlgoToRun, ByVal sAlgoName As String, ByVal sGrpName As String, ByVal iAlgoID As Integer)
    Public Sub PopForm(ByVal stAlgo As AlgoToRun, ByVal sAlgoName As String, ByVal sGrpName As String, ByVal iAlgoID As Integer)
        Try
            ' Can be called from a non-UI thread; it then re-enters itself on the UI thread
            ' through Invoke, with the arguments in the delegate's parameter order.
            If Me.InvokeRequired Then
                Dim objArr(3) As Object
                objArr(0) = stAlgo
                objArr(1) = sAlgoName
                objArr(2) = sGrpName
                objArr(3) = iAlgoID
                Me.Invoke(New dgPopForm(AddressOf PopForm), objArr)
            Else
                lblAlgo.Text = sAlgoName
                lblStkList.Text = sGrpName
                ' Sets the ID that btnRunAlgo_Click uses to find the algo being edited.
                m_iEditAlgoID = iAlgoID

                ' Reverses the seconds conversion. A stored 300 shows as 5 minutes, and anything
                ' under 60 or not a whole number of minutes shows as seconds.
                If stAlgo.Interval < 60 OrElse stAlgo.Interval Mod 60 <> 0 Then
                    xtbInt.Text = stAlgo.Interval.ToString
                    optSecs.Checked = True
                Else
                    optMins.Checked = True
                    ' This is floating division, but it is only reached for multiples of 60, so
                    ' the text has no fraction.
                    xtbInt.Text = (stAlgo.Interval / 60).ToString
                End If

                ' Both radio buttons are set from the stored ProCli, which also raises
                ' optPro_CheckedChanged to show or hide the client code.
                optPro.Checked = stAlgo.ProCli = eProCli.Pro
                optClient.Checked = stAlgo.ProCli = eProCli.Client
                xtbClientCode.Text = stAlgo.ClientCode

                xtbMaxQty.Text = stAlgo.MaxQty.ToString
                xtbMaxVal.Text = stAlgo.MaxValue.ToString
                chkIOC.Checked = stAlgo.IOC
                optMarket.Checked = stAlgo.atMkt
                optLimit.Checked = Not stAlgo.atMkt
                ' GetHLC turns the stored price type back into the combo's text; a -1 stored for
                ' market orders goes through the same call.
                cmbLimit.Text = GetHLC(stAlgo.LimitPriceType)
                xtbLmtPerc.Text = stAlgo.LimitDelta.ToString

                ' Inverted again to match the ban wording of the checkbox.
                chkNoShort.Checked = Not stAlgo.InitiateShort

                xtbTP.Text = stAlgo.TkProf.ToString
                xtbTPPerc.Text = stAlgo.TkProfPerc.ToString
                optMktTP.Checked = stAlgo.TPatMkt
                cmbLmtTP.Text = GetHLC(stAlgo.TPLmtPriceType)
                xtbLmtTPPerc.Text = stAlgo.TPLmtDelta.ToString

                xtbSL.Text = stAlgo.StopLoss.ToString
                xtbSLPerc.Text = stAlgo.SLPerc.ToString
                optMktSL.Checked = stAlgo.SLatMkt
                cmbLmtSL.Text = GetHLC(stAlgo.SLLmtPriceType)
                xtbLmtSLPerc.Text = stAlgo.SLLmtDelta.ToString
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
