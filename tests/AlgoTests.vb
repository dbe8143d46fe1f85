Imports System.Reflection
Imports System.Windows.Forms
Imports GalneVex.Custom
Imports Neutrino.mdlCommon1
Imports TechStudies.mdlStruct
Imports Xunit

''' <summary>
''' An algo defined in ATS > Definitions, run by clsAlgo on the ticks the broadcast hands it.
''' The windows' controls are not public, so they are reached by name.
''' </summary>
<Collection("Neutrino start")>
Public Class AlgoTests

    Private Shared Function Member(ByVal o As Object, ByVal sName As String) As Object
        Dim fi As FieldInfo = o.GetType.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If fi IsNot Nothing Then Return fi.GetValue(o)
        Return o.GetType.GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o, Nothing)
    End Function

    ''' <summary>Clicks a criterion button of the definition and fills the criteria window.</summary>
    Private Shared Sub AddCrit(ByVal frm As Neutrino.frmAlgoDefn, ByVal sButton As String, ByVal sStudy As String, ByVal sParams As String,
                               ByVal sStudy1 As String, ByVal sParams1 As String, ByVal iSignal As Integer, ByVal sN As String)
        frm.GetType.GetMethod("btnAlgoC_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {Member(frm, sButton), EventArgs.Empty})
        Dim frmCrit As Form = CType(Member(frm, "m_ofrmAlgoCrit"), Form)
        CType(Member(frmCrit, "cmbStudy"), ComboBox).SelectedItem = sStudy
        CType(Member(frmCrit, "txtParams"), TextBox).Text = sParams
        If sStudy1 IsNot Nothing Then CType(Member(frmCrit, "cmbStudy1"), ComboBox).SelectedItem = sStudy1
        If sParams1 IsNot Nothing Then CType(Member(frmCrit, "txtParams1"), TextBox).Text = sParams1
        Dim cmbSignal As ComboBox = CType(Member(frmCrit, "cmbSignal"), ComboBox)
        For Each p As ClassLibrary.clsValDescPair In cmbSignal.Items
            If CInt(p.Value) = iSignal Then cmbSignal.SelectedItem = p
        Next
        CType(Member(frmCrit, "txtN"), TextBox).Text = sN
        CType(Member(frmCrit, "btnOK"), Button).PerformClick()
    End Sub

    ''' <summary>Closes falling by 1 a bar, then the last one as given.</summary>
    Private Shared Function Ticks(ByVal sngLast As Single) As TickData()
        Dim aTicks(20) As TickData
        For i As Integer = 0 To 19
            aTicks(i).dt = New Date(2026, 12, 15, 9, 15, 0).AddMinutes(i)
            aTicks(i).Close = 100 - i : aTicks(i).Open = aTicks(i).Close : aTicks(i).High = aTicks(i).Close : aTicks(i).Low = aTicks(i).Close
        Next
        aTicks(20).dt = aTicks(19).dt.AddMinutes(1)
        aTicks(20).Close = sngLast : aTicks(20).Open = sngLast : aTicks(20).High = sngLast : aTicks(20).Low = sngLast
        Return aTicks
    End Function

    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    ' The windows are made on the program's window thread, as ATS > Definitions makes them.
    <Fact>
    Public Sub AlgoDefinedWithSMACrossAndRSILevel_MatchesOnlyWhenBothHold()
        m_oSession.LogIn()
        NeutrinoSession.OnUI(Function() DefineAndRun())
    End Sub

    ''' <summary>SMA(2) crosses SMA(4) from below AND RSI(3) is above 50, on the Initiate Long tab.</summary>
    Private Shared Function DefineLong(ByVal frm As Neutrino.frmAlgoDefn) As ArrayList
        AddCrit(frm, "btnMAAlgoC", "SMA", "SMA(2)", "SMA", "SMA(4)", xCharts.mdlCommon.cMA1COBlw, "")
        CType(Member(frm, "btnAND"), Button).PerformClick()
        AddCrit(frm, "btnIndAlgoC", "RSI", "RSI(3)", Nothing, Nothing, xCharts.mdlCommon.cIndAbv, "50")
        Return CType(frm.GetType.GetMethod("Tpg2al", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing), ArrayList)
    End Function

    Private Shared Function DefineAndRun() As Boolean
        Dim frm As New Neutrino.frmAlgoDefn
        Try
            frm.Show()
            Dim alLong As ArrayList = DefineLong(frm)
            Assert.Equal(3, alLong.Count)

            Dim aAlgo(5) As ArrayList
            aAlgo(0) = alLong
            Dim objAlgo As New Neutrino.clsAlgo(New xCharts.mdlCommon.AlgoToRun With {.MaxQty = 1, .atMkt = True}, aAlgo, 1)
            objAlgo.Tokens = New UInteger() {3045}
            objAlgo.StartStrat()
            objAlgo.Active = True
            Dim iOrders As Integer = 0
            AddHandler objAlgo.PlaceBuyOrd, Sub(o) iOrders += 1

            ' Falling closes: no cross and a low RSI, so no order.
            objAlgo.CheckStrat(3045, Ticks(80), New PivotWatchDet)
            Assert.Equal(0, iOrders)
            ' A jump on the last bar: SMA(2) goes from 81.5 under 82.5 to 83.5 over 83, RSI(3) rises.
            objAlgo.CheckStrat(3045, Ticks(86), New PivotWatchDet)
            Assert.Equal(1, iOrders)
        Finally
            frm.Close()
            frm.Dispose()
        End Try
        Return True
    End Function

    ' SMA(2) with SMA(4) and "MA2 is lower than previous 1 bars": on a last close of 83 after falling
    ' closes, SMA(4) falls from 82.5 to 82.25 while SMA(2) rises from 81.5 to 82, so the rule holds.
    <Fact>
    Public Sub AlgoOnSecondAverageLowerThanPrevious_ChecksTheSecondAverage()
        m_oSession.LogIn()
        NeutrinoSession.OnUI(Function()
                                 Dim frm As New Neutrino.frmAlgoDefn
                                 Try
                                     frm.Show()
                                     AddCrit(frm, "btnMAAlgoC", "SMA", "SMA(2)", "SMA", "SMA(4)", xCharts.mdlCommon.cMA2LowerThanPrev, "1")
                                     Dim aAlgo(5) As ArrayList
                                     aAlgo(0) = CType(frm.GetType.GetMethod("Tpg2al", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing), ArrayList)
                                     Dim objAlgo As New Neutrino.clsAlgo(New xCharts.mdlCommon.AlgoToRun With {.MaxQty = 1, .atMkt = True}, aAlgo, 1)
                                     objAlgo.Tokens = New UInteger() {3045}
                                     objAlgo.StartStrat()
                                     objAlgo.Active = True
                                     Dim iOrders As Integer = 0
                                     AddHandler objAlgo.PlaceBuyOrd, Sub(o) iOrders += 1
                                     objAlgo.CheckStrat(3045, Ticks(83), New PivotWatchDet)
                                     Assert.Equal(1, iOrders)
                                 Finally
                                     frm.Close()
                                     frm.Dispose()
                                 End Try
                                 Return True
                             End Function)
    End Sub

    ''' <summary>
    ''' ATS > Stepping Strategy with the scrip added and started on the parameters made from its price,
    ''' as the Parameters window would set them; gives the ladder's StratID.
    ''' </summary>
    Private Function StartLadder(ByVal iToken As UInteger, ByVal fnParams As Func(Of Single, SSToRun)) As Integer
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded, "books")
        ' The shipped layout (beside Neutrino.exe) goes to the test host's program folder as the user's copy.
        IO.Directory.CreateDirectory(IO.Path.Combine(Application.StartupPath, gblVar.UserID))
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StepStratWatch.grd"), IO.Path.Combine(Application.StartupPath, gblVar.UserID, "StepStratWatch.grd"), True)
        Dim frm As Neutrino.frmSSW = NeutrinoSession.OnUI(Function()
                                                               MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuAlgo_SS").PerformClick()
                                                               Return g_ofrmSSW
                                                           End Function)
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgStrat")
        NeutrinoSession.OnUI(Function()
                                 frm.PopulateGrid(New SSDetails() {New SSDetails With {.Token = iToken}})
                                 Return True
                             End Function)
        Dim iRow As Integer = NeutrinoSession.OnUI(Function() grid.Rows.Count - 1)
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() grid(iRow, "LTP") IsNot Nothing), "the scrip's price")
        Return NeutrinoSession.OnUI(Function()
                                        CType(grid.Rows(iRow).UserData, Neutrino.clsStepStrat).StepStratToRun = fnParams(CSng(grid(iRow, "LTP")))
                                        grid.Row = iRow
                                        MdiTests.Ctl(Of Button)(frm, "btnStart").PerformClick()
                                        Return g_iStratID
                                    End Function)
    End Function

    Private Shared Function StratOrders(ByVal iStratID As Integer) As DataRow()
        Return NeutrinoSession.OnUI(Function() g_objOrderBook.GetAllOrders.Where(Function(r) CInt(r("StratID")) = iStratID).ToArray)
    End Function

    ' ATS > Stepping Strategy: a short ladder under the market rests; Stop cancels its live orders.
    <Fact>
    Public Sub SteppingLadder_StopPressed_CancelsItsLiveOrders()
        ' Three sell stops 10% under the price.
        Dim iStratID As Integer = StartLadder(3045, Function(sngLTP) New SSToRun With {
                                                  .Direction = eDirection.Short, .StartLevel = CSng(Math.Round(sngLTP * 0.9)), .StepValue = 0.5, .StepTill = CSng(Math.Round(sngLTP * 0.9)) + 1, .Qty = 1, .QtyChk = 3})
        NeutrinoSession.WaitFor(Function() StratOrders(iStratID).Count(Function(r) CStr(r("Status")) = "Placed") = 3, "the ladder confirmed")
        NeutrinoSession.OnUI(Function()
                                 MdiTests.Ctl(Of Button)(g_ofrmSSW, "btnStop").PerformClick()
                                 Return True
                             End Function)
        NeutrinoSession.WaitFor(Function() StratOrders(iStratID).All(Function(r) CStr(r("Status")) = "Cancelled"), "the ladder cancelled")
    End Sub

    ' ATS > Stepping Strategy: a long ladder about the price, its levels further apart than a tick
    ' moves the price. Once an entry trades, its take-profit (a sell limit 10% under the price, which
    ' trades at the bid) trades in full, and its stop-loss (a sell stop 20% under) is cancelled.
    <Fact>
    Public Sub SteppingExitLeg_TradedInFull_CancelsTheOtherLeg()
        Dim iStratID As Integer = StartLadder(1594, Function(sngLTP) New SSToRun With {
                                                  .Direction = eDirection.Long, .StartLevel = CSng(Math.Round(sngLTP)) - 3, .StepValue = 3, .StepTill = CSng(Math.Round(sngLTP)) + 3, .Qty = 1, .QtyChk = 1,
                                                  .SLAtMkt = True, .SLTrigger = CSng(Math.Round(sngLTP * 0.8)), .TakeProfit1 = CSng(Math.Round(sngLTP * 0.9)), .LossLimit = -100000})
        NeutrinoSession.WaitFor(Function() StratOrders(iStratID).Any(Function(r) CStr(r("BS")) = "S" AndAlso CStr(r("WithSL")) = "N" AndAlso CStr(r("Status")) = "Fully Executed"), "the take-profit traded", 120)
        NeutrinoSession.WaitFor(Function() StratOrders(iStratID).Where(Function(r) CStr(r("BS")) = "S" AndAlso CStr(r("WithSL")) = "Y").All(Function(r) CStr(r("Status")) = "Cancelled"), "the stop-loss cancelled")
    End Sub

    ' ATS > Run Algo: the entry (at market) traded, its take-profit and stop-loss rest 200 away;
    ' Stop cancels both.
    <Fact>
    Public Sub AlgoStoppedWithBothExitLegsPlaced_CancelsBoth()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded, "books")
        Const iToken As UInteger = 11536
        Dim objAlgo As Neutrino.clsAlgo = NeutrinoSession.OnUI(Function()
                                                                  Dim frm As New Neutrino.frmAlgoDefn, aAlgo(5) As ArrayList
                                                                  frm.Show()
                                                                  aAlgo(0) = DefineLong(frm)
                                                                  frm.Close()
                                                                  ' As Run Algo adds it; the last bar's jump is the entry signal.
                                                                  g_iAlgoID += 1
                                                                  Dim o As New Neutrino.clsAlgo(New xCharts.mdlCommon.AlgoToRun With {.MaxQty = 1, .atMkt = True, .TkProf = 200, .StopLoss = 200}, aAlgo, CUShort(g_iAlgoID))
                                                                  o.Tokens = New UInteger() {iToken}
                                                                  o.AlgoID = CUShort(g_iAlgoID)
                                                                  o.StartStrat()
                                                                  g_objRngAlgos.Add(o.AlgoID, o)
                                                                  o.Active = True
                                                                  o.CheckStrat(iToken, Ticks(86), New PivotWatchDet)
                                                                  Return o
                                                              End Function)
        Try
            NeutrinoSession.WaitFor(Function() objAlgo.Leg2(iToken).Status = xCharts.mdlCommon.eOrdState.Placed AndAlso objAlgo.Leg3(iToken).Status = xCharts.mdlCommon.eOrdState.Placed, "both exit legs placed")
            ' The Stop button of Running Algos.
            NeutrinoSession.OnUI(Function()
                                     objAlgo.StopStrat()
                                     Return True
                                 End Function)
            NeutrinoSession.WaitFor(Function() StratOrders(objAlgo.AlgoID).Count(Function(r) CStr(r("BS")) = "S" AndAlso CDbl(r("ScripCode")) = iToken AndAlso CStr(r("Status")) = "Cancelled") = 2, "both exit legs cancelled")
        Finally
            NeutrinoSession.OnUI(Function()
                                     g_objRngAlgos.Remove(objAlgo.AlgoID)
                                     Return True
                                 End Function)
        End Try
    End Sub

    ' ATS > Run Algo twice; the first one's parameters edited from Running Algos (its Params
    ' cell opens Run Algo filled by PopForm; Run); then ATS > Run Algo once more: the third algo is
    ' added beside the other two.
    <Fact>
    Public Sub AlgoRunAfterAnotherWasEdited_IsAddedAsANewAlgo()
        m_oSession.LogIn()
        NeutrinoSession.OnUI(Function()
                                 Dim fnRun As Func(Of Neutrino.frmRunAlgo, Integer) = Function(frm)
                                                                                         frm.Show()
                                                                                         CType(Member(frm, "btnRunAlgo"), Button).PerformClick()
                                                                                         Return g_iAlgoID
                                                                                     End Function
                                 Dim iCount As Integer = g_objRngAlgos.Count
                                 Dim iA As Integer = fnRun(New Neutrino.frmRunAlgo)
                                 Dim iB As Integer = fnRun(New Neutrino.frmRunAlgo)
                                 Dim frmEdit As New Neutrino.frmRunAlgo
                                 frmEdit.Show()
                                 frmEdit.PopForm(g_objRngAlgos(CUShort(iA)).AlgoToRun, "", "", iA)
                                 frmEdit.Editing = True
                                 CType(Member(frmEdit, "btnRunAlgo"), Button).PerformClick()
                                 fnRun(New Neutrino.frmRunAlgo)
                                 Try
                                     Assert.Equal(iCount + 3, g_objRngAlgos.Count)
                                 Finally
                                     For Each iID As UShort In g_objRngAlgos.Keys.Cast(Of UShort).Where(Function(i) i >= iA).ToArray
                                         g_objRngAlgos.Remove(iID)
                                     Next
                                 End Try
                                 Return True
                             End Function)
    End Sub

    ' ATS > Stepping Strategy: a running short ladder under the market, nothing traded yet, gets a
    ' new stop-loss in its Parameters: the strategy keeps the new parameters.
    <Fact>
    Public Sub SteppingParamsChanged_BeforeAnyFill_AreKept()
        Dim iStratID As Integer = StartLadder(3045, Function(sngLTP) New SSToRun With {
                                                  .Direction = eDirection.Short, .StartLevel = CSng(Math.Round(sngLTP * 0.9)), .StepValue = 0.5, .StepTill = CSng(Math.Round(sngLTP * 0.9)) + 1, .Qty = 1, .QtyChk = 3,
                                                  .SLAtMkt = True, .SLTrigger = CSng(Math.Round(sngLTP * 1.2))})
        NeutrinoSession.WaitFor(Function() StratOrders(iStratID).Count(Function(r) CStr(r("Status")) = "Placed") = 3, "the ladder confirmed")
        Try
            ' As the Parameters button hands the edited fields to the running strategy.
            Dim sngSL As Single = NeutrinoSession.OnUI(Function()
                                                           Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(g_ofrmSSW, "cfgStrat")
                                                           Dim objSS As Neutrino.clsStepStrat = CType(grid.Rows(grid.Row).UserData, Neutrino.clsStepStrat)
                                                           Dim stNew As SSToRun = objSS.StepStratToRun
                                                           stNew.SLTrigger += 1
                                                           objSS.OnParamChange(stNew)
                                                           Return objSS.StepStratToRun.SLTrigger - stNew.SLTrigger
                                                       End Function)
            Assert.Equal(0.0F, sngSL)
        Finally
            NeutrinoSession.OnUI(Function()
                                     MdiTests.Ctl(Of Button)(g_ofrmSSW, "btnStop").PerformClick()
                                     Return True
                                 End Function)
            NeutrinoSession.WaitFor(Function() StratOrders(iStratID).All(Function(r) CStr(r("Status")) = "Cancelled"), "the ladder cancelled")
        End Try
    End Sub

    ' Running Algos: an algo added again under its ID (a new instance, on another scrip) takes over
    ' the order, P&L and log events; the earlier instance's no longer reach the collection.
    <Fact>
    Public Sub AlgoAddedAgainUnderItsID_NewInstanceIsWired()
        m_oSession.LogIn()
        NeutrinoSession.OnUI(Function()
                                 Dim coll As New Neutrino.clsRunningAlgos, lLogs As New List(Of String)
                                 AddHandler coll.WriteLog, Sub(iID, sLog) lLogs.Add(sLog)
                                 Dim fnAlgo As Func(Of UInteger, Neutrino.clsAlgo) = Function(iToken)
                                                                                        Dim o As New Neutrino.clsAlgo(New xCharts.mdlCommon.AlgoToRun With {.MaxQty = 1, .atMkt = True}, New ArrayList(5) {}, 7)
                                                                                        o.Tokens = New UInteger() {iToken}
                                                                                        Return o
                                                                                    End Function
                                 Dim objOld As Neutrino.clsAlgo = fnAlgo(3045), objNew As Neutrino.clsAlgo = fnAlgo(11536)
                                 coll.Add(7, objOld)
                                 coll.Add(7, objNew)
                                 ' Each start logs "Initialised variables for <token>-...".
                                 objOld.StartStrat()
                                 objNew.StartStrat()
                                 Assert.Equal(1, lLogs.Count)
                                 Assert.Contains("|Initialised variables for 11536-", lLogs(0))
                                 Return True
                             End Function)
    End Sub

    ' Run Algo: 2 bought at 100 and their take-profit (a sell of 2, placed) trades 1 at 105: the
    ' algo waits in Phase3 for the rest, which then trades and books 2 x 5.
    <Fact>
    Public Sub AlgoExitPartlyTraded_WaitsForTheRestAndBooksIt()
        m_oSession.LogIn()
        NeutrinoSession.OnUI(Function()
                                 Dim o As New Neutrino.clsAlgo(New xCharts.mdlCommon.AlgoToRun With {.MaxQty = 2, .atMkt = True}, New ArrayList(5) {}, 7)
                                 o.Tokens = New UInteger() {3045}
                                 o.StartStrat()
                                 o.Leg1(3045) = New xCharts.mdlCommon.TinyOrdPkt With {.Leg = 1, .OrdTyp = eOrderType.Buy, .OrdQty = 2, .TrdQty = 2, .ATP = 100, .Status = xCharts.mdlCommon.eOrdState.Closed}
                                 o.Leg2(3045) = New xCharts.mdlCommon.TinyOrdPkt With {.Leg = 2, .OrdTyp = eOrderType.Sell, .OrdQty = 2, .ExchOrdID = "8102", .Status = xCharts.mdlCommon.eOrdState.Placed}
                                 o.Phase(3045) = Neutrino.SignalPhase.Phase3
                                 o.OnTrade(3045, "8102", 1, 105)
                                 Assert.Equal(Neutrino.SignalPhase.Phase3, CType(o.Phase(3045), Neutrino.SignalPhase))
                                 o.OnTrade(3045, "8102", 1, 105)
                                 Assert.Equal(10.0F, o.TotalPL)
                                 Return True
                             End Function)
    End Sub

    ' Job strategy (long side): the buy entry trades, so the sell entry is modified to the
    ' stop-loss and the take-profit is placed; the take-profit trades before that modify is
    ' confirmed. Once it is, the stop leg is cancelled, as no position is left for it to close.
    ' The order replies are handed to the strategy as its window hands them.
    <Fact>
    Public Sub JobStratTakeProfitTradedWhileStopModifyPending_CancelsTheStopOnConfirmation()
        m_oSession.LogIn()
        NeutrinoSession.OnUI(Function()
                                 Dim objJS As New Neutrino.clsJobStrat(New xCharts.mdlCommon.JSToRun With {.OrdQty = 1, .InitMove = 1, .StopLoss = 1, .TkProf = 2}, 3045)
                                 Dim lCancelled As New List(Of Integer)
                                 AddHandler objJS.CancelOrder, Sub(o) lCancelled.Add(o.Leg)
                                 ' Buy 101 and sell 99 go out on the first tick; acknowledged, then confirmed.
                                 objJS.CheckStrat(New TickData With {.dt = Now, .Close = 100})
                                 objJS.UpdLocalOrdID(1, 9001) : objJS.UpdLocalOrdID(2, 9002)
                                 objJS.OnPlaceSuccess(eOrderType.Buy, 9001, 9101, "", 0)
                                 objJS.OnPlaceSuccess(eOrderType.Sell, 9002, 9102, "", 0)
                                 objJS.OnPlaceSuccess(eOrderType.Buy, -1, 9101, "8101", 0)
                                 objJS.OnPlaceSuccess(eOrderType.Sell, -1, 9102, "8102", 0)
                                 objJS.OnTrade(eOrderType.Buy, "8101", 1, 101)
                                 objJS.UpdLocalOrdID(3, 9003)
                                 objJS.OnPlaceSuccess(eOrderType.Sell, 9003, 9103, "", 0)
                                 objJS.OnPlaceSuccess(eOrderType.Sell, -1, 9103, "8103", 0)
                                 objJS.OnTrade(eOrderType.Sell, "8103", 1, 103)
                                 Assert.Empty(lCancelled)
                                 objJS.OnModifySuccess(eOrderType.Sell, -1, 9102, "8102", 0)
                                 Assert.Equal(New Integer() {2}, lCancelled.ToArray)
                                 Return True
                             End Function)
    End Sub

    ' Job strategy: the sell entry is rejected, so the buy entry is cancelled on its confirmation.
    ' That ends the round: the next tick places a new pair.
    <Fact>
    Public Sub JobStratEntryRejectedAndOtherCancelled_StartsANewRound()
        m_oSession.LogIn()
        NeutrinoSession.OnUI(Function()
                                 Dim objJS As New Neutrino.clsJobStrat(New xCharts.mdlCommon.JSToRun With {.OrdQty = 1, .InitMove = 1, .StopLoss = 1, .TkProf = 2}, 3045)
                                 Dim iBuys As Integer = 0
                                 AddHandler objJS.PlaceBuyOrd, Sub(o) iBuys += 1
                                 objJS.CheckStrat(New TickData With {.dt = Now, .Close = 100})
                                 objJS.UpdLocalOrdID(1, 9021) : objJS.UpdLocalOrdID(2, 9022)
                                 objJS.OnPlaceSuccess(eOrderType.Buy, 9021, 9121, "", 0)
                                 objJS.OnPlaceReject(eOrderType.Sell, 9022)
                                 objJS.OnPlaceSuccess(eOrderType.Buy, -1, 9121, "8121", 0)
                                 objJS.OnCancelSuccess(eOrderType.Buy, 9121, "8121", 0)
                                 objJS.CheckStrat(New TickData With {.dt = Now, .Close = 100})
                                 Assert.Equal(2, iBuys)
                                 Return True
                             End Function)
    End Sub

    ' Tick strategy: a falling tick sells 1 first at 105. Either the price falls to 99 and the
    ' next rising tick buys it back, or the strategy is stopped, so a buy squares it off. Traded
    ' at 100, that is a gain of 5, booked as one.
    <Fact>
    Public Sub TickStratShortBoughtBackLower_BooksAGain()
        m_oSession.LogIn()
        NeutrinoSession.OnUI(Function()
                                 For Each bStop As Boolean In {False, True}
                                     Dim iID As Integer = If(bStop, 20, 0)
                                     Dim objTS As New Neutrino.clsTickStrat(New xCharts.mdlCommon.TSToRun With {.Qty = 1, .MaxQty = 1, .MaxLoss = 1000,
                                                                            .UpTicks4Long = 100, .UpTicks4SqOff = If(bStop, 100, 1), .DnTicks4Short = 1, .DnTicks4SqOff = 100}, 3045, 3045)
                                     Dim fnTick As Func(Of Single, TickData) = Function(sng) New TickData With {.dt = Now, .Close = sng}
                                     objTS.CheckStrat(fnTick(106))
                                     objTS.CheckStrat(fnTick(105))
                                     objTS.UpdLocalOrdID(1, 9011 + iID)
                                     objTS.OnPlaceSuccess(eOrderType.Sell, 9011 + iID, 9111 + iID, "", 0)
                                     objTS.OnPlaceSuccess(eOrderType.Sell, -1, 9111 + iID, CStr(8111 + iID), 0)
                                     objTS.OnTrade(eOrderType.Sell, CStr(8111 + iID), 1, 105)
                                     If bStop Then
                                         objTS.StopStrat()
                                     Else
                                         objTS.CheckStrat(fnTick(99))
                                         objTS.CheckStrat(fnTick(100))
                                     End If
                                     objTS.UpdLocalOrdID(2, 9012 + iID)
                                     objTS.OnPlaceSuccess(eOrderType.Buy, 9012 + iID, 9112 + iID, "", 0)
                                     objTS.OnPlaceSuccess(eOrderType.Buy, -1, 9112 + iID, CStr(8112 + iID), 0)
                                     objTS.OnTrade(eOrderType.Buy, CStr(8112 + iID), 1, 100)
                                     Assert.Equal(5.0F, objTS.BkdPL)
                                 Next
                                 Return True
                             End Function)
    End Sub

    ' Quoting ladder (Abacus) on RELIANCE's next-month future: one buy and one sell 50 away from
    ' 2470. A new price of 2471 comes while Stop has asked to abort the shift, so no quote moves
    ' and the ladder's price stays 2470.
    <Fact>
    Public Sub AbacusShiftAborted_KeepsTheLadderPrice()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded, "books")
        Const iToken As UInteger = 35012
        Dim objAbacus As Neutrino.clsAbacus = NeutrinoSession.OnUI(Function()
                                                                      g_objAbacus = New Neutrino.clsAbacus(iToken, g_objScripMaster.GetSymbol(iToken, "L"), g_objScripMaster.GetMarketLot(iToken),
                                                                                                           g_objScripMaster.GetTickSize(iToken), 1, 1, 2000, 1, False)
                                                                      Return g_objAbacus
                                                                  End Function)
        ' The ladder's orders go to the order book, so the prices are handed in on the window thread.
        Dim fnPrice As Func(Of Single, Boolean) = Function(sng) NeutrinoSession.OnUI(Function()
                                                                                        objAbacus.PlaceOrders(sng)
                                                                                        Return True
                                                                                    End Function)
        Try
            fnPrice(2470)
            NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() g_objOrderBook.OrdersPendingConf) = 0, "the ladder confirmed")
            objAbacus.AbortModify = True
            fnPrice(2471)
            Assert.Equal(2470.0F, CSng(Member(objAbacus, "m_sngOldPrice")))
        Finally
            NeutrinoSession.OnUI(Function()
                                     g_objAbacus = Nothing
                                     Return True
                                 End Function)
        End Try
    End Sub

    ' ATS > Run Algo, then in Running Algos the algo's row deleted (Delete key) and Yes to "Stop
    ' the Strategy and Delete it from memory?": the algo is stopped, not left running unseen.
    <Fact>
    Public Sub RunningAlgoDeletedWithYes_IsStopped()
        m_oSession.LogIn()
        Dim sLayout As String = IO.Path.Combine(Application.StartupPath, gblVar.UserID, "AlgosRunning.grd")
        Dim objAlgo As Neutrino.clsAlgo = NeutrinoSession.OnUI(Function()
                                                                  ' An open window writes its layout as it closes; then the shipped
                                                                  ' layout, as the user's copy (see MarginTests), names the grid's columns.
                                                                  If g_ofrmRAlgos IsNot Nothing Then g_ofrmRAlgos.Close()
                                                                  IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sLayout))
                                                                  IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AlgosRunning.grd"), sLayout, True)
                                                                  Dim frm As New Neutrino.frmRunAlgo
                                                                  frm.Show()
                                                                  CType(Member(frm, "btnRunAlgo"), Button).PerformClick()
                                                                  Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(g_ofrmRAlgos, "cfgAlgos")
                                                                  grid.Row = grid.FindRow(g_iAlgoID, grid.Rows.Fixed, grid.Cols("StratID").Index, True)
                                                                  Return g_objRngAlgos(CUShort(g_iAlgoID))
                                                              End Function)
        IO.File.Delete(sLayout)
        g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub() g_ofrmRAlgos.GetType.GetMethod("cfgAlgos_KeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(g_ofrmRAlgos, New Object() {Nothing, New KeyEventArgs(Keys.Delete)})))
        Dim frmMsg As Form = Nothing
        NeutrinoSession.WaitFor(Function()
                                    frmMsg = NeutrinoSession.OnUI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal))
                                    Return frmMsg IsNot Nothing
                                End Function, "the question")
        NeutrinoSession.OnUI(Function()
                                 frmMsg.DialogResult = DialogResult.Yes
                                 Return True
                             End Function)
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() Not g_objRngAlgos.Contains(objAlgo.AlgoID)), "the algo deleted")
        Assert.True(objAlgo.StratStopped)
    End Sub

End Class
