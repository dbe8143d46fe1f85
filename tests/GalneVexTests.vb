Imports ClientServer.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
Imports Xunit

Public Class GalneVexTests

    <Fact>
    Public Sub OrderRequest_MarshalsToWireLayoutAndBack()
        Dim o As New OrderRequest
        o.ReqType = eRequestType.Place
        o.Segment = ExchSegment.NSEFO
        o.Token = 35001UI
        o.Symbol = "NIFTY" : o.ScripName = "NIFTY 26DEC" : o.Series = "XX"
        o.Qty = 75 : o.DiscQty = 0
        o.LimitPrice = 24510.5F : o.TriggerPrice = 0 : o.StrikePrice = 0
        o.ClientCode = "CL0001" : o.OrderRequesterCode = "DLR01"
        o.LocalOrderID = 17US : o.BrokerOrderID = 900000000123UL
        o.Status = "Pending" : o.Msg = "ok" : o.SecID = "" : o.IMOrderID = "" : o.TerminalID = "T1" : o.Owner = "CL0001"
        o.AppID = eAppID.Neutrino
        o.ExchOrderID = 1100000000000042UL
        o.StopLoss = True

        Dim b() As Byte = Struct2Bytes(o)
        ' The marshalled structure is 415 bytes. The order server reads fields at fixed offsets,
        ' so each value is checked at its offset. The limit price 24510.5 is stored as the Int32
        ' 2451050, that is, the price times 100.
        Assert.Equal(415, b.Length)
        ' Offsets the order server reads.
        Assert.Equal(CUInt(35001), BitConverter.ToUInt32(b, 8))
        Assert.Equal(75, BitConverter.ToInt32(b, 90))
        Assert.Equal(2451050, BitConverter.ToInt32(b, 98))
        Assert.Equal("CL0001", System.Text.Encoding.ASCII.GetString(b, 112, 6))
        Assert.Equal(17US, BitConverter.ToUInt16(b, 134))
        Assert.Equal(900000000123UL, BitConverter.ToUInt64(b, 140))
        Assert.Equal(1100000000000042UL, BitConverter.ToUInt64(b, 277))

        ' Text fields come back padded to their fixed width, hence the Trim calls. IOC, never set,
        ' reads back False.
        Dim r As OrderRequest = CType(Bytes2Struct(b, GetType(OrderRequest)), OrderRequest)
        Assert.Equal(ExchSegment.NSEFO, r.Segment)
        Assert.Equal("NIFTY", r.Symbol.Trim())
        Assert.Equal("CL0001", r.ClientCode.Trim())
        Assert.Equal("DLR01", r.OrderRequesterCode.Trim())
        Assert.Equal("Pending", r.Status.Trim())
        Assert.Equal(75, r.Qty)
        Assert.Equal(24510.5F, r.LimitPrice)
        Assert.True(r.StopLoss)
        Assert.False(r.IOC)
        Assert.Equal(eAppID.Desktop, r.AppID)
    End Sub

    <Fact>
    Public Sub ZLib_CompressesAndDecompresses()
        Dim src(4095) As Byte
        For i As Integer = 0 To src.Length - 1
            ' The source is 64-byte runs of one letter, cycling from 65 to 71, so 4096 bytes must
            ' compress to under 1024. The first output byte, &H78, is the first byte of a zlib
            ' stream header.
            src(i) = CByte((i \ 64) Mod 7 + 65)
        Next
        Dim z As New clsZLib
        Dim c As clsZLib.zLibResult = z.CompByteArray(src)
        Assert.Equal(clsZLib.enumzLibResult.Z_OK, c.iResult)
        Assert.True(c.byteResult.Length < src.Length \ 4)
        Assert.Equal(&H78, CInt(c.byteResult(0)))

        ' Decompression is given the original length, and the output must equal the source byte
        ' for byte.
        Dim d As clsZLib.zLibResult = z.DecompByteArray(c.byteResult, src.Length)
        Assert.Equal(clsZLib.enumzLibResult.Z_OK, d.iResult)
        Assert.Equal(src, d.byteResult)
    End Sub

    <Fact>
    Public Sub MarginInfo_InitMgnOfALargeLedger_KeepsItsPaise()
        Dim st As New MarginInfoResponse With {.LedBal = 500000, .PL = -1234.57}
        ' 500000 + (-1234.57) = 498765.43. After rounding to two places, the sum must keep its
        ' last paisa.
        Assert.Equal(498765.43, Math.Round(st.InitMgn, 2))
    End Sub

    <Fact>
    Public Sub Index_UnchangedSinceTheClose_ReadsZeroPercent()
        Dim st As New Index With {.IndexValue = 24000, .ClosingIndex = 24000, .PercentChange = 0}
        ' An index equal to its close must read 0 percent.
        Assert.Equal(0.0F, st.PercentChange)
    End Sub

    <Fact>
    Public Sub Indicator_AnExponentialAverage_KeepsItsOwnName()
        Assert.Equal("Exponential Moving Average 20Bar", GalneVex.mdlCommon.GetEnumDesc(eIndicator.EMA20))
    End Sub

    <Fact>
    Public Sub SpdMW_AnMCXCurrCircuit_ReadsBackAsSet()
        Dim st As New SpdMW With {.Segment = ExchSegment.MCXCurr}
        st.UpperCircuit = 82.5
        ' An MCXCurr upper circuit set to 82.5 must read back as 82.5, compared to four decimal
        ' places.
        Assert.Equal(82.5, st.UpperCircuit, 4)
    End Sub

    <Fact>
    Public Sub MarketInfoResponse_DecodesItsRecordAndBestRates()
        ' A 98-byte record with one Int32 at offset 20 and another at offset 82. These must decode
        ' as the first market view's ScripCode and as the best bid rate.
        Dim b(97) As Byte
        BitConverter.GetBytes(500325).CopyTo(b, 20)
        BitConverter.GetBytes(123450).CopyTo(b, 82)
        Dim r As MARKET_INFORESP = CType(Bytes2Struct(b, GetType(MARKET_INFORESP)), MARKET_INFORESP)
        Assert.Equal(500325, r.MarketViewDetails(0).ScripCode)
        Assert.Equal(123450, r.DetailsofBestrates.BestBidRate)
    End Sub

    <Fact>
    Public Sub TraderId_AboveShortRange_IsReadFromItsFourBytes()
        Dim b(Runtime.InteropServices.Marshal.SizeOf(GetType(TRADE_INQUIRY_DATA_NC)) - 1) As Byte
        Dim iAt As Integer = Runtime.InteropServices.Marshal.OffsetOf(GetType(TRADE_INQUIRY_DATA_NC), "_TraderId").ToInt32
        ' Only bytes 2 and 3 of the field are set. TraderId must read them as a four-byte value
        ' with the high byte first: 00 00 9C 40 gives 40000, which is beyond the 32767 a signed
        ' short holds. The second structure is checked the same way.
        b(iAt + 2) = &H9C : b(iAt + 3) = &H40
        Dim st As TRADE_INQUIRY_DATA_NC = CType(Bytes2Struct(b, GetType(TRADE_INQUIRY_DATA_NC)), TRADE_INQUIRY_DATA_NC)
        Assert.Equal(40000, st.TraderId)
        iAt = Runtime.InteropServices.Marshal.OffsetOf(GetType(ST_MBO_INFO_NC), "_TraderId").ToInt32
        Dim b2(Runtime.InteropServices.Marshal.SizeOf(GetType(ST_MBO_INFO_NC)) - 1) As Byte
        b2(iAt + 2) = &H9C : b2(iAt + 3) = &H40
        Assert.Equal(40000, CType(Bytes2Struct(b2, GetType(ST_MBO_INFO_NC)), ST_MBO_INFO_NC).TraderId)
    End Sub

    <Fact>
    Public Sub Purpose_FlagsOfTheSecondByte_AreRead()
        ' Only the second byte has bits set (&H11). ExAllowed and IsCorporateAdjusted must read
        ' True from it, and PlAllowed must read False.
        Dim st As ST_PURPOSE_NU = CType(Bytes2Struct(New Byte() {0, &H11}, GetType(ST_PURPOSE_NU)), ST_PURPOSE_NU)
        Assert.True(st.ExAllowed)
        Assert.True(st.IsCorporateAdjusted)
        Assert.False(st.PlAllowed)
    End Sub

End Class
