Imports System.Windows.Forms
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

<Collection("Neutrino start")>
Public Class OrderTests

    Private Const SBIN As UInteger = 3045UI

    Private Shared Function TradedQty() As Integer
        Return g_objTradeBook.dtCopy.Select("ScripCode=" & SBIN).Sum(Function(r) CInt(r("TradedQty")))
    End Function

    Private Shared Function NetQty() As Integer
        Return g_objNetPosn.GetNetPosn(SBIN).Sum(Function(r) CInt(r("NetQty")))
    End Function

    <Fact>
    Public Sub Order_MarketBuyPlacedInTheOrderForm_EndsAsATradeAndANetPosition()
        Dim sStartDir As String = Nothing
        Try
            sStartDir = LoginTests.StartNeutrino()
            LoginTests.Login("demo@123")
            LoginTests.WaitFor(Function() gblVar.AppLoginStatus AndAlso g_objRC.IsConnected AndAlso gblVar.OrdBkDwnlded AndAlso gblVar.TrdBkDwnlded _
                                   AndAlso g_objScripMaster.GetScripData(SBIN).Length > 0, "login, masters and books")
            Dim iTraded As Integer = TradedQty(), iNet As Integer = NetQty()

            ' As OpenOrderForm opens it from a market watch row: buy 5 SBIN at market (price 0).
            Dim frm As frmOrder = Nothing
            LoginTests.OnUI(Function()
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
            ' Place, then Confirm where the preferences ask for it; a refusal in the form would
            ' show a message box, so the clicks are posted.
            g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub()
                                                               CType(frm.Controls.Find("btnPlace", True)(0), Button).PerformClick()
                                                               Dim btnConfirm As Button = CType(frm.Controls.Find("btnConfirm", True)(0), Button)
                                                               If btnConfirm.Visible Then btnConfirm.PerformClick()
                                                           End Sub))

            LoginTests.WaitFor(Function() TradedQty() = iTraded + 5, "trade in the trade book")
            LoginTests.WaitFor(Function() NetQty() = iNet + 5, "position in the net position")
            Assert.True(LoginTests.OnUI(Function() frm.IsDisposed), "the order form closes once the order is sent")
        Finally
            LoginTests.EndNeutrino(sStartDir)
        End Try
    End Sub

End Class
