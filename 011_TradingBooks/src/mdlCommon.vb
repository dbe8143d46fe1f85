' Shared definitions for order handling: the display texts for each order status, a short broker
' name, and a Divide helper that guards against a zero denominator. OrderPacket bundles everything
' that describes one order request, including instrument, quantities, prices, flags, identifiers
' and timing. Its helper functions turn the request type, the order type and the exercise flag
' into text. It also picks the price for an order and exposes its local order time as a DateTime,
' while storing that time as an integer.
Imports ClassLibrary.mdlCommon

Public Module mdlCommon
    ''' <summary>
    ''' Status texts for an order's life cycle, from sending to the broker through exchange
    ''' confirmation, execution, modification, cancellation and two-leg states; g_cCONFBYEXCH and
    ''' g_cPLACED hold the same text, so a status compared as a string cannot tell them apart.
    ''' </summary>
    Public Const g_cSENTTOBROKER As String = "Sent to Broker"
    Public Const g_cRECDBYBROKER As String = "Received by Broker"
    Public Const g_cRJCTBYBROKER As String = "Rejected by Broker"
    Public Const g_cSENTTOEC As String = "Forwarded to Exchange Connector"
    Public Const g_cSENTTOEXCH As String = "Sent to Exchange"
    Public Const g_cRJCTBYEXCH As String = "Rejected By Exchange"
    Public Const g_cCONFBYEXCH As String = "Placed"
    Public Const g_cPARTLYEXEC As String = "Partly Executed"
    Public Const g_cFULLYEXEC As String = "Fully Executed"
    Public Const g_cPLACED As String = "Placed"
    Public Const g_cXMITTED As String = "Xmitted"
    Public Const g_cMODIFIED As String = "Modified"
    Public Const g_cCANCELLED As String = "Cancelled"
    Public Const g_cFROZEN As String = "Frozen"
    Public Const g_cKILLED As String = "Killed"
    Public Const g_cSLTRGRD As String = "StopLoss Triggered"
    Public Const g_cOMPLACED As String = "Off Market Order Placed"
    Public Const g_cOMMODIFIED As String = "Off Market Order Modified"
    Public Const g_cOMCANCELLED As String = "Off Market Order Cancelled"
    Public Const g_c1stLegPARTLYEXEC As String = "1st Leg Partly Executed"
    Public Const g_c2ndLegPENDING As String = "2nd Leg Pending"
    Public Const g_c2ndLegPARTLYEXEC As String = "2nd Leg Partly Executed"

    ''' <summary>
    ''' Public field that starts as "Broker" and can be reassigned at run time.
    ''' </summary>
    Public g_sShortBrokerName As String = "Broker"

    ''' <summary>
    ''' Returns 0 rather than Infinity or NaN when the denominator is zero: Divide(10, 4) gives 2.5,
    ''' while Divide(10, 0) gives 0.
    ''' </summary>
    Public Function Divide(ByVal numerator As Double, ByVal denominator As Double) As Double
        If denominator = 0 Then Return 0
        Return numerator / denominator
    End Function

    ''' <summary>
    ''' Order request passed around by value; as a Structure, assigning it copies every field, so a
    ''' change made on a copy does not reach the original.
    ''' </summary>
    Public Structure OrderPacket
        Public ReqType As GalneVex.Custom.eRequestType
        Public Segment As GalneVex.Custom.ExchSegment
        Public OrderType As GalneVex.Custom.eOrderType
        Public Token As UInt32
        Public Symbol As String
        Public Series As String
        Public ExpiryDate As Date
        Public StrikeRate As Single
        Public OptionType As String
        Public InstType As GalneVex.Custom.eInstType
        Public UnderlyingType As GalneVex.Custom.eUnderlyingType
        Public OrderQty As Int32
        Public OrderPrice As Single
        Public AtMarket As Boolean
        Public MarketPrice As Single
        Public BidPrice As Single
        Public OffPrice As Single
        Public StopLoss As Boolean
        Public TriggerPrice As Single
        Public DiscQty As Int32
        Public IOC As Boolean
        Public ProdType As GalneVex.Custom.eProdType
        Public SquareOff As Boolean
        Public LocalOrderID As UInt16
        ''' <summary>
        ''' Private backing store for LocalOrderTime, kept as an Int32 rather than a DateTime.
        ''' </summary>
        Private _LocalOrderTime As Int32
        Public LocalStratID As UInt16
        Public ExchOrderTime As Int32
        Public ExchTradeTime As Int32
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

        Public MarketLot As Int32
        Public TickSize As Single

        Public ExPL As Boolean
        Public Exercise As Boolean

        ''' <summary>
        ''' Maps only Place, Modify and Cancel to text; any other request type yields an empty
        ''' string.
        ''' </summary>
        Public Function strRequestType() As String
            If ReqType = GalneVex.Custom.eRequestType.Place Then
                Return "Place"
            ElseIf ReqType = GalneVex.Custom.eRequestType.Modify Then
                Return "Modify"
            ElseIf ReqType = GalneVex.Custom.eRequestType.Cancel Then
                Return "Cancel"
            Else
                Return ""
            End If
        End Function


        ''' <summary>
        ''' Only Buy and Sell get text, in upper case; any other order type gives an empty string.
        ''' </summary>
        Public Function strOrderType() As String
            If OrderType = GalneVex.Custom.eOrderType.Buy Then
                Return "BUY"
            ElseIf OrderType = GalneVex.Custom.eOrderType.Sell Then
                Return "SELL"
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' An at-market order reports price 0. Otherwise a buy uses OffPrice and every other order
        ''' type uses BidPrice, so with BidPrice 99.5 and OffPrice 100 a limit buy gives 100 and a
        ''' sell gives 99.5.
        ''' </summary>
        Public Function GetOrderPrice() As Single
            If AtMarket Then
                Return 0
            ElseIf OrderType = GalneVex.Custom.eOrderType.Buy Then
                Return OffPrice
            Else
                Return BidPrice
            End If
        End Function

        Public Function strExercise() As Char
            If Exercise Then Return "Y"c Else Return "N"c
        End Function

        ''' <summary>
        ''' Converts between DateTime and the stored Int32 through SecondsFrom1980 and
        ''' SecondsFrom1980ToDt from the imported ClassLibrary module; the value is held only as
        ''' that integer, so it round-trips only as finely as those helpers allow.
        ''' </summary>
        Public Property LocalOrderTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_LocalOrderTime)
            End Get
            Set(ByVal Value As DateTime)
                _LocalOrderTime = SecondsFrom1980(Value)
            End Set
        End Property
    End Structure 'OrderPacket

End Module
