Imports System.Windows.Forms
Imports Neutrino
Imports Xunit

<Collection("Neutrino start")>
Public Class MarketDepthTests

    Private Const SBIN As UInteger = 3045UI
    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    <Fact>
    Public Sub MarketDepth_OfAScrip_ShowsTheStandInsBestBidAndOffer()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(SBIN).Length > 0, "masters")

        ' As F6 on a market watch row opens it: no snapshot, no rectangle.
        Dim frm As frmMarketDepth = NeutrinoSession.OnUI(Function()
                                                             OpenMarketDepth(SBIN, Nothing, New Drawing.Rectangle)
                                                             Return g_objMDINeutrino.MdiChildren.OfType(Of frmMarketDepth).Last
                                                         End Function)
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgBest5")
        Dim oScrip As TradeServer.clsMarket.clsScrip = TradeServer.mdlMain.g_objMarket.GetScrip(SBIN)

        ' The quotes move every second: the rows must come to show the server's best five bids and
        ' offers at some moment.
        NeutrinoSession.WaitFor(Function()
                                    Dim stDepth As GalneVex.Custom.MktDepth = TradeServer.mdlMain.g_objMarket.GetMktDepth(oScrip)
                                    Return NeutrinoSession.OnUI(Function() Enumerable.Range(0, 5).All(Function(i) CStr(grid(i + 1, 2)) = stDepth.Data(i).Price.ToString("#,##0.00") AndAlso
                                                                           CStr(grid(i + 1, 3)) = stDepth.Data(i + 5).Price.ToString("#,##0.00")))
                                End Function, "best bid and offer in the depth")
        Assert.True(NeutrinoSession.OnUI(Function() grid.Visible AndAlso grid.Bottom <= frm.ClientSize.Height), "the window shows the grid")
        NeutrinoSession.OnUI(Function()
                                 frm.Close()
                                 Return True
                             End Function)
    End Sub

    <Fact>
    Public Sub MarketBreadth_OfTheCommoditySegment_IsLabelledMCXComm()
        m_oSession.LogIn()
        ' The grid's layout is read from the program's folder, which for a test is the test host's:
        ' the shipped one goes there as the user's copy.
        Dim sUserDir As String = IO.Path.Combine(Application.StartupPath, gblVar.UserID)
        IO.Directory.CreateDirectory(sUserDir)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IndView.grd"), IO.Path.Combine(sUserDir, "IndView.grd"), True)
        Try
            ' As Market > Market Breadth opens it; the stand-in sends the counts every tick.
            Dim frm As Form = NeutrinoSession.OnUI(Function()
                                                       g_objMDINeutrino.OpenMktBreadthWindow(Nothing, New Drawing.Rectangle)
                                                       Return CType(g_objFrmMktBreadth, Form)
                                                   End Function)
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgIndView")
            Dim fnNames As Func(Of String()) = Function() NeutrinoSession.OnUI(Function() Enumerable.Range(grid.Rows.Fixed, grid.Rows.Count - grid.Rows.Fixed).Select(Function(r) CStr(grid(r, "Name"))).ToArray)
            NeutrinoSession.WaitFor(Function() fnNames().Contains("MCXComm"), "the commodity row")
            Assert.DoesNotContain("eNSECOMD", fnNames())
            NeutrinoSession.OnUI(Function()
                                     frm.Close()
                                     Return True
                                 End Function)
        Finally
            IO.File.Delete(IO.Path.Combine(sUserDir, "IndView.grd"))
        End Try
    End Sub

End Class
