' Shared enumerations and value structures for a trading front end. They cover position tooltips,
' stepper stop-loss settings, net positions, spread order and trade packets, contract names,
' watch-list and strategy settings, market alerts and a fixed-layout index record. Several
' structures keep dates as a private Integer count of seconds from 1980 and expose them as Date
' properties through SecondsFrom1980 and SecondsFrom1980ToDt. stIndex keeps prices as integer
' hundredths. The order and trade packets report their quantity type as market lots on the BSE and
' NSE currency and MCX commodity segments, whatever was stored.
Imports Tools.MiscTools
Imports Tools.Conversions
Imports System.Math
Imports System.Runtime.InteropServices

Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Partial Public Module mdlCommon1

#Region " Enumerations "
  Enum eOrdQty As Int16
    QtyAtTL
    UDQty
    MktLot
  End Enum

  Enum eLimitPrice As Int16
    BestBO
    MktPr
  End Enum

  Enum eComparisonOper As Int16
    none
    gteq
    lteq
    gt
    lt
    eq
    neq
  End Enum

  ''' <summary>
  ''' AndOper and OrOper are aliases that share the values of AND and OR, so either spelling gives
  ''' the same stored value: 1 for AND, 2 for OR.
  ''' </summary>
  Enum eBooleanOper As Int16
    none
    [AND]
    [OR]
    AndOper = [AND]
    OrOper = [OR]
  End Enum

  Enum eLimitMkt As Int16
    Limit
    Market
  End Enum

  ''' <summary>
  ''' Values start at 1, so a zero-initialised field matches no member. SSToRun treats any value
  ''' other than Long as the short side.
  ''' </summary>
  Enum eDirection As Byte
    [Long] = 1
    [Short]
  End Enum

  ''' <summary>
  ''' Starts at 1 like eDirection, so zero means no stepper type has been set.
  ''' </summary>
  Enum eSSType As Byte
    Stepper = 1
    StepperInRange
  End Enum

  Enum eOpenOn As Integer
    SingleClick = 1
    DoubleClick
    KeyCode
  End Enum

  'FIFO=First In First Out
  Enum ePLInNP As Integer
    ''' <summary>
    ''' FIFO is pinned to 0, so a default-initialised preference selects it.
    ''' </summary>
    FIFO = 0
    WtAvg
  End Enum

  ''' <summary>
  ''' Members take consecutive values from 0 (ActWatch) to 15 (News), so inserting a member shifts
  ''' every value after it.
  ''' </summary>
  Enum eMktAnal As Int16
    ActWatch = 0
    Wk52High
    Wk52Low
    TopTrdBC
    TopTrdNC
    TopTrdND
    TopGnrBC
    TopGnrNC
    TopGnrND
    TopLsrBC
    TopLsrNC
    TopLsrND
    QtyAlert
    ValAlert
    Research
    News
  End Enum

  Enum eSSOrdType As Integer
    Entry = 1
    TakeProfit
    StopLoss
  End Enum

  Enum eDwnldStatus As Integer
    Idle
    Requested
    Started
    Completed
  End Enum

  Enum eFetchBooks As Integer
    All = 1
    One
  End Enum

  ''' <summary>
  ''' Has the same values as eFetchBooks but is a distinct type, so converting between them needs an
  ''' explicit cast.
  ''' </summary>
  Enum eDefDispBooks As Integer
    All = 1
    One
  End Enum

  Enum eConfMsgType As Integer
    Pending = 1
    Rejected
    Cancelled
    Traded
    Info
    ExchRej
    Killed
  End Enum

  Enum eMktAlertStatus As Integer
    Active
    DeActivated
    Executed
    Deleted
  End Enum

  Enum eMsgType As Integer
    ConfMsg
    NSEMsg
    BSEMsg
    OthExchMsg
    HOMsg
    SysMsg
  End Enum

  ''' <summary>
  ''' Values run 1 to 6 and are assigned explicitly, unlike the implicit numbering of eOpenOn.
  ''' </summary>
  Public Enum OpenWindowOption As Integer
    Click = 1
    DoubleClick = 2
    AltClick = 3
    AltShiftClick = 4
    AltCtrlClick = 5
    AltShiftCtrlClick = 6
  End Enum

  Enum eWndStyle As Short
    xNeutrino = 0
    ODIN = 1
  End Enum
#End Region 'Enumerations

#Region " Structures "
  ''' <summary>
  ''' Holds one contract's position and profit figures and formats them into tooltip and log text.
  ''' </summary>
  Public Structure MWToolTip
    Dim Token As UInt32
    Dim ContDesc As String
    Dim CurrPosn As Integer
    Dim PosnValue As Double
    Dim BkdPL As Double
    Dim MTMPL As Double

    ''' <summary>
    ''' Booked PL plus MTMPL.
    ''' </summary>
    Public ReadOnly Property TotPL() As Double
      Get
        Return BkdPL + MTMPL
      End Get
    End Property

    Public ReadOnly Property PL() As String
      Get
        ' The global preference decides whether booked profit is added to mark-to-market profit or
        ' left out.
        If gblPref.InclBkdPL = True Then
          Return "PL: " & TotPL.ToString("#,##0.00")
        Else
          Return "MTMPL: " & MTMPL.ToString("#,##0.00")
        End If
      End Get
    End Property

    Public ReadOnly Property PosnDet() As String
      Get
        ' A flat position returns empty text, which also keeps the average-price division below
        ' from running with a zero divisor.
        If CurrPosn = 0 Then
          Return String.Empty
        Else
          Dim stb As New System.Text.StringBuilder
          stb.Append("Posn: ").Append(CurrPosn.ToString("#0")).Append(" @ ")
          ' The average price is position value over quantity. For example, a value of 15000 over
          ' 100 units prints 150.00.
          stb.Append(Divide(PosnValue, CurrPosn).ToString("#,##0.00"))
          stb.Append("       Value: ").Append(PosnValue.ToString("#,##0.00"))
          Return stb.ToString
        End If
      End Get
    End Property

    Public Overrides Function ToString() As String
      ' A contract with no position and zero total profit produces no tooltip text at all.
      If CurrPosn = 0 AndAlso TotPL = 0 Then Return String.Empty
      Dim stb As New System.Text.StringBuilder
      stb.Append("[").Append(Token).Append("] ").AppendLine(ContDesc)
      stb.Append("CurrPosn: ").Append(CurrPosn.ToString("#0")).Append(";  PL: Rs.").Append(TotPL.ToString("#,##0.00"))
      Return stb.ToString
    End Function

    ''' <summary>
    ''' Builds one comma-separated record with the fields in default number formatting, in the order
    ''' Token, ContDesc, CurrPosn, PosnValue, BkdPL, MTMPL.
    ''' </summary>
    Public Function LogDet() As String
      Dim stb As New System.Text.StringBuilder
      stb.Append(Token).Append(",").Append(ContDesc).Append(",").Append(CurrPosn).Append(",")
      stb.Append(PosnValue).Append(",").Append(BkdPL).Append(",").Append(MTMPL)
      Return stb.ToString
    End Function
  End Structure

  ''' <summary>
  ''' Pairs a token with its stepper settings. Dirty marks that the settings have been changed.
  ''' </summary>
  <Serializable()> _
  Public Structure SSDetails
    Dim Token As UInteger
    Dim SStoRun As SSToRun
    Dim Dirty As Boolean
  End Structure

  <Serializable()> _
  Public Structure SSToRun
    Dim ClientCode As String
    Dim SSType As eSSType
    Dim StartLevel As Single
    Dim Direction As eDirection
    Dim StepValue As Single
    Dim StepTill As Single
    Dim SLAtMkt As Boolean
    Dim SLTrigger As Single
    Dim SLFrom As Single
    Dim SLTo As Single
    Dim TakeProfit1 As Single
    Dim TPPerc As Single
    Dim TakeProfit2 As Single
    Dim Qty As Integer
    Dim QtyChk As Integer
    Dim LossLimit As Single
    Dim WaitOnPartFill As Integer
    Dim WaitOnSLTrig As Integer
    Dim AggrOrds As Integer
    Dim AggrMult As Integer

    Public ReadOnly Property Text() As String
      Get
        ' IIf evaluates both branches before it chooses. The stop-loss line shows the single
        ' trigger when SLAtMkt is set, otherwise the "from-to" range. Long direction is labelled
        ' Increment and anything else Decrement.
        Return SSType.ToString & " - " & IIf(Direction = eDirection.Long, "Increment", "Decrement").ToString & _
        vbNewLine & "Start Level     = " & StartLevel & _
        vbNewLine & "Step Value      = " & StepValue & _
        vbNewLine & "Step Till Range = " & StepTill & _
        vbNewLine & "Stop Loss       = " & IIf(SLAtMkt, SLTrigger, SLFrom & "-" & SLTo).ToString & _
        vbNewLine & "Profit Target   = " & TakeProfit1 & _
        vbNewLine & "Quantity        = " & Qty & _
        vbNewLine & "Quantity Check  = " & QtyChk & _
        vbNewLine & "Loss Limit      = " & LossLimit & _
        vbNewLine & "Aggression Mult = " & AggrMult
      End Get
    End Property

    ''' <summary>
    ''' A market stop returns the trigger. Otherwise a long position takes the higher bound of the
    ''' range and a short position the lower one. For example, long with SLFrom 95 and SLTo 98
    ''' returns 98.
    ''' </summary>
    Public ReadOnly Property SL() As Single
      Get
        If SLAtMkt = True Then
          Return SLTrigger
        Else
          If Direction = eDirection.Long Then
            Return Max(SLFrom, SLTo)
          Else
            Return Min(SLFrom, SLTo)
          End If
        End If
      End Get
    End Property

    ''' <summary>
    ''' Returns the bound that SL does not pick, and ignores SLAtMkt. For the long 95/98 case it
    ''' returns 95.
    ''' </summary>
    Public ReadOnly Property RevSL() As Single
      Get
        If Direction = eDirection.Long Then
          Return Min(SLFrom, SLTo)
        Else
          Return Max(SLFrom, SLTo)
        End If
      End Get
    End Property
  End Structure

  ''' <summary>
  ''' Current Net Position
  ''' </summary>
  Public Structure NetPosn
    Dim ClientCode As String
    Dim Segment As ExchSegment
    Dim Token As UInt32
    Dim Name As String
    Dim T2T As String
    ''' <summary>
    ''' Each of these groups carries its own quantity, value and rate.
    ''' </summary>
    Dim BoD As QtyValue
    Dim Buy As QtyValue
    Dim Sell As QtyValue
    Dim Net As QtyValue
    Dim IDNet As QtyValue
    Dim CurrRate As Single
    Dim BkdPL As Double
    Dim MTMPL As Double
    Dim IDBkdPL As Double
    Dim IDMTMPL As Double
    Dim ProdType As Int32
    Dim TrdConf As TradeConf
  End Structure

  ''' <summary>
  ''' Qty & Value.
  ''' </summary>
  <Serializable()> _
  Public Structure QtyValue
    Dim Qty As Integer
    Dim Value As Double
    Dim Rate As Single
  End Structure

  Public Structure LastRate
    Dim Token As UInt32
    Dim LastRate As Single
  End Structure

  ''' <summary>
  ''' Describes a two-legged spread order request, with combined prices across both legs.
  ''' </summary>
  Public Structure SPDOrderPacket
    Dim ReqType As eRequestType
    Dim Segment As ExchSegment
    Dim SPDOrderType As eSpdOrdType
    Dim Leg1Inst As InstrumentInfo
    Dim Leg2Inst As InstrumentInfo
    Dim UnderlyingType As eUnderlyingType 'Extra Info Required for Optimization
    Dim m_QtyType As eQtyType 'Mkt Lots or Qty
    Dim m_OrderQty As Integer
    Dim OrderPrice As Single
    Dim AtMarket As Boolean
    Dim MarketPrice As Single  'Combined Market Price
    Dim BidPrice As Single  'Combined Market Price
    Dim BidQty As Int32
    Dim OffQty As Int32
    Dim OffPrice As Single  'Combined Market Price
    Dim LastRate As Single  'Combined Market Price
    Dim StopLoss As Boolean
    Dim SLTriggered As Boolean
    Dim TriggerPrice As Single  'Combined Market Price
    Dim m_DiscQty As Integer
    Dim IOC As Boolean
    Dim TimeInForce As eTimeInForce
    Dim ProdType As eProdType
    Dim SquareOff As Boolean
    Dim LocalOrderID As UInt16
    ''' <summary>
    ''' Held as whole seconds from 1980 in an Int32 and reached only through LocalOrderTime.
    ''' </summary>
    Private _LocalOrderTime As Int32
    Dim LocalStratID As UInt16
    Dim ExchOrderTime As Int32
    Dim ExchTradeTime As Int32
    Dim AfterHours As Boolean
    Dim TradeToTrade As Boolean
    Dim OldOrderNumber As Int64
    Dim OldIMOrdNo As String
    Dim OldOrderVolume As Int32
    Dim OldTradedQty As Int32
    Dim OldBrokerOrderID As UInt64
    Dim PrepForExch As Boolean
    Dim OrderPlacedBy As String
    Dim OrderPlacedFor As String
    Dim MarketLot As Int32
    Dim TickSize As Single
    Dim ExPL As Boolean
    Dim Exercise As Boolean
    Dim PreOpen As Boolean
    Dim TerminalID As String
    Dim ValidityDate As Date 'Day Validity Date for Blk Odrs.(Goodtill Date in Ctrl File)
    Dim NNFField As Int64
    Dim ECIP As String

    ''' <summary>
    ''' On the BSE and NSE currency segments and MCX commodities the getter always reports market
    ''' lots. The setter still stores the value, which reappears if Segment changes.
    ''' </summary>
    Public Property QtyType() As eQtyType
      Get
        If Segment = ExchSegment.BSECurr OrElse _
         Segment = ExchSegment.NSECurr OrElse _
         Segment = ExchSegment.MCXCOMM Then
          Return eQtyType.MktLot
        Else
          Return m_QtyType
        End If
      End Get
      Set(ByVal Value As eQtyType)
        m_QtyType = Value
      End Set
    End Property
    Public Property OrderQty() As Integer
      Get
        Return m_OrderQty
      End Get
      Set(ByVal Value As Integer)
        m_OrderQty = Value
      End Set
    End Property
    Public Property DiscQty() As Integer
      Get
        Return m_DiscQty
      End Get
      Set(ByVal Value As Integer)
        m_DiscQty = Value
      End Set
    End Property

    ''' <summary>
    ''' Any request type other than Place, Modify or Cancel yields an empty string.
    ''' </summary>
    Function strRequestType() As String
      If ReqType = eRequestType.Place Then
        Return "Place"
      ElseIf ReqType = eRequestType.Modify Then
        Return "Modify"
      ElseIf ReqType = eRequestType.Cancel Then
        Return "Cancel"
      Else
        Return ""
      End If
    End Function

    ''' <summary>
    ''' Encodes the exercise flag as a single Y or N character.
    ''' </summary>
    Public Function strExercise() As Char
      If Exercise = True Then
        Return "Y"c
      Else
        Return "N"c
      End If
    End Function

    ''' <summary>
    ''' Converts between the stored seconds count and a Date on every read and write.
    ''' </summary>
    Public Property LocalOrderTime() As Date
      Get
        Return SecondsFrom1980ToDt(_LocalOrderTime)
      End Get
      Set(ByVal Value As Date)
        _LocalOrderTime = SecondsFrom1980(Value)
      End Set
    End Property

  End Structure

  ''' <summary>
  ''' Describes a single-instrument trade request, along with the fields of the trade it replaces.
  ''' </summary>
  Public Structure TradePacket
    Dim ReqType As eRequestType
    Dim Segment As ExchSegment
    Dim TrdReqType As eOrderType
    Dim Token As UInt32
    Dim Symbol As String
    Dim Series As String
    Dim ExpiryDate As Date
    Dim StrikeRate As Single
    Dim OptionType As String
    Dim InstType As eInstType
    Dim UnderlyingType As eUnderlyingType
    Dim m_QtyType As eQtyType 'Mkt Lots or Qty
    Dim m_TrdQty As Integer
    Dim TrdPrice As Single
    Dim ProdType As eProdType
    Dim LocalReqID As UInt16
    ''' <summary>
    ''' Seconds from 1980, reached only through LocalReqTime.
    ''' </summary>
    Private _LocalReqTime As Integer
    Dim ExchOrderTime As Int32
    Dim ExchTradeTime As Int32
    Dim OldOrderNumber As Int64
    Dim OldTrdNumber As Int64
    Dim OldTradedQty As Int32
    Dim OldBrokerTradeID As UInt64
    Dim OldTradePlacedBy As String
    Dim OldTradePlacedFor As String
    Dim OldTradeParticipantID As String
    Dim TradePlacedBy As String
    Dim TradePlacedFor As String
    Dim ParticipantID As String
    Dim MarketLot As Int32
    Dim TickSize As Single
    Dim PreOpen As Boolean
    Dim TerminalID As String
    Dim ValidityDate As Date 'Day Validity Date for Blk Odrs.(Goodtill Date in Ctrl File)
    Dim NNFField As Int64
    Dim ECIP As String

    ''' <summary>
    ''' Applies the same market-lot rule as SPDOrderPacket.QtyType for the currency and MCX
    ''' segments.
    ''' </summary>
    Public Property QtyType() As eQtyType
      Get
        If Segment = ExchSegment.BSECurr OrElse _
         Segment = ExchSegment.NSECurr OrElse _
         Segment = ExchSegment.MCXCOMM Then
          Return eQtyType.MktLot
        Else
          Return m_QtyType
        End If
      End Get
      Set(ByVal Value As eQtyType)
        m_QtyType = Value
      End Set
    End Property
    Public Property TradeQty() As Integer
      Get
        Return m_TrdQty
      End Get
      Set(ByVal Value As Integer)
        m_TrdQty = Value
      End Set
    End Property

    Function strRequestType() As String
      If ReqType = eRequestType.Place Then
        Return "Place"
      ElseIf ReqType = eRequestType.Modify Then
        Return "Modify"
      ElseIf ReqType = eRequestType.Cancel Then
        Return "Cancel"
      Else
        Return ""
      End If
    End Function

    ''' <summary>
    ''' Returns upper-case BUY or SELL, and an empty string for any other order type.
    ''' </summary>
    Function strTrdType() As String
      If TrdReqType = eOrderType.Buy Then
        Return "BUY"
      ElseIf TrdReqType = eOrderType.Sell Then
        Return "SELL"
      Else
        Return ""
      End If
    End Function

    Public Property LocalReqTime() As Date
      Get
        Return SecondsFrom1980ToDt(_LocalReqTime)
      End Get
      Set(ByVal Value As Date)
        _LocalReqTime = SecondsFrom1980(Value)
      End Set
    End Property
  End Structure

  ''' <summary>
  ''' Mkt Msg Change Details
  ''' </summary>
  Public Structure Temp
    Dim Bytes() As Byte
    Dim MsgCd As MessageCodes
    Dim FromQueue As Boolean
  End Structure

  ''' <summary>
  ''' The sequential layout with 2-byte packing fixes the field order and alignment for marshalling.
  ''' </summary>
  <Serializable(), StructLayout(LayoutKind.Sequential, pack:=2)> _
  Public Structure ContDetails
    Dim Segment As ExchSegment
    Dim Symbol As String
    ''' <summary>
    ''' Seconds from 1980. Zero makes Name leave the expiry out.
    ''' </summary>
    Dim _Expiry As Integer
    Dim CPType As String
    Dim StrikePrice As Single
    Dim MktLot As Integer
    Dim Series As String
    Dim InstType As eInstType
    Dim UndType As eUnderlyingType
    Dim Multiplier As Single 'for XAU ie Gold

    Public ReadOnly Property Name() As String
      Get
        Dim Ret As String = Symbol
        ' The Integer is coerced to Boolean, so any non-zero expiry is appended in ddMMMyy form
        ' after the symbol.
        If _Expiry Then Ret &= " " & Expiry.ToString("ddMMMyy")
        ' An option type of "XX" or empty means no option part. The strike uses "#.##", so 2500
        ' prints as "2500" and 2500.5 as "2500.5".
        If CPType <> "XX" AndAlso CPType <> "" Then Ret &= " " & CPType : Ret &= " " & StrikePrice.ToString("#.##")
        ' Currency segments strip every space, including any inside the symbol, so the name
        ' becomes one unbroken token.
        If Segment = ExchSegment.BSECurr OrElse Segment = ExchSegment.NSECurr Then Ret = Ret.Replace(" ", "")
        Return Ret
      End Get
    End Property

    Public Property Expiry() As Date
      Get
        Return SecondsFrom1980ToDt(_Expiry)
      End Get
      Set(ByVal Value As Date)
        _Expiry = SecondsFrom1980(Value)
      End Set
    End Property
  End Structure

  <Serializable(), StructLayout(LayoutKind.Sequential, pack:=2)> _
  Public Structure SpdContDetails
    ''' <summary>
    ''' Describes a spread between a near-month and a far-month contract, each with its own token
    ''' and expiry.
    ''' </summary>
    Dim Segment As ExchSegment
    Dim NrMonToken As UInt32
    Dim FrMonToken As UInt32
    Dim Symbol As String
    Dim InstType As eInstType
    Dim _NrMonExpiry As Integer
    Dim _FrMonExpiry As Integer
    Dim CPType As String
    Dim StrikePrice As Single
    Dim MktLot As Integer

    Public ReadOnly Property Name() As String
      Get
        Dim Ret As String = Symbol
        If _NrMonExpiry Then Ret &= " " & NrMonExpiry.ToString("ddMMMyy")
        ' The far-month expiry is joined with " & ". On currency segments the space removal below
        ' turns this into a bare "&".
        If _FrMonExpiry Then Ret &= " & " & FrMonExpiry.ToString("ddMMMyy")
        If CPType <> "XX" AndAlso CPType <> "" Then Ret &= " " & CPType : Ret &= " " & StrikePrice.ToString("#.##")
        If Segment = ExchSegment.BSECurr OrElse Segment = ExchSegment.NSECurr Then Ret = Ret.Replace(" ", "")
        Return Ret
      End Get
    End Property

    ''' <summary>
    ''' Seconds from 1980 behind each expiry, so a zero count means the expiry is left out of Name.
    ''' </summary>
    Public Property NrMonExpiry() As Date
      Get
        Return SecondsFrom1980ToDt(_NrMonExpiry)
      End Get
      Set(ByVal Value As Date)
        _NrMonExpiry = SecondsFrom1980(Value)
      End Set
    End Property

    Public Property FrMonExpiry() As Date
      Get
        Return SecondsFrom1980ToDt(_FrMonExpiry)
      End Get
      Set(ByVal Value As Date)
        _FrMonExpiry = SecondsFrom1980(Value)
      End Set
    End Property
  End Structure

  Public Structure CashMDDet
    Dim FaceValue As Single
    Dim ISIN As String
    Dim RecordDate As Integer
    Dim ExDate As Integer
    Dim BCStartDt As Integer
    Dim BCEndDt As Integer
    Dim NDStartDt As Integer
    Dim NDEndDt As Integer
    Dim Purpose As String
    Dim CoName As String
    Dim IssuedCap As Long
    Dim QtyFreeze As Integer
    Dim VarMargin As Single
  End Structure

  Public Structure SSTBValues
    Dim Segment As String
    Dim ExchSeg As ExchSegment
    Dim Symbol As String
    Dim Series As String
    Dim InstType As String
    Dim Expiry As String
    Dim StrikePrice As String
    Dim Exch As String
    Dim ExchType As String
    Dim Token As UInt32
  End Structure

  <Serializable()> _
  Public Structure LOI
    Dim LOIDt As Date
    Dim LOI As UInt16
  End Structure

  Public Structure ContDesc
    Dim Symbol As String
    Dim InstType As eInstType
    Dim Expiry As Date
    Dim StrikePrice As Single
    Dim MktLot As Integer
  End Structure

