Imports System.Runtime.InteropServices
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

''' <summary>
''' Tests the trading books (net position, trade book, market-alert book and the BoD trade load),
''' mostly through their classes directly, plus two report windows filled from them. The Trade
''' helper builds a trade confirmation for a single fill on token 22 for client C001 in the cash
''' segment, and the facts adjust whichever fields they need on the result. Each fact sets up the
''' program globals itself; those that create user folders or replace the main window undo this in a
''' Finally.
''' </summary>
Public Class NeutrinoTests

    ''' <summary>A trade confirmation as it comes off the wire, filled in for one fill.</summary>
    Private Shared Function Trade(ByVal OrderType As eOrderType, ByVal iQty As Integer, ByVal sngPrice As Single) As TradeConf
        ' Building the structure with Bytes2Struct from a buffer of exactly its marshalled size
        ' gives it the shape a received confirmation has, including its fixed-size fields, before
        ' the fill's values are set.
        Dim abWire(Marshal.SizeOf(GetType(TradeConf)) - 1) As Byte
        Dim st As TradeConf = CType(ClientServer.mdlCommon.Bytes2Struct(abWire, GetType(TradeConf)), TradeConf)
        st.Segment = ExchSegment.NSECash
        st.Token = 22UI
        st.ClientCode = "C001"
        st.OrderType = OrderType
        st.TrdQty = iQty
        st.TrdPrice = sngPrice
        Return st
    End Function

    <Fact>
    Public Sub NetPosn_TwoTrades_OpenQtyAndBookedPL()
        mdlCommon1.g_objScripMaster = New clsScripMaster
        Dim objNP As New clsNetPosn

        objNP.AddUpdateOnTrdConf(Trade(eOrderType.Buy, 10, 100))
        ' AddUpdateOnTrdConf returns the row it changed; both trades have the same client and
        ' token, so the sell updates the buy's row.
        Dim dr As DataRow = objNP.AddUpdateOnTrdConf(Trade(eOrderType.Sell, 4, 110))

        ' Bought 10 at 100 and sold 4 at 110: net quantity 10 - 4 = 6, and booked profit 4 × (110
        ' - 100) = 40 on the matched quantity.
        Assert.Equal(6, CInt(dr("NetQty")))
        Assert.Equal(100.0F, CSng(dr("AvgBuyRate")))
        Assert.Equal(110.0F, CSng(dr("AvgSellRate")))
        Assert.Equal(40.0F, CSng(dr("BookedPL")))
        ' A single row for token 22 shows the sell updated the existing row rather than adding a
        ' second one.
        Assert.Equal(1, objNP.GetNetPosn(22UI).Length)
    End Sub

    <Fact>
    Public Sub NetPosn_TradeMovedToAnotherClient_MovesItsQtyToTheNewClientsRow()
        Program.CreateGlobals()
        mdlCommon1.g_objScripMaster = New clsScripMaster
        Dim objTB As New clsTradeBook
        Dim objNP As New clsNetPosn
        Dim stTC As TradeConf = Trade(eOrderType.Buy, 10, 100)
        ' The exchange order and trade IDs are what the later modification carries to identify
        ' this trade.
        stTC.ExchOrderID = 5UL : stTC.ExchTradeID = 9
        objTB.Add(stTC)
        objNP.AddUpdateOnTrdConf(stTC)

        ' The server's confirmation that the trade now belongs to C002, as ProcessTrdModf passes it on.
        Dim stTM As New TrdModf
        stTM.Seg = ExchSegment.NSECash : stTM.Token = 22UI : stTM.OrdType = eOrderType.Buy
        stTM.ExchOrdID = 5UL : stTM.ExchTradeID = 9
        stTM.OldClientCode = "C001" : stTM.NewClientCode = "C002"
        ' The trade book's UpdForTrdModf runs first, and its return value becomes the second
        ' argument to the net position's UpdForTrdModf, so the net position moves what the trade
        ' book matched.
        objNP.UpdForTrdModf(stTM, objTB.UpdForTrdModf(stTM))

        ' C001 keeps its row but with zero net quantity, while C002 now holds all 10.
        Assert.Equal(0, CInt(objNP.GetNetPosn("C001", 22UI)(0)("NetQty")))
        Assert.Equal(10, CInt(objNP.GetNetPosn("C002", 22UI)(0)("NetQty")))
    End Sub

    <Fact>
    Public Sub TradeBook_ATradeOfTheUser_ShowsWithItsOrderNoAndRateFormat()
        Program.CreateGlobals()
        gblVar.UserID = "TBTEST" : gblVar.ClientCode = "DEMO1"
        ' The shipped layout, as the user's own, names the grid's columns and their formats.
        Dim sUserDir As String = IO.Path.Combine(Windows.Forms.Application.StartupPath, "TBTEST")
        IO.Directory.CreateDirectory(sUserDir)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Trades.grd"), IO.Path.Combine(sUserDir, "Trades.grd"), True)
        g_objTradeBook = New clsTradeBook("TBTEST")
        ' The server sends the client code padded to its 10 bytes.
        Dim stTC As TradeConf = Trade(eOrderType.Buy, 10, 604.4F)
        stTC.ClientCode = "DEMO1" : stTC.BrokerOrderID = 261215000001UL : stTC.ExchTradeID = 1
        g_objTradeBook.Add(stTC)

        g_objFrmTrdBook = New frmReport(New Drawing.Rectangle, "g_objFrmTrdBook")
        Try
            g_objFrmTrdBook.RepType = GalneVex.Custom.eRepType.TradeBook
            g_objFrmTrdBook.Show()
            g_objFrmTrdBook.ShowTrades()
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(g_objFrmTrdBook, "cfgTrades")
            ' Rows.Fixed is the number of header rows, so it is also the index of the first data
            ' row.
            Dim iRow As Integer = grid.Rows.Fixed
            ' Exactly one data row is expected: the single trade added above.
            Assert.Equal(grid.Rows.Fixed + 1, grid.Rows.Count)
            Assert.True(grid.Rows(iRow).Visible)
            Assert.Equal(261215000001UL, CULng(grid(iRow, "BrokerOrderID")))
            ' The Rate column's format comes from the copied layout file.
            Assert.Equal("0.00", grid.Cols("Rate").Format)
        Finally
            g_objFrmTrdBook.Close()
            IO.Directory.Delete(sUserDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub MarketAlertBook_APriceAlert_IsAddedToTheBook()
        Program.CreateGlobals()
        ' RELIANCE above 3000, with no volume condition.
        Dim stMA As New mdlCommon1.MktAlert With {.ClientCode = "DEMO1", .ScripCode = 2885UI, .PriceCond = eComparisonOper.gt, .Price = 3000, .Message = "RELIANCE up"}
        Dim objMA As New clsMarketAlert("MATEST")
        Assert.NotNull(objMA.AddUpdate(stMA))
        Assert.Equal(New Object() {"RELIANCE up"}, objMA.GetAllAlerts().Select(Function(dr) dr("Message")).ToArray)
    End Sub

    <Fact>
    Public Sub TradeBook_BoDAbortedWithSQLite_KeepsTheTradesReadBeforeTheAbort()
        Program.CreateGlobals()
        ' SQLite is switched on for this fact only; the Finally turns it back off and removes the
        ' TBSQL folder.
        gblVar.SQLite = True : gblVar.UserID = "TBSQL"
        Dim sUserDir As String = IO.Path.Combine(Windows.Forms.Application.StartupPath, "TBSQL")
        Dim mdiOld As MDINeutrino = g_objMDINeutrino
        Using mdi As New MDINeutrino
            Try
                mdi.Show()
                g_objMDINeutrino = mdi
                g_objTradeBook = New clsTradeBook("TBSQL") : g_objNetPosn = New clsNetPosn("TBSQL")
                ' One BoD packet of one trade; the abort is already asked for when it is read.
                Dim stTR As New TradesReportRes
                ' Data gets 20 slots (indices 0 to 19); only the first is filled and the rest stay
                ' at their defaults.
                ReDim stTR.Data(19)
                stTR.Data(0) = Trade(eOrderType.Buy, 10, 100)
                stTR.Data(0).ExchOrderID = 5UL : stTR.Data(0).ExchTradeID = 9
                g_alcfdTrades.Add(stTR)
                Dim objPop As New clsPopTrdBook
                ' Abort is set before PopTrdBook runs, so the abort is already requested when the
                ' queued packet is read.
                objPop.Abort = True
                objPop.PopTrdBook(Nothing)
                ' The trade read before the abort must still be in the book.
                Assert.Equal(1, g_objTradeBook.GetAllTrades.Length)
            Finally
                g_objMDINeutrino = mdiOld
                gblVar.SQLite = False
                IO.Directory.Delete(sUserDir, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NetPosnWindow_TotalsRowCurrent_GivesNoNetQtyToSquareOff()
        Program.CreateGlobals()
        gblPref.QtyType(ExchSegment.NSECash) = True
        g_objNetPosn = New clsNetPosn("NPTEST")
        g_objNetPosn.AddUpdateOnTrdConf(Trade(eOrderType.Buy, 10, 100))

        g_objFrmNetPosn = New frmReport(New Drawing.Rectangle, "g_objFrmNetPosn")
        Try
            g_objFrmNetPosn.RepType = GalneVex.Custom.eRepType.NetPosn
            g_objFrmNetPosn.Show()
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(g_objFrmNetPosn, "cfgNetPosn")
            ' Each tab-separated line starting with "Col" names a grid column, and one is added
            ' whenever the grid lacks it; lines with an empty name are skipped.
            For Each sLine As String In IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NetPosn.grd"))
                Dim asPart() As String = sLine.Split(ControlChars.Tab)
                If asPart(0) = "Col" AndAlso asPart(1) <> "" AndAlso Not grid.Cols.Contains(asPart(1)) Then grid.Cols.Add().Name = asPart(1)
            Next
            g_objFrmNetPosn.ShowNetPosn()
            ' The bold totals row at the bottom, as the user clicks it before Buy or Sell.
            grid.Row = grid.Rows.Count - 1
            ' The totals row has no UserData, and HotNetQty for it is expected to be 0.
            Assert.Null(grid.Rows(grid.Row).UserData)
            Assert.Equal(0, g_objFrmNetPosn.HotNetQty)
        Finally
            g_objFrmNetPosn.Close()
        End Try
    End Sub

End Class
