Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

<Collection("Neutrino start")>
Public Class MarginTests

    Private Const SBIN As UInteger = 3045UI
    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    <Fact>
    Public Sub Margin_StatementOfTheClientAfterATrade_ShowsWhatTheStandInComputesForHim()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.TrdBkDwnlded AndAlso g_objScripMaster.GetScripData(SBIN).Length > 0, "masters and books")
        Dim iTrades As Integer = NeutrinoSession.OnUI(Function() g_objTradeBook.dtCopy.Rows.Count)

        ' A trade: buy 5 SBIN at market in the order form.
        OrderTests.PlaceOrder(SBIN, eOrderType.Buy, "5", "0")
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() g_objTradeBook.dtCopy.Rows.Count) > iTrades, "the trade")

        ' Books > Margin, the client picked, Refresh. The grid takes the shipped layout (MgnStat.grd,
        ' beside Neutrino.exe) from the program's folder, which for a test is the test host's: the
        ' shipped one goes there as the user's copy.
        Dim sUserDir As String = IO.Path.Combine(Application.StartupPath, gblVar.UserID)
        IO.Directory.CreateDirectory(sUserDir)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MgnStat.grd"), IO.Path.Combine(sUserDir, "MgnStat.grd"), True)
        Try
            Dim grd As C1FlexGrid = NeutrinoSession.OnUI(Function()
                                                             MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuReports_Margin").PerformClick()
                                                             Dim cmb As ComboBox = MdiTests.Ctl(Of ComboBox)(g_objFrmMargin, "cmbClientCode")
                                                             cmb.SelectedIndex = cmb.Items.Cast(Of ClassLibrary.clsValDescPair).ToList.FindIndex(Function(o) o.Value.ToString = gblVar.UserID)
                                                             MdiTests.Ctl(Of Button)(g_objFrmMargin, "btnRefresh").PerformClick()
                                                             Return MdiTests.Ctl(Of C1FlexGrid)(g_objFrmMargin, "cfgMargin")
                                                         End Function)
            ' Rows as frmMargin numbers them: 1 ledger, 12 pending orders, 14 open positions in cash,
            ' 17 open positions, 19 utilised, 21 available. The quotes move every second: refreshed
            ' until the rows show what the stand-in computes for the client at that moment.
            Dim fnRows As Func(Of Double()) = Function() NeutrinoSession.OnUI(Function() New Object() {grd(1, "Amt1"), grd(12, "Amt2"), grd(14, "Amt1"), grd(17, "Amt2"), grd(19, "Amt2"), grd(21, "Amt2")}.
                                                                                  Select(Function(v) Math.Round(ClassLibrary.mdlCommon.Conv2Dbl(v), 2)).ToArray)
            NeutrinoSession.WaitFor(Function()
                                        Dim st As MarginInfoResponse = TradeServer.mdlReports.MarginInfo(gblVar.UserID, ExchSegment.All)
                                        If st.MBOPCash > 0 AndAlso fnRows().SequenceEqual(New Double() {st.LedBal, st.MBPO, st.MBOPCash, st.MBOP, st.UtilMgn, st.AvlbMgn}.Select(Function(d) Math.Round(d, 2))) Then Return True
                                        g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub() MdiTests.Ctl(Of Button)(g_objFrmMargin, "btnRefresh").PerformClick()))
                                        Threading.Thread.Sleep(500)
                                        Return False
                                    End Function, "the statement the stand-in computes for the client")
        Finally
            IO.File.Delete(IO.Path.Combine(sUserDir, "MgnStat.grd"))
        End Try
    End Sub

    <Fact>
    Public Sub SPANMargin_NiftyFutures_EachTotalIsSPANPlusExposureAsShown()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(35000UI).Length > 0, "derivatives master")
        ' The shipped layout, as the user's copy (see above), names the grid's columns.
        Dim sUserDir As String = IO.Path.Combine(Application.StartupPath, gblVar.UserID)
        IO.Directory.CreateDirectory(sUserDir)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ContractWiseMargin.grd"), IO.Path.Combine(sUserDir, "ContractWiseMargin.grd"), True)
        Try
            ' An earlier download, of an SBIN row, whose last packet came while the window was closed.
            Dim stOld As SPANExpMgnResp = CType(ClientServer.mdlCommon.Bytes2Struct(New Byte(Runtime.InteropServices.Marshal.SizeOf(GetType(SPANExpMgnResp)) - 1) {}, GetType(SPANExpMgnResp)), SPANExpMgnResp)
            stOld.Data(0).Token = SBIN : stOld.Symbol = "SBIN" : stOld.DownloadComplete = True
            ProcessSPANExpMgnResp(ClientServer.mdlCommon.Struct2Bytes(stOld))
            ' Market > SPAN Exposure Margin, NIFTY futures from today, Get.
            Dim grd As C1FlexGrid = NeutrinoSession.OnUI(Function()
                                                             MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuSPANExpMgn").PerformClick()
                                                             MdiTests.Ctl(Of TextBox)(g_objfrmContWiseMgn, "txtSymbol").Text = "NIFTY"
                                                             MdiTests.Ctl(Of ComboBox)(g_objfrmContWiseMgn, "cmbInstType").SelectedItem = "Futures"
                                                             MdiTests.Ctl(Of Button)(g_objfrmContWiseMgn, "btnGet").PerformClick()
                                                             Return MdiTests.Ctl(Of C1FlexGrid)(g_objfrmContWiseMgn, "cfgMargin")
                                                         End Function)
            NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() grd.Rows.Count) > grd.Rows.Fixed, "the contracts' margins")
            ' Each total, as the grid shows it, adds up the SPAN and exposure margins it shows; no
            ' row is the earlier download's.
            NeutrinoSession.OnUI(Function()
                                     Dim fnShown As Func(Of Integer, String, Decimal) = Function(r, sCol) CDec(Format(grd(r, sCol), grd.Cols(sCol).Format))
                                     For r As Integer = grd.Rows.Fixed To grd.Rows.Count - 1
                                         Assert.NotEqual(CULng(SBIN), CULng(grd(r, "Token")))
                                         Assert.Equal(fnShown(r, "SPANLong") + fnShown(r, "ExpLong"), fnShown(r, "TotLong"))
                                         Assert.Equal(fnShown(r, "SPANShort") + fnShown(r, "ExpShort"), fnShown(r, "TotShort"))
                                     Next
                                     Return True
                                 End Function)
        Finally
            IO.File.Delete(IO.Path.Combine(sUserDir, "ContractWiseMargin.grd"))
        End Try
    End Sub

    <Fact>
    Public Sub QueryBooks_OrderBookOfAClientNotSeenThenATradeBook_OpensTheTradeBook()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_acsClientCodes.Length > 0, "the user's clients")
        ' RMS > Query Books: the order book of a client the user may not see (typed; the server
        ' answers none), then a trade book of his own.
        NeutrinoSession.OnUI(Function()
                                 MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuQryBooks").PerformClick()
                                 Dim cmbBooks As ComboBox = MdiTests.Ctl(Of ComboBox)(g_ofrmQryBooks, "cmbBooks"), cmbClient As ComboBox = MdiTests.Ctl(Of ComboBox)(g_ofrmQryBooks, "cmbClient")
                                 cmbBooks.SelectedIndex = 0
                                 cmbClient.SelectedIndex = -1
                                 cmbClient.Text = "DEMO9"
                                 MdiTests.Ctl(Of Button)(g_ofrmQryBooks, "btnFetch").PerformClick()
                                 cmbBooks.SelectedIndex = 1
                                 cmbClient.SelectedIndex = 0
                                 MdiTests.Ctl(Of Button)(g_ofrmQryBooks, "btnFetch").PerformClick()
                                 Return True
                             End Function)
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() g_ofrmQryTrdBk IsNot Nothing AndAlso g_ofrmQryTrdBk.Visible), "the trade book window")
    End Sub

End Class
