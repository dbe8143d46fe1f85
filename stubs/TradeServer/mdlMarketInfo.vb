' Stand-in for the broker's market information answers: the commodity (MCXComm) and currency
' (NSECurr) scrip masters in the layouts the terminal reads, contract descriptions and the spread
' comparison, all computed from the scrips of clsMarket.
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.Custom

Public Module mdlMarketInfo
    ''' <summary>Sends the master of a commodity or currency segment; False for the other segments.
    ''' Commodities go as CommMasterDnldResp pages of 100, the last one marked complete; currency
    ''' futures as the derivatives' summary, details and completion under the currency codes.</summary>
    Public Function SendMaster(ByVal oConn As clsConn, ByVal Seg As ExchSegment, ByVal lScrips As List(Of clsMarket.clsScrip), ByVal bFull As Boolean, ByVal iUpdated As UInteger) As Boolean
        Select Case Seg
            Case ExchSegment.MCXComm
                Dim alRows As List(Of CommMasterDnldArray) = lScrips.Select(Function(o) New CommMasterDnldArray With {
                    .ScripCode = o.Token, .Symbol = o.Symbol, .MktLot = CUInt(o.MktLot), .Expiry = ExpirySecs(o), .TickSize = o.TickSize,
                    .LastRate = o.Last, .PreviousClose = o.PrevClose, .RecordUpdatedOn = iUpdated, .Multiplier = 1, .PriceMultiplier = 1,
                    .CommodityGRP = o.Series, .inst_name = "FUTCOM", .CPType = o.CPType, .Allwd2Trd = True, .Quotation_Unit = "1", .Price_Quotation = "1"}).ToList
                oConn.SendPages(MessageCodes.MCXCommMasterDwnldResp, alRows, CommMasterDnldResp.cNOOFRECS,
                          Function(a, b) New CommMasterDnldResp With {.Segment = Seg, .Details = a, .Full = bFull, .DownloadComplete = b})
            Case ExchSegment.NSECurr
                Dim stSumm As New FNOMasterSumm With {.Segment = Seg}
                ReDim stSumm.Details(499)
                Dim stDet As New FNOMasterDet
                ReDim stDet.Details(499)
                For i As Integer = 0 To Math.Min(lScrips.Count, 500) - 1
                    Dim o As clsMarket.clsScrip = lScrips(i)
                    stSumm.Details(i) = New FNOMasterSummArray With {.ContractID = CUShort(i + 1), .Symbol = o.Symbol, .MktLot = CUInt(o.MktLot), .Expiry = ExpirySecs(o)}
                    Dim stD As New FNOMasterDetArray With {.ContractID = CUShort(i + 1), .ScripCode = o.Token, .StrikeRate = o.Strike, .PreviousClose = o.PrevClose,
                        .CPType = o.CPType, .UnderlyingType = If(o.UnderlyingType = "", "C", o.UnderlyingType), .RecordUpdatedOn = iUpdated, .Multiplier = 1, .PriceMultiplier = 1}
                    stD.TickSize(Seg) = o.TickSize
                    stDet.Details(i) = stD
                Next
                If lScrips.Count > 0 Then
                    oConn.Send(MessageCodes.CurrMasterDwnldRespSumm, stSumm)
                    Threading.Thread.Sleep(300)
                    oConn.Send(MessageCodes.CurrMasterDwnldRespDet, stDet)
                    Threading.Thread.Sleep(300)
                End If
                oConn.Send(MessageCodes.CurrMasterDwnldComplete, New FNOMasterComplete With {.Segment = Seg, .Full = bFull})
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>Expiries are stored as seconds from 1980 at 14:30 of the expiry day.</summary>
    Private Function ExpirySecs(ByVal o As clsMarket.clsScrip) As UInteger
        Return CUInt(SecondsFrom1980(o.Expiry) + 52200)
    End Function
End Module
