Imports System.Runtime.InteropServices
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

Public Class NeutrinoTests

    ''' <summary>A trade confirmation as it comes off the wire, filled in for one fill.</summary>
    Private Shared Function Trade(ByVal OrderType As eOrderType, ByVal iQty As Integer, ByVal sngPrice As Single) As TradeConf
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
        Dim dr As DataRow = objNP.AddUpdateOnTrdConf(Trade(eOrderType.Sell, 4, 110))

        Assert.Equal(6, CInt(dr("NetQty")))
        Assert.Equal(100.0F, CSng(dr("AvgBuyRate")))
        Assert.Equal(110.0F, CSng(dr("AvgSellRate")))
        Assert.Equal(40.0F, CSng(dr("BookedPL")))
        Assert.Equal(1, objNP.GetNetPosn(22UI).Length)
    End Sub

End Class