#Region " MtrWatch + Script Watch "
  ''' <summary>
  ''' A saved watch list with its tokens, window bounds and DDE file name. Dirty marks unsaved
  ''' changes.
  ''' </summary>
  <Serializable()> _
  Public Structure MWDetails
    Dim StockListName As String
    Dim Tokens() As UInt32 'CC + Token
    Dim Dirty As Boolean
    Dim Bounds As System.Drawing.Rectangle
    Dim DDEFileName As String
  End Structure

  ''' <summary>
  ''' Same shape as MWDetails, except that the tokens are held as strings.
  ''' </summary>
  <Serializable()> _
  Public Structure SpMWDetails
    Dim StockListName As String
    Dim Tokens() As String
    Dim Dirty As Boolean
    Dim Bounds As System.Drawing.Rectangle
    Dim DDEFileName As String
  End Structure

#End Region ' MtrWatch + Script Watch

#Region " Arbitrage "
  ''' <summary>
  ''' Pairs the NSE and BSE tokens of one instrument with their arbitrage settings.
  ''' </summary>
  <Serializable()> _
   Public Structure ArbDetails
    Dim NSEToken As UInt32
    Dim BSEToken As UInt32
    Dim ArbToRun As xCharts.mdlCommon.ArbToRun
    Dim Dirty As Boolean
  End Structure

