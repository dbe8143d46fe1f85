Imports GalneVex.Custom

Partial Public Module mdlCommon1

    ''' <summary>
    ''' An order as the order window, the books and the algos hold it before it becomes an
    ''' OrderRequest (OrdPkt2OER) and after it comes back from one (OER2OrdPkt). A structure: a copy
    ''' that is edited does not change the caller's packet.
    ''' </summary>
    Public Structure OrderPacket
        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public OrderType As eOrderType
        Public Token As UInt32
        Public Symbol As String
        Public Series As String
        Public ExpiryDate As Date
        Public StrikeRate As Single
        Public OptionType As String
        Public InstType As eInstType
        Public UnderlyingType As eUnderlyingType
        Public OrderQty As Int32
        Public OrderPrice As Single
        Public AtMarket As Boolean
        Public MarketPrice As Single
        Public BidPrice As Single
        Public OffPrice As Single
        Public StopLoss As Boolean
        Public SLTriggered As Boolean
        Public TriggerPrice As Single
        Public DiscQty As Int32
        Public IOC As Boolean
        Public TimeInForce As eTimeInForce
        Public ValidityDate As Date
        Public ProdType As eProdType
        Public BookType As eBookType
        Public PreOpen As Boolean
        Public SquareOff As Boolean
        Public LocalOrderID As UInt16
        ''' <summary>SecondsFrom1980 of LocalOrderTime.</summary>
        Public _LocalOrderTime As Int32
        Public LocalStratID As UInt16
        Public ExchOrderTime As Int32
        Public ExchTradeTime As Int32
        Public LastModifTime As Int32
        Public AfterHours As Boolean
        Public TradeToTrade As Boolean
        Public OldOrderNumber As Int64
        Public OldIMOrdNo As String
        Public OldOrderVolume As Int32
        Public OldTradedQty As Int32
        Public OldBrokerOrderID As UInt64
        Public PrepForExch As Boolean

        Public OrderPlacedBy As String
        Public OrderPlacedFor As String
        Public Owner As String
        Public TerminalID As String
        Public NNFField As Int64
        Public ECIP As String

        Public MarketLot As Int32
        Public TickSize As Single

        Public ExPL As Boolean
        Public Exercise As Boolean

        Public Property LocalOrderTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LocalOrderTime)
            End Get
            Set(ByVal value As Date)
                _LocalOrderTime = SecondsFrom1980(value)
            End Set
        End Property

        ''' <summary>"BUY" or "SELL"; any other order type gives an empty string.</summary>
        Public Function strOrderType() As String
            If OrderType = eOrderType.Buy Then Return "BUY"
            If OrderType = eOrderType.Sell Then Return "SELL"
            Return String.Empty
        End Function

        ''' <summary>The exercise instruction as one Y or N character, as SPDOrderPacket's and the
        ''' exercise book's column hold it.</summary>
        Public Function strExercise() As String
            Return If(Exercise, "Y", "N")
        End Function

    End Structure

End Module
