Imports Neutrino
Imports Xunit

''' <summary>
''' Tests in this collection share the one NeutrinoSession and run one after another on the same
''' windows and server.
''' </summary>
<Collection("Neutrino start")>
Public Class MarketDepthTests

    ''' <summary>
    ''' The same token is looked up both in the client's scrip master and in TradeServer's market.
    ''' </summary>
    Private Const SBIN As UInteger = 3045UI
    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    <Fact>
    Public Sub MarketDepth_OfAScrip_ShowsTheStandInsBestBidAndOffer()
        ' LogIn returns at once once the session is logged in, so the test order does not matter.
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(SBIN).Length > 0, "masters")

        ' As F6 on a market watch row opens it: no snapshot, no rectangle.
        Dim frm As frmMarketDepth = NeutrinoSession.OnUI(Function()
                                                             ' Last picks the newest depth window among the MDI
                                                             ' children, which is the one just opened.
                                                             OpenMarketDepth(SBIN, Nothing, New Drawing.Rectangle)
                                                             Return g_objMDINeutrino.MdiChildren.OfType(Of frmMarketDepth).Last
                                                         End Function)
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgBest5")
        ' The scrip is looked up once; its depth is read again on every poll because the quotes
        ' keep moving.
        Dim oScrip As TradeServer.clsMarket.clsScrip = TradeServer.mdlMain.g_objMarket.GetScrip(SBIN)

        ' The quotes move every second: the rows must come to show the server's best five bids and
        ' offers at some moment.
        NeutrinoSession.WaitFor(Function()
                                    ' Grid row i+1 holds level i: column 2 is compared with
                                    ' Data(i) as the bid and column 3 with Data(i+5) as the offer,
                                    ' so row 1 checks Data(0) against Data(5). The prices are
                                    ' formatted as "#,##0.00", so 1234.5 must show as "1,234.50".
                                    Dim stDepth As GalneVex.Custom.MktDepth = TradeServer.mdlMain.g_objMarket.GetMktDepth(oScrip)
                                    Return NeutrinoSession.OnUI(Function() Enumerable.Range(0, 5).All(Function(i) CStr(grid(i + 1, 2)) = stDepth.Data(i).Price.ToString("#,##0.00") AndAlso
                                                                           CStr(grid(i + 1, 3)) = stDepth.Data(i + 5).Price.ToString("#,##0.00")))
                                End Function, "best bid and offer in the depth")
        ' The grid's bottom must lie within the client area, so the last depth row is not cut off.
        Assert.True(NeutrinoSession.OnUI(Function() grid.Visible AndAlso grid.Bottom <= frm.ClientSize.Height), "the window shows the grid")
        NeutrinoSession.OnUI(Function()
                                 frm.Close()
                                 Return True
                             End Function)
    End Sub

    <Fact>
    Public Sub MarketDepth_AnotherScripPassedToTheToolbar_ShowsThatScripsDepth()
        Const RELIANCE As UInteger = 2885UI
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() g_objScripMaster.GetScripData(RELIANCE).Length > 0, "masters")
        Dim frm As frmMarketDepth = NeutrinoSession.OnUI(Function()
                                                             ' The window opens on SBIN first, so the test sees
                                                             ' it change scrip afterwards.
                                                             OpenMarketDepth(SBIN, Nothing, New Drawing.Rectangle)
                                                             Return g_objMDINeutrino.MdiChildren.OfType(Of frmMarketDepth).Last
                                                         End Function)
        ' The toolbar takes scrips once its lists are loaded.
        NeutrinoSession.WaitFor(Function() CBool(GetType(frmMarketDepth).GetField("m_bFullyLoaded", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm)), "toolbar lists")
        ' RELIANCE as OpenMarketDepth hands a scrip to the toolbar.
        Dim stSSTB As Object = GetType(mdlCommon1).GetMethod("GetSSTBValues", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).Invoke(Nothing, New Object() {RELIANCE})
        NeutrinoSession.OnUI(Function()
                                 ' PopSSTB runs on the window thread with the values GetSSTBValues
                                 ' built for RELIANCE, read through reflection because that method
                                 ' is not public.
                                 frm.PopSSTB(CType(stSSTB, mdlCommon1.SSTBValues))
                                 Return True
                             End Function)

        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frm, "cfgBest5")
        Dim oScrip As TradeServer.clsMarket.clsScrip = TradeServer.mdlMain.g_objMarket.GetScrip(RELIANCE)
        NeutrinoSession.WaitFor(Function()
                                    Dim stDepth As GalneVex.Custom.MktDepth = TradeServer.mdlMain.g_objMarket.GetMktDepth(oScrip)
                                    ' Checking frm.Token as well as the first bid ensures the
                                    ' prices come from the switched scrip and not from SBIN.
                                    Return NeutrinoSession.OnUI(Function() frm.Token = RELIANCE AndAlso CStr(grid(1, 2)) = stDepth.Data(0).Price.ToString("#,##0.00"))
                                End Function, "RELIANCE's best bid in the depth")
        NeutrinoSession.OnUI(Function()
                                 frm.Close()
                                 Return True
                             End Function)
    End Sub

End Class