#End Region ' Arbitrage

#Region " Single Ratio "
  ''' <summary>
  ''' The strategy-settings structures below each pair one or two tokens with settings of a type
  ''' defined in xCharts.mdlCommon, plus a Dirty flag.
  ''' </summary>
  <Serializable()> _
  Public Structure SWDetails
    Dim Token As UInt32
    Dim JStoRun As xCharts.mdlCommon.JSToRun
    Dim Dirty As Boolean
  End Structure

  <Serializable()> _
  Public Structure CSDetails
    Dim NrToken As UInt32
    Dim FarToken As UInt32
    Dim CStoRun As xCharts.mdlCommon.CSToRun
    Dim Dirty As Boolean
  End Structure

  <Serializable()> _
  Public Structure MMDetails
    Dim MMToken As UInt32
    Dim NMToken As UInt32
    Dim MMtoRun As xCharts.mdlCommon.MMToRun
    Dim Dirty As Boolean
  End Structure

  <Serializable()> _
  Public Structure CMMDetails
    Dim tToken As UInt32
    Dim aToken As UInt32
    Dim CMMtoRun As xCharts.mdlCommon.CMMToRun
    Dim Dirty As Boolean
  End Structure
#End Region ' Single Ratio

#Region " Time Series Ratio "
  <Serializable()> _
  Public Structure TSDetails
    Dim tToken As UInt32
    Dim aToken As UInt32
    Dim TStoRun As xCharts.mdlCommon.TSToRun
    Dim Dirty As Boolean
  End Structure

