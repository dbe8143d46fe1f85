Imports System.Windows.Forms
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

<Collection("Neutrino start")>
Public Class OrderTests

    Private Const SBIN As UInteger = 3045UI
    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    Private Shared Function TradedQty() As Integer
        Return g_objTradeBook.dtCopy.Select("ScripCode=" & SBIN).Sum(Function(r) CInt(r("TradedQty")))
    End Function

    Private Shared Function NetQty() As Integer
        Return g_objNetPosn.GetNetPosn(SBIN).Sum(Function(r) CInt(r("NetQty")))
    End Function

    <Fact>
    Public Sub Order_MarketBuyPlacedInTheOrderForm_EndsAsATradeAndANetPosition()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.OrdBkDwnlded AndAlso gblVar.TrdBkDwnlded AndAlso g_objScripMaster.GetScripData(SBIN).Length > 0, "masters and books")
        Dim iTraded As Integer = TradedQty(), iNet As Integer = NetQty()

        ' As OpenOrderForm opens it from a market watch row: buy 5 SBIN at market (price 0).
        Dim frm As frmOrder = Nothing
        NeutrinoSession.OnUI(Function()
                                 frm = New frmOrder(New Drawing.Rectangle)
                                 frm.Token = SBIN
                                 frm.RequestType = eRequestType.Place
                                 frm.OrderType = eOrderType.Buy
                                 frm.MdiParent = g_objMDINeutrino
                                 frm.Show()
                                 frm.Controls.Find("xtbQty", True)(0).Text = "5"
                                 frm.Controls.Find("xtbLimitPrice", True)(0).Text = "0"
                                 Return True
                             End Function)
        ' Place, then Confirm where the preferences ask for it; a refusal in the form would show a
        ' message box, so the clicks are posted.
        g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub()
                                                           CType(frm.Controls.Find("btnPlace", True)(0), Button).PerformClick()
                                                           Dim btnConfirm As Button = CType(frm.Controls.Find("btnConfirm", True)(0), Button)
                                                           If btnConfirm.Visible Then btnConfirm.PerformClick()
                                                       End Sub))

        NeutrinoSession.WaitFor(Function() TradedQty() = iTraded + 5, "trade in the trade book")
        NeutrinoSession.WaitFor(Function() NetQty() = iNet + 5, "position in the net position")
        Assert.True(NeutrinoSession.OnUI(Function() frm.IsDisposed), "the order form closes once the order is sent")
    End Sub

End Class
