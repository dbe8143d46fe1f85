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
    Public Sub Margin_StatementOfTheClientAfterATrade_ShowsTheLedgerTheOpenPositionMarginAndWhatRemains()
        m_oSession.LogIn()
        NeutrinoSession.WaitFor(Function() gblVar.TrdBkDwnlded AndAlso g_objScripMaster.GetScripData(SBIN).Length > 0, "masters and books")
        Dim iTrades As Integer = g_objTradeBook.dtCopy.Rows.Count

        ' A trade: buy 5 SBIN at market in the order form.
        Dim frm As frmOrder = NeutrinoSession.OnUI(Function()
                                                       Dim f As New frmOrder(New Drawing.Rectangle) With {.Token = SBIN, .RequestType = eRequestType.Place, .OrderType = eOrderType.Buy, .MdiParent = g_objMDINeutrino}
                                                       f.Show()
                                                       f.Controls.Find("xtbQty", True)(0).Text = "5"
                                                       f.Controls.Find("xtbLimitPrice", True)(0).Text = "0"
                                                       Return f
                                                   End Function)
        g_objMDINeutrino.BeginInvoke(New MethodInvoker(Sub()
                                                           CType(frm.Controls.Find("btnPlace", True)(0), Button).PerformClick()
                                                           Dim btnConfirm As Button = CType(frm.Controls.Find("btnConfirm", True)(0), Button)
                                                           If btnConfirm.Visible Then btnConfirm.PerformClick()
                                                       End Sub))
        NeutrinoSession.WaitFor(Function() g_objTradeBook.dtCopy.Rows.Count > iTrades, "the trade")

        ' Books > Margin, the client picked, Refresh. The shipped layout (Layouts/MgnStat.grd)
        ' names the statement's columns; the test host starts elsewhere, so they are named here as
        ' it names them.
        Dim grd As C1FlexGrid = NeutrinoSession.OnUI(Function()
                                                         MdiTests.Ctl(Of ToolStripMenuItem)(g_objMDINeutrino, "mnuReports_Margin").PerformClick()
                                                         Dim g As C1FlexGrid = MdiTests.Ctl(Of C1FlexGrid)(g_objFrmMargin, "cfgMargin")
                                                         If g.Cols("Amt1") Is Nothing Then g.Cols(1).Name = "Desc" : g.Cols(2).Name = "Amt1" : g.Cols(3).Name = "Amt2"
                                                         Dim cmb As ComboBox = MdiTests.Ctl(Of ComboBox)(g_objFrmMargin, "cmbClientCode")
                                                         cmb.SelectedIndex = cmb.Items.Cast(Of ClassLibrary.clsValDescPair).ToList.FindIndex(Function(o) o.Value.ToString = gblVar.UserID)
                                                         MdiTests.Ctl(Of Button)(g_objFrmMargin, "btnRefresh").PerformClick()
                                                         Return g
                                                     End Function)
        ' Rows as frmMargin numbers them: 1 ledger, 6 net margin for trading, 12 pending orders,
        ' 14 open positions in cash, 17 open positions, 19 utilised, 21 available.
        Dim fnAmt As Func(Of Integer, String, Double) = Function(iRow, sCol) NeutrinoSession.OnUI(Function() ClassLibrary.mdlCommon.Conv2Dbl(grd(iRow, sCol)))
        NeutrinoSession.WaitFor(Function() fnAmt(14, "Amt1") > 0, "the margin of the open position")

        Assert.Equal(500000.0, fnAmt(1, "Amt1"))
        Dim dUtilised As Double = fnAmt(19, "Amt2")
        Assert.Equal(fnAmt(17, "Amt2") + fnAmt(12, "Amt2"), dUtilised, 2)
        ' The net margin for trading is carried as a Single: a rupee of tolerance.
        Assert.InRange(fnAmt(6, "Amt2") - dUtilised - fnAmt(21, "Amt2"), -1.0, 1.0)
    End Sub

End Class