#End Region ' Time Series Ratio

  ''' <summary>
  ''' Groups a bar interval with the indicators to apply to it.
  ''' </summary>
  Public Structure BkTestDet
    Dim Interval As Integer
    Dim IndDet() As xCharts.mdlCommon.Indicator
  End Structure

  ''' <summary>
  ''' Combines time conditions (At, Between with a from and to time) and price conditions on Token1
  ''' against Rate, with a buy or sell of Qty on Token2 split by SliceIn.
  ''' </summary>
  Public Structure Slicer
    Dim ClientCode As String
    Dim At As Boolean
    Dim Between As Boolean
    Dim FromTime As Integer
    Dim ToTime As Integer
    Dim Token1 As UInteger
    Dim AtAbove As Boolean
    Dim AtBelow As Boolean
    Dim CrossesAbv As Boolean
    Dim CrossesBlw As Boolean
    Dim Rate As Single
    Dim BuySell As eOrderType
    Dim Token2 As UInteger
    Dim Qty As Integer
    Dim SliceIn As Integer
  End Structure

  <Serializable()> _
  Partial Public Structure MktAlert
    ''' <summary>
    ''' The scrip code is resolved through g_objScripMaster to get the symbol shown at the start of
    ''' StdMsg.
    ''' </summary>
    Dim ScripCode As UInt32
    Dim Price As Single
    Dim PriceCond As eComparisonOper
    Dim Condition As eBooleanOper
    Dim Volume As Single
    Dim VolCond As eComparisonOper

    ''' <summary>
    ''' The price clause appears only when PriceCond is set. The joining operator appears only when
    ''' both Condition and VolCond are set. The volume clause appears only when VolCond is set. So a
    ''' volume-only alert with a joiner set shows the joiner straight after the symbol.
    ''' </summary>
    Public ReadOnly Property StdMsg() As String
      Get
        Dim Ret As String = g_objScripMaster.GetSymbol(ScripCode, "L") & " - "
        If PriceCond <> eComparisonOper.none Then _
         Ret &= "Price" & GetCompText(PriceCond) & "Rs." & Price.ToString
        If Condition <> eBooleanOper.none AndAlso VolCond <> eComparisonOper.none Then _
          Ret &= GetBoolOperStr(Condition)
        If VolCond <> eComparisonOper.none Then _
          Ret &= "Volume" & GetCompText(VolCond) & Volume.ToString
        Return Ret
      End Get
    End Property
  End Structure

  ''' <summary>
  ''' Fixed binary layout with 2-byte packing and ANSI strings: a short ID, a 21-byte name and four
  ''' 32-bit values scaled by 100.
  ''' </summary>
  <Serializable(), StructLayout(LayoutKind.Sequential, pack:=2, CharSet:=CharSet.Ansi)> _
  Public Structure stIndex
    Dim IndexID As Short
    ''' <summary>
    ''' SizeConst fixes the name at 21 bytes for marshalling, and the IndexName setter always
    ''' produces exactly that length.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, sizeconst:=21)> Private _IndexName() As Byte
    Private _IndexValue As UInt32
    Private _Change As Int32
    Private _PercentChange As Int32
    Private _PrevClose As UInt32

    Public Property IndexName() As String
      Get
        If IsNothing(_IndexName) Then
          Return String.Empty
        Else
          ' Decodes all 21 bytes, so any space padding written by the setter stays in the returned
          ' name.
          Return System.Text.Encoding.ASCII.GetString(_IndexName)
        End If
      End Get
      Set(ByVal Value As String)
        ' Pads to 22 characters, then keeps the first 21, giving exactly 21 bytes. Longer names
        ' are cut off, and non-ASCII characters become '?' under ASCII encoding.
        _IndexName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(22).Remove(21))
      End Set
    End Property

    Public Property IndexValue() As Single
      Get
        ' Stored in hundredths, so 1234567 reads back as 12345.67.
        Return _IndexValue / 100
      End Get
      Set(ByVal Value As Single)
        ' Multiplies by 100 and converts implicitly into an unsigned field, so the value must be
        ' zero or positive.
        _IndexValue = Value * 100
      End Set
    End Property

    Public Property Change() As Single
      Get
        ' Signed hundredths, converted through the Conv2Sng and Conv2Int helpers, so a fall of
        ' 12.5 is stored as -1250.
        Return Conv2Sng(_Change / 100)
      End Get
      Set(ByVal Value As Single)
        _Change = Conv2Int(Value * 100)
      End Set
    End Property

    Public Property PercentChange() As Single
      Get
        ' Signed hundredths of a percent. For example, -1.25 percent is stored as -125.
        Return _PercentChange / 100
      End Get
      Set(ByVal Value As Single)
        _PercentChange = Value * 100
      End Set
    End Property

    Public Property PrevClose() As Single
      Get
        ' Unsigned hundredths, like IndexValue.
        Return _PrevClose / 100
      End Get
      Set(ByVal Value As Single)
        _PrevClose = Value * 100
      End Set
    End Property
  End Structure

  ''' <summary>
  ''' Wraps one index record with flags choosing which of its value, change and percent change are
  ''' displayed.
  ''' </summary>
  <Serializable(), StructLayout(LayoutKind.Sequential, pack:=2)> _
   Public Structure stMDIIndex
    Dim Index As stIndex
    Dim ShowIndex As Boolean
    Dim ShowChg As Boolean
    Dim ShowPerc As Boolean
  End Structure

#End Region

End Module 'mdlCommon1
