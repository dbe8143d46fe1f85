Imports System.Windows.Forms
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

''' <summary>
''' Tests in one xUnit collection run one after another, never in parallel, and the NeutrinoSession
''' passed to the constructor comes from that collection's shared fixture. So every test here works
''' against the same running program, its global books and its windows.
''' </summary>
<Collection("Neutrino start")>
Public Class OrderTests

    ''' <summary>
    ''' Scrip tokens, used as the Token of orders and forms and as the ScripCode or scripcode the
    ''' books are searched by.
    ''' </summary>
    Private Const SBIN As UInteger = 3045UI
    Private Const ITC As UInteger = 1660UI
    ''' <summary>
    ''' The spread and segment tests use NIFTYFUT + 1UI as the second leg, which must also be in the
    ''' scrip master before they start.
    ''' </summary>
    Private Const NIFTYFUT As UInteger = 35001UI
    ''' <summary>
    ''' Shared between tests. Each test calls LogIn on it first, then waits for whatever books and
    ''' masters it needs.
    ''' </summary>
    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    ' The books are read on the window thread, as the program's windows read them.
    Private Shared Function TradedQty() As Integer
        ' Sums every SBIN row of the trade book's copy rather than counting them. Tests take it
        ' once as a baseline and then wait for baseline plus the quantity they bought: with 10
        ' already traded, a buy of 5 is waited for as 15.
        Return NeutrinoSession.OnUI(Function() g_objTradeBook.dtCopy.Select("ScripCode=" & SBIN).Sum(Function(r) CInt(r("TradedQty"))))
    End Function

    Private Shared Function NetQty() As Integer
        ' Same baseline-and-delta use as TradedQty, summing NetQty over the SBIN rows that
        ' GetNetPosn returns.
        Return NeutrinoSession.OnUI(Function() g_objNetPosn.GetNetPosn(SBIN).Sum(Function(r) CInt(r("NetQty"))))
    End Function

    ' Places an order as OpenOrderForm opens the form from a market watch row, then ClickPlace.
    Friend Shared Function PlaceOrder(ByVal uToken As UInteger, ByVal OrdType As eOrderType, ByVal sQty As String, ByVal sPrice As String, Optional ByVal sTrigger As String = "", Optional ByVal sBracketTicks As String = "") As frmOrder
        ' Filled inside the lambda on the window thread and read back after OnUI returns, so the
        ' caller gets the form that was built there.
        Dim frm As frmOrder = Nothing
        NeutrinoSession.OnUI(Function()
                                 frm = New frmOrder(New Drawing.Rectangle)
                                 frm.Token = uToken
                                 frm.RequestType = eRequestType.Place
                                 frm.OrderType = OrdType
                                 ' An empty sBracketTicks, the default, gives a plain order. Any
                                 ' other text makes it a bracket order, and the loop below fills
                                 ' both legs with that text.
                                 frm.IsOCOOrder = sBracketTicks <> ""
                                 frm.MdiParent = g_objMDINeutrino
                                 frm.Show()
                                 ' Controls.Find searches all nested children. Indexing (0) throws
                                 ' when no control has that name, so a renamed control fails the
                                 ' test here. The fields are typed after Show, so anything the
                                 ' form fills in while loading is overwritten by these values
                                 ' rather than the reverse.
                                 frm.Controls.Find("xtbQty", True)(0).Text = sQty
                                 frm.Controls.Find("xtbLimitPrice", True)(0).Text = sPrice
                                 ' With the default empty sTrigger the trigger field is left
                                 ' blank, which the market and limit tests rely on.
                                 frm.Controls.Find("xtbTriggerPrice", True)(0).Text = sTrigger
                                 ' Alt+F1's bracket order: take-profit and stop-loss that many ticks from the trade.
                                 For Each sLeg As String In If(frm.IsOCOOrder, New String() {"TP", "SL"}, New String() {})
                                     ' Control names are built from the leg, giving
                                     ' optTPTicks/xtbTPPrTicks and optSLTicks/xtbSLPrTicks. The
                                     ' empty array for a plain order skips the loop.
                                     CType(frm.Controls.Find("opt" & sLeg & "Ticks", True)(0), RadioButton).Checked = True
                                     frm.Controls.Find("xtb" & sLeg & "PrTicks", True)(0).Text = sBracketTicks
                                 Next
                                 ' OnUI is given a Function, so a dummy value is returned; nothing
                                 ' reads it.
                                 Return True
                             End Function)
        ' Called after OnUI has returned, because ClickPlace only posts the clicks and must not
        ' run inside the synchronous UI call.
        ClickPlace(frm)
        ' The returned form may already be disposed by the time the caller looks at it. The market
        ' buy test asserts exactly that.
        Return frm
    End Function

    ' Place, and Confirm where the preferences ask for it; posted, as a refusal shows a message box.
    Private Shared Sub ClickPlace(ByVal frm As frmOrder)
        ' BeginInvoke queues the clicks on the window thread and returns at once. A message box
        ' shown by a refused order then blocks only the window thread, not the test, which goes on
        ' to poll with WaitFor.
        g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub()
                                                           CType(frm.Controls.Find("btnPlace", True)(0), Button).PerformClick()
                                                           Dim btnConfirm As Button = CType(frm.Controls.Find("btnConfirm", True)(0), Button)
                                                           ' Confirm is clicked only when the form shows it, so
                                                           ' the same helper works whether or not the
                                                           ' preferences ask for a confirmation step.
                                                           If btnConfirm.Visible Then btnConfirm.PerformClick()
                                                       End Sub))
    End Sub

    <Fact>
    Public Sub Order_FnOQuantityInTheOrderBook_IsWhatWasTyped()
        m_oSession.LogIn()
        ' Until the order book is downloaded and the scrip master knows NIFTYFUT, the form has no
        ' scrip to price and no confirmation would reach g_objConfMsgs.
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded AndAlso g_objScripMaster.GetScripData(NIFTYFUT).Length > 0, "masters and books")
        ' 100 NIFTY (two lots of 50), a buy far under the market that stays open. The Order Book
        ' tells of it in the confirmation messages it makes from its row.
        PlaceOrder(NIFTYFUT, eOrderType.Buy, "100", "16000")
        ' ToArray takes a snapshot, so the message list is not enumerated while messages are being
        ' added to it.
        NeutrinoSession.WaitFor(Function() g_objConfMsgs.ToArray.Any(Function(s) s.Contains("16000.00 is confirmed by Exchange")), "the order confirmed in the Order Book")
        ' The quantity checked is the 100 typed, not the 2 lots it makes. A message saying BUY 2
        ' would fail this, even though the price part matches.
        Assert.Contains(g_objConfMsgs.ToArray, Function(s) s.Contains("BUY 100 shares of NIFTY") AndAlso s.Contains("16000.00 is confirmed"))
    End Sub

    <Fact>
    Public Sub SpreadOrder_PlacedInTheSpreadForm_ReachesTheSpreadBookAsConfirmed()
        m_oSession.LogIn()
        ' Waits on the spread book's own download flag, and on the second leg's token as well as
        ' the first.
        NeutrinoSession.WaitFor(Function() gblVar.SpdOrdBkDwnlded AndAlso g_objScripMaster.GetScripData(NIFTYFUT + 1UI).Length > 0, "masters and books")
        ' As OpenSPDOrderForm opens it from a spread watch row: buy the near month, sell the next,
        ' one lot at a price difference the spread does not reach, so the order stays open.
        NeutrinoSession.OnUI(Function()
                                 Dim frm As New frmSpdOrd(New Drawing.Rectangle)
                                 frm.Leg1Token = NIFTYFUT
                                 frm.Leg2Token = NIFTYFUT + 1UI
                                 ' BSP pairs with the near/next legs set above; the comment above
                                 ' reads it as buying Leg1 and selling Leg2.
                                 frm.OrderType = eSpdOrdType.BSP
                                 frm.MdiParent = g_objMDINeutrino
                                 frm.Show()
                                 ' The spread form's price is the difference between the legs. At
                                 ' -5000 it is meant never to be reached, so the order stays open
                                 ' and remains in the book as Placed.
                                 frm.Controls.Find("txtPrice", True)(0).Text = "-5000"
                                 ' Unlike ClickPlace, Submit is clicked directly inside the
                                 ' synchronous UI call.
                                 CType(frm.Controls.Find("btnSubmit", True)(0), Button).PerformClick()
                                 Return True
                             End Function)
        ' A nonzero ExchOrderID is what separates an order the exchange has confirmed from one
        ' that is only in the book. Rate is compared as a Single, and -5000 converts to it
        ' exactly.
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() g_objSpdOrderBook.GetAllOrders.Any(Function(r) Conv2Sng(r("Rate")) = -5000 AndAlso Conv2Str(r("Status")) = "Placed" AndAlso Conv2Lng(r("ExchOrderID")) <> 0)), "the spread order confirmed in the spread book")
    End Sub

    <Fact>
    Public Sub Order_MarketBuyPlacedInTheOrderForm_EndsAsATradeAndANetPosition()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded AndAlso gblVar.TrdBkDwnlded AndAlso g_objScripMaster.GetScripData(SBIN).Length > 0, "masters and books")
        ' Baselines are taken before placing, because the books may already hold SBIN trades from
        ' earlier tests in the collection.
        Dim iTraded As Integer = TradedQty(), iNet As Integer = NetQty()

        ' Buy 5 SBIN at market (price 0).
        Dim frm As frmOrder = PlaceOrder(SBIN, eOrderType.Buy, "5", "0")

        ' Both waits demand exact equality, baseline + 5, not at least 5. Any other SBIN trade
        ' arriving in the meantime keeps them from being met.
        NeutrinoSession.WaitFor(Function() TradedQty() = iTraded + 5, "trade in the trade book")
        NeutrinoSession.WaitFor(Function() NetQty() = iNet + 5, "position in the net position")
        ' Checked only after the trade and position have arrived, which gives the form time to
        ' close after sending.
        Assert.True(NeutrinoSession.OnUI(Function() frm.IsDisposed), "the order form closes once the order is sent")
    End Sub

    <Fact>
    Public Sub Orders_AfterReLogin_ShowTheAvgTrdRateTriggerAndSLTrgrdAsBefore()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded AndAlso gblVar.TrdBkDwnlded AndAlso g_objScripMaster.GetScripData(SBIN).Length > 0, "masters and books")
        ' Only the market buy is expected to trade, so only its 5 is added to this baseline.
        Dim iTraded As Integer = TradedQty()
        PlaceOrder(SBIN, eOrderType.Buy, "5", "0")
        ' SBIN is near 600: a stop-loss buy triggering at 655.5 stays pending; a stop-loss sell
        ' triggering at 620 triggers at once and rests at its limit 650.
        PlaceOrder(SBIN, eOrderType.Buy, "1", "657", "655.5")
        ' Limit 650, trigger 620: the sell that triggers at once. fnBook finds it by Rate 650 with
        ' TriggerRate already 0.
        PlaceOrder(SBIN, eOrderType.Sell, "1", "650", "620")
        NeutrinoSession.WaitFor(Function() TradedQty() = iTraded + 5, "trade in the trade book")
        ' The last SBIN trade row is taken as the market buy's trade. Its ExchOrderID and Rate are
        ' what the order book must show after re-login.
        Dim drTrd As DataRow = NeutrinoSession.OnUI(Function() g_objTradeBook.dtCopy.Select("ScripCode=" & SBIN).Last)
        ' Kept as a function so the identical check runs once before and once after re-login. Both
        ' orders must be present at the same moment. 655.5 is exactly representable as a Single,
        ' so the equality is reliable.
        Dim fnBook As Func(Of Boolean) = Function() NeutrinoSession.OnUI(Function()
                                                                             Dim ar() As DataRow = g_objOrderBook.GetAllOrders
                                                                             ' The pending order must be marked WithSL "Y" and
                                                                             ' SLTrgrd "N". The triggered one must carry SLTrgrd
                                                                             ' "Y", TriggerRate 0 and the status text "StopLoss
                                                                             ' Triggered".
                                                                             Return ar.Any(Function(r) Conv2Sng(r("TriggerRate")) = 655.5F AndAlso Conv2Str(r("SLTrgrd")) = "N" AndAlso Conv2Str(r("WithSL")) = "Y") AndAlso
                                                                                 ar.Any(Function(r) Conv2Sng(r("Rate")) = 650 AndAlso Conv2Sng(r("TriggerRate")) = 0 AndAlso Conv2Str(r("SLTrgrd")) = "Y" AndAlso Conv2Str(r("Status")) = "StopLoss Triggered")
                                                                         End Function)
        NeutrinoSession.WaitFor(fnBook, "the pending and the triggered stop-loss orders in the order book")

        SessionTests.Relogin("demo@123")
        ' The download flags are waited on again, so the checks below read the books as downloaded
        ' after the new login.
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded AndAlso gblVar.TrdBkDwnlded, "books downloaded again")
        ' The order is matched to its trade by ExchOrderID, compared as text. Its AvgTrdRate must
        ' then equal that trade's Rate.
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() g_objOrderBook.GetAllOrders.Any(Function(r) Conv2Str(r("ExchOrderID")) = Conv2Str(drTrd("ExchOrderID")) AndAlso Conv2Sng(r("AvgTrdRate")) = Conv2Sng(drTrd("Rate")))), "the trade's rate as the order's Avg Trd Rate")
        NeutrinoSession.WaitFor(fnBook, "the same trigger rates and SL Trgrd after re-login")
    End Sub

    <Fact>
    Public Sub Order_PlacedFromAnOpenFormAfterAnotherScripIsPicked_IsForTheScripTheFormShows()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded AndAlso g_objScripMaster.GetScripData(ITC).Length > 0, "masters and books")
        ' The watch is built with SBIN in the first data row and ITC in the second, which the row
        ' moves below depend on.
        Dim frmMW As frmMarketWatch = NeutrinoSession.OnUI(Function() MarketWatchTests.NewWatch(SBIN, ITC))
        Try
            ' F1 on the SBIN row; with that form open, F2 on the ITC row; a sell of 1 at 520 (over
            ' the market, so it stays open).
            Dim sShown As String = NeutrinoSession.OnUI(Function()
                                                            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frmMW, "cfgMarketWatch")
                                                            ' Rows.Fixed counts the grid's header rows, so
                                                            ' Rows.Fixed is the first data row (SBIN) and
                                                            ' Rows.Fixed + 1 the second (ITC).
                                                            grid.Row = grid.Rows.Fixed
                                                            OpenOrderForm(frmMW, eOrderType.Buy)
                                                            grid.Row = grid.Rows.Fixed + 1
                                                            ' OpenOrderForm is called while the SBIN form is
                                                            ' still open. From here on g_objFrmOrder is whatever
                                                            ' form this second call leaves there, and that is
                                                            ' the form typed into and placed.
                                                            OpenOrderForm(frmMW, eOrderType.Sell)
                                                            g_objFrmOrder.Controls.Find("xtbQty", True)(0).Text = "1"
                                                            g_objFrmOrder.Controls.Find("xtbLimitPrice", True)(0).Text = "520"
                                                            ' The scrip name is read before Place, from the form
                                                            ' the user would be looking at.
                                                            Return g_objFrmOrder.Controls.Find("txtScrip", True)(0).Text
                                                        End Function)
            ' Posted outside OnUI, for the same reason as in PlaceOrder.
            ClickPlace(g_objFrmOrder)
            NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() g_objOrderBook.GetAllOrders.Any(Function(r) Conv2Sng(r("Rate")) = 520 AndAlso Conv2Lng(r("ExchOrderID")) <> 0)), "the order confirmed in the Order Book")
            Assert.Equal("ITC", sShown)
            ' Assert.All would pass on no rows at all, but the wait above has already ensured at
            ' least one confirmed order at 520. Every such order must carry ITC's token, not
            ' SBIN's.
            Assert.All(NeutrinoSession.OnUI(Function() g_objOrderBook.GetAllOrders.Where(Function(r) Conv2Sng(r("Rate")) = 520).ToArray), Sub(r) Assert.Equal(ITC, Conv2UInt(r("scripcode"))))
        Finally
            NeutrinoSession.OnUI(Function()
                                     ' In Finally, so the scrips are removed and the watch closed
                                     ' even when an assertion fails.
                                     MdiTests.Ctl(Of ToolStripMenuItem)(frmMW, "mnuScrip_RemoveAllScrips").PerformClick()
                                     frmMW.Close()
                                     Return True
                                 End Function)
        End Try
    End Sub

    <Fact>
    Public Sub BracketOrder_OnceTraded_BothExitLegsAreInTheOrderBook()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded AndAlso g_objScripMaster.GetScripData(SBIN).Length > 0, "masters and books")
        ' Counts only SBIN sells. The bracket's buy leg is not counted; its two exit legs are.
        Dim fnSells As Func(Of DataRow()) = Function() NeutrinoSession.OnUI(Function() g_objOrderBook.GetAllOrders.Where(Function(r) Conv2UInt(r("ScripCode")) = SBIN AndAlso Conv2Str(r("BS")) = "S").ToArray)
        ' Baseline of sells already in the book, so the new legs can be told apart by position.
        Dim iSells As Integer = fnSells().Length
        ' Alt+F1: buy 1 SBIN at market; once it trades the stand-in places the take-profit and the
        ' stop-loss sell, 200 ticks either side of the trade.
        PlaceOrder(SBIN, eOrderType.Buy, "1", "0", "", "200")
        ' Exactly two new sells are expected, one for each exit leg.
        NeutrinoSession.WaitFor(Function() fnSells().Length = iSells + 2, "both exit legs in the order book")
        ' The rows after the baseline are the new legs. Exactly one must be the stop-loss leg
        ' (WithSL or SLTrgrd "Y"), so the other is the take-profit.
        Assert.Single(fnSells().Skip(iSells), Function(r) Conv2Str(r("WithSL")) = "Y" OrElse Conv2Str(r("SLTrgrd")) = "Y")
    End Sub

    <Fact>
    Public Sub Order_UpAndDownOnTheLimitPrice_MoveItOneTick()
        m_oSession.LogIn()
        ' Only the master is needed. No order is sent, so the books are not waited for.
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(SBIN).Length > 0, "masters")
        ' SBIN's tick is 0.05: Up on 500.00 gives 500.05, then Down twice 499.95.
        Dim sSeen As String = NeutrinoSession.OnUI(Function()
                                                       Dim frm As New frmOrder(New Drawing.Rectangle)
                                                       frm.Token = SBIN
                                                       frm.RequestType = eRequestType.Place
                                                       frm.OrderType = eOrderType.Buy
                                                       ' The quotes a market watch row hands on (OpenOrderForm).
                                                       frm.BidPrice = 598.7F
                                                       frm.OffPrice = 598.75F
                                                       frm.MdiParent = g_objMDINeutrino
                                                       frm.Show()
                                                       Dim xtbPrice As Control = frm.Controls.Find("xtbLimitPrice", True)(0)
                                                       xtbPrice.Text = "500.00"
                                                       ' OnKeyDown is Protected on Control, so it is
                                                       ' reached through reflection. Invoking it dispatches
                                                       ' virtually and raises KeyDown, as a real key press
                                                       ' on the field would.
                                                       Dim miKeyDown As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                                       Dim sRet As String = ""
                                                       ' Up, Down, Down from 500.00 with a 0.05 tick:
                                                       ' 500.05, then 500.00, then 499.95. The text after
                                                       ' each key is appended with a space.
                                                       For Each eKey As Keys In New Keys() {Keys.Up, Keys.Down, Keys.Down}
                                                           miKeyDown.Invoke(xtbPrice, New Object() {New KeyEventArgs(eKey)})
                                                           sRet &= xtbPrice.Text & " "
                                                       Next
                                                       ' The form is closed without placing, so this test
                                                       ' leaves nothing in the books.
                                                       frm.Close()
                                                       Return sRet.Trim
                                                   End Function)
        Assert.Equal("500.05 500.00 499.95", sSeen)
    End Sub

    <Fact>
    Public Sub Order_OpenedFromAMarketDepth_OpensAtThatScripsLastRateWhereThePreferenceAsksForIt()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded AndAlso g_objScripMaster.GetScripData(ITC).Length > 0, "masters and books")
        ' The preferences changed below are put back in Finally from this saved value, so later
        ' tests see the old defaults.
        Dim stOldPref As GlobalPrefs = gblPref
        Dim frmMD As frmMarketDepth = NeutrinoSession.OnUI(Function()
                                                               OpenMarketDepth(ITC, Nothing, New Drawing.Rectangle)
                                                               ' The depth just opened is taken to be the last
                                                               ' frmMarketDepth among the MDI children.
                                                               Return g_objMDINeutrino.MdiChildren.OfType(Of frmMarketDepth).Last
                                                           End Function)
        Try
            ' Until the depth has a last rate, the expected value would be 0, and the comparison
            ' would say nothing.
            NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() frmMD.LastRate <> 0), "ITC's last rate in the depth")
            ' Preferences: a limit order at the market (last) price. F1 with the depth active.
            Dim aSeen() As Single = NeutrinoSession.OnUI(Function()
                                                             gblPref.DefOrdType = eLimitMkt.Limit
                                                             gblPref.DefLimitPr = eLimitPrice.MktPr
                                                             OpenOrderForm(frmMD, eOrderType.Buy)
                                                             ' The form's price and the depth's LastRate are read
                                                             ' in the same UI call, so no tick can change
                                                             ' LastRate between the two reads.
                                                             Return New Single() {Conv2Sng(g_objFrmOrder.Controls.Find("xtbLimitPrice", True)(0).Text), frmMD.LastRate}
                                                         End Function)
            ' The depth's last rate is the expected value, and the order form's limit price the
            ' actual.
            Assert.Equal(aSeen(1), aSeen(0))
        Finally
            NeutrinoSession.OnUI(Function()
                                     gblPref = stOldPref
                                     ' g_objFrmOrder is Nothing if OpenOrderForm failed before
                                     ' opening a form, hence the check.
                                     If g_objFrmOrder IsNot Nothing Then g_objFrmOrder.Close()
                                     frmMD.Close()
                                     Return True
                                 End Function)
        End Try
    End Sub

    <Fact>
    Public Sub ChangeProduct_TradesOfTwoScripsSelectedInTheTradeBook_OpensNoProductWindow()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.TrdBkDwnlded AndAlso g_objScripMaster.GetScripData(ITC).Length > 0 AndAlso g_objScripMaster.GetScripData(SBIN).Length > 0, "masters and books")
        Dim iTrades As Integer = NeutrinoSession.OnUI(Function() g_objTradeBook.dtCopy.Rows.Count)
        PlaceOrder(SBIN, eOrderType.Buy, "1", "0")
        PlaceOrder(ITC, eOrderType.Buy, "1", "0")
        ' At least two new rows, not exactly two, since other trades may also arrive.
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() g_objTradeBook.dtCopy.Rows.Count) >= iTrades + 2, "both trades")

        ' The shipped layout, as the user's copy (see MarginTests), names the trade grid's columns.
        Dim sUserDir As String = IO.Path.Combine(Application.StartupPath, gblVar.UserID)
        IO.Directory.CreateDirectory(sUserDir)
        ' Overwrites any existing copy, so each run starts from the shipped layout.
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Trades.grd"), IO.Path.Combine(sUserDir, "Trades.grd"), True)
        Try
            ' Books > Trade Book, an SBIN trade and an ITC trade selected (Ctrl+click), right-click >
            ' Change Product: the box says the trades must be of one scrip, and that is all.
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = NeutrinoSession.OnUI(Function()
                                                                                 ' Earlier product change and Trade Book windows are
                                                                                 ' closed, so the menu click below opens a fresh
                                                                                 ' Trade Book and the check at the end cannot see an
                                                                                 ' old window.
                                                                                 If g_ofrmProdChg IsNot Nothing Then g_ofrmProdChg.Close()
                                                                                 If g_objFrmTrdBook IsNot Nothing Then g_objFrmTrdBook.Close()
                                                                                 MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuReports_TradeBook").PerformClick()
                                                                                 Return MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(g_objFrmTrdBook, "cfgTrades")
                                                                             End Function)
            ' Scans the data rows from Rows.Fixed for the first visible one whose UserData is a
            ' TradeConf of that token. FirstOrDefault gives 0 when there is none, which the wait
            ' treats as not found.
            Dim fnRow As Func(Of UInteger, Integer) = Function(uToken) NeutrinoSession.OnUI(Function() Enumerable.Range(grid.Rows.Fixed, grid.Rows.Count - grid.Rows.Fixed).
                                                                                              FirstOrDefault(Function(r) grid.Rows(r).Visible AndAlso grid.Rows(r).UserData IsNot Nothing AndAlso CType(grid.Rows(r).UserData, TradeConf).Token = uToken))
            NeutrinoSession.WaitFor(Function() fnRow(SBIN) > 0 AndAlso fnRow(ITC) > 0, "both trades in the Trade Book")
            Dim aiRows As Integer() = {fnRow(SBIN), fnRow(ITC)}
            NeutrinoSession.OnUI(Function()
                                     For Each r As Integer In aiRows
                                         ' Setting Selected on each row gives the same two-row
                                         ' selection as Ctrl+click.
                                         grid.Rows(r).Selected = True
                                     Next
                                     Return True
                                 End Function)
            ' Posted, because the refusal is a modal message box that would block a synchronous UI
            ' call.
            g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub() MdiTests.Ctl(Of ToolStripMenuItem)(g_objFrmTrdBook, "cmnuChgProd_T").PerformClick()))
            Dim frmMsg As Form = Nothing
            NeutrinoSession.WaitFor(Function()
                                        ' Any open modal form is taken to be the refusal, since
                                        ' only one is expected at this point.
                                        frmMsg = NeutrinoSession.OnUI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal))
                                        Return frmMsg IsNot Nothing
                                    End Function, "the message")
            NeutrinoSession.OnUI(Function()
                                     ' Setting DialogResult on a form shown modally closes it, as
                                     ' pressing OK would.
                                     frmMsg.DialogResult = DialogResult.OK
                                     Return True
                                 End Function)
            NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal)), "the message closed")
            ' Passes when the window was never created, was disposed, or is hidden.
            Assert.False(NeutrinoSession.OnUI(Function() g_ofrmProdChg IsNot Nothing AndAlso Not g_ofrmProdChg.IsDisposed AndAlso g_ofrmProdChg.Visible), "no product change window")
        Finally
            NeutrinoSession.OnUI(Function()
                                     If g_ofrmProdChg IsNot Nothing Then g_ofrmProdChg.Close()
                                     g_objFrmTrdBook.Close()
                                     Return True
                                 End Function)
            ' Deletes the copied layout after the windows using it have been closed.
            IO.File.Delete(IO.Path.Combine(sUserDir, "Trades.grd"))
        End Try
    End Sub

    ' Order Entry > Bulk Order Upload, as the user does it: the menu, the path typed into File,
    ' then Upload (posted, as a refusal shows a message box). Returns the window's order table.
    Private Shared Function UploadBulkFile(ByVal sText As String) As DataTable
        ' The process id keeps the file name apart from other test processes. Within one run, each
        ' call overwrites the same file.
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "BulkOrd" & Process.GetCurrentProcess().Id & ".csv")
        IO.File.WriteAllText(sFile, sText)
        Dim dtOrders As DataTable = NeutrinoSession.OnUI(Function()
                                                              MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuBulkOrder").PerformClick()
                                                              g_ofrmBulkOrder.Controls.Find("txtFile", True)(0).Text = sFile
                                                              ' m_dtOrders is private, so it is read through
                                                              ' reflection. The table is taken before Upload is
                                                              ' clicked, and callers then poll its rows as the
                                                              ' upload fills them.
                                                              Return CType(GetType(frmBulkOrder).GetField("m_dtOrders", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(g_ofrmBulkOrder), DataTable)
                                                          End Function)
        ' Posted, so a refusal's message box does not block the test, and the function returns
        ' before the rows are loaded.
        g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub() CType(g_ofrmBulkOrder.Controls.Find("btnUploadFile", True)(0), Button).PerformClick()))
        ' The rows may not be loaded yet; every caller waits on the table's row count.
        Return dtOrders
    End Function

    <Fact>
    Public Sub BulkOrderUpload_FileEndingWithALineBreakAndANSECashSellWithNoTrigger_LoadTheirOrders()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(1594UI).Length > 0, "masters")
        ' Two orders of the token layout, each line ended as editors save it; the sell's side is
        ' written in lower case.
        Dim dtOrders As DataTable = UploadBulkFile("0,1594,INFY,EQ,,,,B,3,1,1300,0,1,DEMO1,0,,1" & vbCrLf & "0,1333,HDFCBANK,EQ,,,,s,2,1,1700,0,1,DEMO1,0,,2" & vbCrLf)
        Try
            ' Exactly 2: an extra row from the final line break would keep this wait from being
            ' met.
            NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() dtOrders.Rows.Count = 2), "both orders in the grid")
            ' The BuySell column holds the eOrderType names, so "B" and "s" must come out as Buy
            ' and Sell.
            Assert.Equal({eOrderType.Buy.ToString, eOrderType.Sell.ToString}, NeutrinoSession.OnUI(Function() dtOrders.Rows.Cast(Of DataRow).Select(Function(r) Conv2Str(r("BuySell"))).ToArray))
            NeutrinoSession.OnUI(Function()
                                     ' Closed before the second upload, so that upload opens the
                                     ' window from the menu again and reads its table afresh.
                                     g_ofrmBulkOrder.Close()
                                     Return True
                                 End Function)
            ' The 21-field NSE cash layout: a regular (book type 1) day sell of 2 INFY EQ at 1500,
            ' trigger left blank, disclosed 2, Pro, product type 1.
            dtOrders = UploadBulkFile(",1,2,INFY,EQ,1,,,,1500,,2,2,,1,,,,1,,")
            NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() dtOrders.Rows.Count = 1), "the sell in the grid")
            ' The token is looked up from INFY EQ and must be the same 1594 the first file gave
            ' directly.
            Assert.Equal(1594UI, NeutrinoSession.OnUI(Function() Conv2UInt(dtOrders.Rows(0)("Token"))))
            Assert.Equal(ExchSegment.NSECash.ToString, NeutrinoSession.OnUI(Function() Conv2Str(dtOrders.Rows(0)("Segment"))))
        Finally
            NeutrinoSession.OnUI(Function()
                                     ' Closes whichever bulk order window is open at the end,
                                     ' after either upload.
                                     g_ofrmBulkOrder.Close()
                                     Return True
                                 End Function)
        End Try
    End Sub

    ' The 27-field NSE F&O layout: a good-till-days row (instruction 3, 5 days) with no disclosed
    ' quantity passes that check; a day row with a disclosed quantity of 25 is told to leave it blank.
    <Fact>
    Public Sub BulkOrderFOLayout_DisclosedQuantityIsReadFromItsOwnColumn()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(NIFTYFUT).Length > 0, "masters")
        Dim sMsg As String = NeutrinoSession.OnUI(Function()
                                                      Dim dt As New DataTable
                                                      ' Twenty-seven text columns, Col0 to Col26, one for
                                                      ' each field of the layout.
                                                      For i As Integer = 0 To 26 : dt.Columns.Add("Col" & i, GetType(String)) : Next
                                                      ' Split yields 27 values: instruction 3 at index 11,
                                                      ' days 5 at index 12, disclosed quantity (index 18)
                                                      ' blank.
                                                      dt.Rows.Add("1,O,U,1,0,1,FUTIDX,NIFTY,28-Dec-2023,,,3,5,,,19800,,50,,,1,,,,0,1,".Split(","c))
                                                      ' Same row with instruction 1 at index 11, no days,
                                                      ' and 25 in the disclosed quantity at index 18.
                                                      dt.Rows.Add("2,O,U,1,0,1,FUTIDX,NIFTY,28-Dec-2023,,,1,,,,19800,,50,25,,1,,,,0,1,".Split(","c))
                                                      Using frm As New frmBulkOrder
                                                          ' Valid_OND is private and is called through
                                                          ' reflection on a form that is never shown. It
                                                          ' returns an object whose public Msg field holds the
                                                          ' errors.
                                                          Dim oRet As Object = GetType(frmBulkOrder).GetMethod("Valid_OND", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, New Object() {dt})
                                                          Return CStr(oRet.GetType.GetField("Msg").GetValue(oRet))
                                                      End Using
                                                  End Function)
        Assert.Equal({"Error on Line 2. Disclosed Quantity should be blank"}, sMsg.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(s) s.Contains("Disclosed")).ToArray)
    End Sub

    <Fact>
    Public Sub Order_KilledByTheExchange_StaysKilledWhenItsSentToExchangeComesLate()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(SBIN).Length > 0, "masters")
        ' A byte array of the record's marshalled size, all zero, is turned into the record, so
        ' every field not set below starts at zero.
        Dim fnWire As Func(Of Type, Object) = Function(t) ClientServer.mdlCommon.Bytes2Struct(New Byte(Runtime.InteropServices.Marshal.SizeOf(t) - 1) {}, t)
        ' A buy of 5 SBIN that the exchange kills at once (as an IOC order); the broker's
        ' "sent to exchange" for it arrives after the kill.
        Dim stReq As OrderRequest = CType(fnWire(GetType(OrderRequest)), OrderRequest)
        stReq.ReqType = eRequestType.Place : stReq.Segment = ExchSegment.NSECash : stReq.Token = SBIN : stReq.OrderType = eOrderType.Buy
        ' The same BrokerOrderID on the request, the kill and the sent-to-exchange is what ties
        ' the three together in the book.
        stReq.Qty = 5 : stReq.LimitPrice = 600 : stReq.ClientCode = "DEMO1" : stReq.LocalOrderID = 7 : stReq.BrokerOrderID = 261215000007UL
        Dim stKill As ExchConf = CType(fnWire(GetType(ExchConf)), ExchConf)
        stKill.ReqType = eRequestType.Place : stKill.Segment = ExchSegment.NSECash : stKill.ClientCode = "DEMO1" : stKill.BrokerOrderID = 261215000007UL : stKill.Qty = 5
        Dim stSent As OrderConf = CType(fnWire(GetType(OrderConf)), OrderConf)
        stSent.ReqType = eRequestType.Place : stSent.Segment = ExchSegment.NSECash : stSent.ClientCode = "DEMO1" : stSent.LocalOrderID = 7 : stSent.BrokerOrderID = 261215000007UL
        Dim oBook As New clsOrderBook
        Dim dr As DataRow = Nothing
        oBook.Add(New OrderPacket, stReq)
        ' The kill is applied before the sent-to-exchange, the reverse of the usual order.
        oBook.UpdateConfByExch(stKill, MessageCodes.RMSRCON_ORDER_KILLED, dr)
        oBook.UpdateSentToExch(stSent, MessageCodes.SentToExch, dr)
        ' The book's first row must keep the kill status, not be overwritten by the later
        ' sent-to-exchange.
        Assert.Equal("Killed by Exchange", Conv2Str(oBook.GetAllOrders()(0)("Status")))
    End Sub

    ' The books: a zeroed wire record, then the books driven as the responses drive them.
    Private Shared Function Wire(Of T)() As T
        ' Generic form of the zeroed-record helper above.
        Return CType(ClientServer.mdlCommon.Bytes2Struct(New Byte(Runtime.InteropServices.Marshal.SizeOf(GetType(T)) - 1) {}, GetType(T)), T)
    End Function

    <Fact>
    Public Sub ExchangeConfirmation_ForAnOrderNotInTheBook_StillGivesItsMessage()
        m_oSession.LogIn()
        Dim stConf As ExchConf = Wire(Of ExchConf)()
        stConf.ReqType = eRequestType.Place : stConf.Segment = ExchSegment.NSECash : stConf.ClientCode = "DEMO1" : stConf.BrokerOrderID = 261215000009UL
        ' The book is new and empty, so no row matches the BrokerOrderID. The message must still
        ' be built and end with that ID.
        Assert.EndsWith("BrokerOrderID is 261215000009", New clsOrderBook().CreateMsgStr(stConf, MessageCodes.RMSRCON_ORDER_PLACED, eTimeInForce.Day, Nothing))
    End Sub

    <Fact>
    Public Sub ExchangeConfirmation_WithNoBrokerOrderID_ConfirmsOneOfTheClientsOpenOrdersAndKeepsTheirIDs()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(SBIN).Length > 0, "masters")
        Dim oBook As New clsOrdBkNew("OrdBkNewTest")
        For i As UShort = 1 To 2
            Dim stReq As OrderRequest = Wire(Of OrderRequest)()
            stReq.ReqType = eRequestType.Place : stReq.Segment = ExchSegment.NSECash : stReq.Token = SBIN : stReq.OrderType = eOrderType.Buy
            ' i = 1 and 2 give BrokerOrderIDs 261215000011 and 261215000012.
            stReq.Qty = 5 : stReq.LimitPrice = 500 : stReq.ClientCode = "DEMO1" : stReq.LocalOrderID = i : stReq.BrokerOrderID = 261215000010UL + i
            oBook.Add(New OrderPacket, stReq)
        Next
        Dim stConf As ExchConf = Wire(Of ExchConf)()
        ' BrokerOrderID is left at zero. Qty 5 and Price 500 match both open orders of DEMO1.
        stConf.ReqType = eRequestType.Place : stConf.Segment = ExchSegment.NSECash : stConf.ClientCode = "DEMO1" : stConf.Qty = 5 : stConf.Price = 500
        oBook.UpdateConfByExch(stConf, MessageCodes.OrderPlaced, Nothing)
        ' Exactly one of the two orders, not both, is marked Placed.
        Assert.Single(oBook.GetAllOrders, Function(r) Conv2Str(r("Status")) = "Placed")
        ' Both original BrokerOrderIDs remain after sorting, so the confirmation assigned no zero
        ' ID to the order it matched.
        Assert.Equal({261215000011UL, 261215000012UL}, oBook.GetAllOrders.Select(Function(r) Conv2ULng(r("BrokerOrderID"))).OrderBy(Function(u) u))
    End Sub

    <Fact>
    Public Sub RMSCheck_AcceptedAndRejected_WriteTheNewStatusToTheOrder()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(SBIN).Length > 0, "masters")
        Dim oBook As New clsOrdBkNew("OrdBkNewTest")
        ' Order 1 passes the broker's checks (status 0), order 2 is rejected (status 2).
        For i As UShort = 1 To 2
            Dim stReq As OrderRequest = Wire(Of OrderRequest)()
            stReq.ReqType = eRequestType.Place : stReq.Segment = ExchSegment.NSECash : stReq.Token = SBIN : stReq.OrderType = eOrderType.Buy
            stReq.Qty = 5 : stReq.LimitPrice = 500 : stReq.ClientCode = "DEMO1" : stReq.LocalOrderID = i : stReq.BrokerOrderID = 261215000050UL + i
            oBook.Add(New OrderPacket, stReq)
            Dim stConf As OrderConf = Wire(Of OrderConf)()
            stConf.ReqType = eRequestType.Place : stConf.Segment = ExchSegment.NSECash : stConf.ClientCode = "DEMO1" : stConf.LocalOrderID = i
            ' 2 * (i - 1) gives status 0 for order 1 and 2 for order 2. CShort turns the Integer
            ' result into the Short field.
            stConf.BrokerOrderID = 261215000050UL + i : stConf.Status = CShort(2 * (i - 1))
            oBook.UpdateChkdByRMS(stConf, MessageCodes.SendNewOrder, Nothing)
        Next
        ' Sorted by LocalOrderID, so the expected statuses line up with orders 1 and 2.
        Assert.Equal({"Sent to ExchConn", "Rejected by Broker"}, oBook.GetAllOrders.OrderBy(Function(r) Conv2Int(r("LocalOrderID"))).Select(Function(r) Conv2Str(r("Status"))))
        ' UserData holds the request as bytes. Decoding them shows that the stored record's Status
        ' was updated too, not just the grid column.
        Assert.Equal("Rejected by Broker", oBook.Bytes2OrdReq(oBook.GetAllOrders.Single(Function(r) Conv2Int(r("LocalOrderID")) = 2)("UserData")).Status)
    End Sub

    <Fact>
    Public Sub SpreadBook_UpdateScripName_FillsEmptyLegNames()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(NIFTYFUT + 1UI).Length > 0, "masters")
        Dim oBook As New clsSpdOrderBook("")
        Dim stPkt As New SPDOrderPacket
        stPkt.ReqType = eRequestType.Place : stPkt.Segment = ExchSegment.NSEFO : stPkt.OrderPlacedFor = "DEMO1" : stPkt.OrderQty = 50
        stPkt.Leg1Inst.Token = NIFTYFUT : stPkt.Leg1Inst.OrderType = eOrderType.Buy : stPkt.Leg2Inst.Token = NIFTYFUT + 1UI : stPkt.Leg2Inst.OrderType = eOrderType.Sell
        Dim stReq As SPDOrderRequest = Wire(Of SPDOrderRequest)()
        stReq.ReqType = eRequestType.Place : stReq.Segment = ExchSegment.NSEFO : stReq.ClientCode = "DEMO1" : stReq.BrokerOrderID = 261215000055UL
        oBook.Add(stPkt, stReq)
        ' As a row added before the scrip master was loaded: both leg names empty.
        oBook.GetAllOrders()(0)("Leg1Name") = "" : oBook.GetAllOrders()(0)("Leg2Name") = ""
        oBook.UpdateScripName()
        ' The expected names come from the same master with the "L" form of GetSymbol, for each
        ' leg's token.
        Assert.Equal({g_objScripMaster.GetSymbol(NIFTYFUT, "L"), g_objScripMaster.GetSymbol(NIFTYFUT + 1UI, "L")}, {Conv2Str(oBook.GetAllOrders()(0)("Leg1Name")), Conv2Str(oBook.GetAllOrders()(0)("Leg2Name"))})
    End Sub

    <Fact>
    Public Sub SpreadModify_RejectedByTheExchange_TakesBackItsEarlierBrokerOrderIDSaveOnNCXAndBCX()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(NIFTYFUT + 1UI).Length > 0, "masters")
        ' A spread order, then a modify sent under a new broker order id, which the exchange rejects.
        For Each eSeg As ExchSegment In {ExchSegment.NSEFO, ExchSegment.NCDEXComm}
            Dim oBook As New clsSpdOrderBook("")
            Dim stPkt As New SPDOrderPacket
            stPkt.ReqType = eRequestType.Place : stPkt.Segment = eSeg : stPkt.OrderPlacedFor = "DEMO1" : stPkt.OrderQty = 50
            stPkt.Leg1Inst.Token = NIFTYFUT : stPkt.Leg1Inst.OrderType = eOrderType.Buy : stPkt.Leg2Inst.Token = NIFTYFUT + 1UI : stPkt.Leg2Inst.OrderType = eOrderType.Sell
            Dim stReq As SPDOrderRequest = Wire(Of SPDOrderRequest)()
            stReq.ReqType = eRequestType.Place : stReq.Segment = eSeg : stReq.ClientCode = "DEMO1" : stReq.BrokerOrderID = 261215000021UL
            oBook.Add(stPkt, stReq)
            ' Called before the modify is added, as before a real modify.
            oBook.UpdateBeforeModifyCancel(261215000021UL)
            stPkt.ReqType = eRequestType.Modify : stPkt.OldBrokerOrderID = 261215000021UL
            ' The modify goes out as 261215000022, with 261215000021 as its old ID.
            stReq.ReqType = eRequestType.Modify : stReq.OldBrokerOrderID = 261215000021UL : stReq.BrokerOrderID = 261215000022UL
            oBook.Add(stPkt, stReq)
            Dim stRej As SPDExchConf = Wire(Of SPDExchConf)()
            stRej.ReqType = eRequestType.Modify : stRej.Segment = eSeg : stRej.ClientCode = "DEMO1" : stRej.BrokerOrderID = 261215000022UL
            ' The exchange rejects the modify, identified by its new ID.
            oBook.UpdateConfByExch(stRej, MessageCodes.SP2106, Nothing)
            ' On NSEFO the row goes back to 261215000021. On NCDEXComm it keeps 261215000022.
            Assert.Equal(If(eSeg = ExchSegment.NSEFO, 261215000021UL, 261215000022UL), Conv2ULng(oBook.GetAllOrders()(0)("BrokerOrderID")))
        Next
    End Sub

    <Fact>
    Public Sub TradeHistory_NewTradeRequestAndATradeConfirmation_AreAddedInFull()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(SBIN).Length > 0, "masters")
        Dim stPkt As New TradePacket
        stPkt.ReqType = eRequestType.Place : stPkt.Segment = ExchSegment.NSECash : stPkt.Token = SBIN : stPkt.TrdReqType = eOrderType.Buy
        stPkt.TradeQty = 5 : stPkt.TrdPrice = 600 : stPkt.TradePlacedFor = "DEMO1" : stPkt.TradePlacedBy = "DEMO1"
        Dim oBook As New clsTradeHistoryBook("")
        ' The request record is left all zero; the packet carries the order's details.
        Dim dr As DataRow = oBook.Add(stPkt, Wire(Of TradeRequest)())
        ' The null-conditional index gives Nothing instead of throwing when Add returns no row.
        Assert.Equal("Sent to Broker", Conv2Str(dr?("Status")))
        Dim stTrd As TradeConf = Wire(Of TradeConf)()
        stTrd.Segment = ExchSegment.NSECash : stTrd.Token = SBIN : stTrd.OrderType = eOrderType.Buy : stTrd.ClientCode = "DEMO1" : stTrd.TrdQty = 5 : stTrd.BrokerOrderID = 261215000031UL
        ' A confirmation for a trade with no request in the book.
        oBook.Add(stTrd)
        ' The confirmation must be the book's last row, with its BrokerOrderID filled in.
        Assert.Equal(261215000031UL, Conv2ULng(oBook.dt.Rows(oBook.dt.Rows.Count - 1)("BrokerOrderID")))
    End Sub

    <Fact>
    Public Sub OrderAndTradeMessages_ALastPacketWithOneMessageEach_ShowsNoBlankConfirmations()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(SBIN).Length > 0, "masters")
        ' The message count before this test, so only the messages it produces are checked.
        Dim iShown As Integer = NeutrinoSession.OnUI(Function() g_objConfMsgsDisp.Count)
        ' The last packet of each download holds one message in the first of its 15 slots.
        For Each MsgCd As MessageCodes In {MessageCodes.OrderMsgs, MessageCodes.TradeMsgs}
            Dim st As OrderTradesMsgRes = Wire(Of OrderTradesMsgRes)()
            ' Only slot 0 is filled; the other slots stay zeroed.
            st.Data(0).Segment = ExchSegment.NSECash : st.Data(0).Token = SBIN : st.Data(0).OrderType = eOrderType.Buy : st.Data(0).ReqType = eRequestType.Place
            st.Data(0).Qty = 5 : st.Data(0).ClientCode = "DEMO1" : st.Data(0).ExchOrderID = 261215000041UL
            ' Marks this packet as the last of its download.
            st.DownloadComplete = True
            ' The record is turned into bytes and fed to the processors as a received packet would
            ' be.
            If MsgCd = MessageCodes.OrderMsgs Then ProcessOrderMsgs(ClientServer.mdlCommon.Struct2Bytes(st), MsgCd) Else ProcessTradeMsgs(ClientServer.mdlCommon.Struct2Bytes(st), MsgCd)
        Next
        Dim asNew() As String = NeutrinoSession.OnUI(Function() g_objConfMsgsDisp.Skip(iShown).ToArray)
        Assert.Contains(asNew, Function(s) s.EndsWith("ExchOrderID is 261215000041"))
        ' No new message may end in "|", so the zeroed slots must not produce confirmations.
        Assert.DoesNotContain(asNew, Function(s) s.EndsWith("|"))
    End Sub

End Class
