' Defines the fixed-size, byte-packed records that the client server and RMS exchange: trade
' requests and reports, order and trade detail batches, margin summaries, client mappings and
' master-download requests. Each structure keeps its wire data in private byte arrays, integers
' and single bytes, and exposes typed properties that convert on every get and set. Text is padded
' or cut to the array's declared size, and dates pass through Common's 1980-based helpers. Prices
' go through GetPrice/SetPrice keyed on Segment, money uses a hundredths scale, and flags are
' stored as 1/0 bytes. Batch structures wrap a fixed array of records with a count or completion
' flag, so a long list can be sent across several messages.
Imports System.Runtime.InteropServices
Imports Common = ClassLibrary.mdlCommon

Partial Public Module Custom

#Region "Functions used in Client Server Transfer to RMS"
    Partial Structure TradeRequest

        Public Property Symbol() As String
            Get
                ' Decodes through Common.Byte2String and then drops any NUL characters left in
                ' unused slots of the array.
                Return Common.Byte2String(_Symbol).Replace(ControlChars.NullChar, "")
            End Get
            Set(ByVal value As String)
                ' PadRight(11) followed by Remove(10) always yields exactly 10 characters,
                ' matching the marshalled array size. For example, "ABC" gains seven trailing
                ' spaces, and a 14-character symbol keeps only its first 10. A Nothing value
                ' throws here, because PadRight is called on it.
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' Uses the same pad-then-cut rule with a width of 50 bytes, so longer scrip names are cut
        ''' without warning.
        ''' </summary>
        Public Property ScripName() As String
            Get
                Return Common.Byte2String(_ScripName).Replace(ControlChars.NullChar, "")
            End Get
            Set(ByVal value As String)
                _ScripName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property Series() As String
            Get
                Return Common.Byte2String(_Series).Replace(ControlChars.NullChar, "")
            End Get
            Set(ByVal value As String)
                ' Width is 2 bytes: "EQ" stays as it is, a single letter gains one trailing space,
                ' and a three-letter series loses its last character.
                _Series = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property ExpiryDate() As Date
            Get
                ' The date is held as the integer returned by Common.SecondsFrom1980 and is
                ' rebuilt with SecondsFrom1980ToDt, so a round trip keeps only what that integer
                ' form can hold.
                Return Common.SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal value As Date)
                _ExpiryDate = Common.SecondsFrom1980(value)
            End Set
        End Property
        ''' <summary>
        ''' GetPrice and SetPrice both take the current Segment. Segment must therefore hold the
        ''' right value before this setter runs; changing Segment afterwards changes how the same
        ''' stored integer is read back.
        ''' </summary>
        Public Property StrikePrice() As Single
            Get
                Return GetPrice(_StrikePrice, Segment)
            End Get
            Set(ByVal value As Single)
                _StrikePrice = SetPrice(value, Segment)
            End Set
        End Property
        Public Property QtyType() As eQtyType
            Get
                ' For ICEXComm, ACEComm and NSEFO the getter reports MktLot no matter what was
                ' stored. The setter still writes _QtyType, so the stored value only shows through
                ' for other segments.
                Select Case Segment
                    Case ExchSegment.ICEXComm, ExchSegment.ACEComm, ExchSegment.NSEFO
                        Return eQtyType.MktLot
                    Case Else
                        Return _QtyType
                End Select
            End Get
            Set(ByVal value As eQtyType)
                _QtyType = value
            End Set
        End Property
        Property Qty() As Integer
            Get
                Return _Qty
            End Get
            Set(ByVal Value As Integer)
                _Qty = Value
            End Set
        End Property
        ''' <summary>
        ''' Uses the same segment-dependent conversion as StrikePrice, so the same rule applies: set
        ''' Segment first.
        ''' </summary>
        Public Property TrdPrice() As Single
            Get
                Return GetPrice(_TrdPrice, Segment)
            End Get
            Set(ByVal value As Single)
                _TrdPrice = SetPrice(value, Segment)
            End Set
        End Property
        Public Property ClientCode() As String
            Get
                ' Decodes the bytes directly as ASCII, strips NULs and then trims, so the trailing
                ' spaces added by the 10-byte setter padding never reach callers.
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OldClientCode() As String
            Get
                ' The array stays Nothing until the setter runs, as it does in a
                ' default-initialised structure. In that case the getter returns an empty string
                ' instead of decoding a missing buffer.
                If IsNothing(_OldClientCode) = False Then
                    Return System.Text.Encoding.ASCII.GetString(_OldClientCode).Replace(ControlChars.NullChar, "")
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                _OldClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OrderRequesterCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OrderRequesterCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' This property and the timestamps below share the ExpiryDate encoding.
        ''' </summary>
        Public Property LocalTradeTime() As Date
            Get
                Return Common.SecondsFrom1980ToDt(_LocalTradeTime)
            End Get
            Set(ByVal value As Date)
                _LocalTradeTime = Common.SecondsFrom1980(value)
            End Set
        End Property
        Public Property OrdUpdTime() As Date
            Get
                Return Common.SecondsFrom1980ToDt(_OrdUpdTime)
            End Get
            Set(ByVal value As Date)
                _OrdUpdTime = Common.SecondsFrom1980(value)
            End Set
        End Property
        Public Property BrokerTradeTime() As Date
            Get
                Return Common.SecondsFrom1980ToDt(_BrokerTradeTime)
            End Get
            Set(ByVal value As Date)
                _BrokerTradeTime = Common.SecondsFrom1980(value)
            End Set
        End Property
        Public Property Status() As String
            Get
                ' Status goes through Byte2String without NUL stripping or trimming, and it is
                ' written as exactly 20 bytes.
                Return Common.Byte2String(_Status)
            End Get
            Set(ByVal value As String)
                _Status = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        ''' <summary>
        ''' Holds 100-byte text in _Msg, which Reason also uses. Writing either property therefore
        ''' replaces the text that both of them read.
        ''' </summary>
        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property
        Public Property ExchTradeTime() As Date
            Get
                Return Common.SecondsFrom1980ToDt(_ExchTradeTime)
            End Get
            Set(ByVal value As Date)
                _ExchTradeTime = Common.SecondsFrom1980(value)
            End Set
        End Property
        Public Property LastModifiedTime() As Date
            Get
                Return Common.SecondsFrom1980ToDt(_LastModifiedTime)
            End Get
            Set(ByVal value As Date)
                _LastModifiedTime = Common.SecondsFrom1980(value)
            End Set
        End Property
        Public Property LastTradedTime() As Date
            Get
                Return Common.SecondsFrom1980ToDt(_LastTradedTime)
            End Get
            Set(ByVal value As Date)
                _LastTradedTime = Common.SecondsFrom1980(value)
            End Set
        End Property
        ''' <summary>
        ''' The quantity properties pass values straight through with no range checks, and each one
        ''' maps to its own field.
        ''' </summary>
        Public Property OrdQty() As Integer
            Get
                Return _OrderQty
            End Get
            Set(ByVal value As Integer)
                _OrderQty = value
            End Set
        End Property
        Public Property TrdQty() As Integer
            Get
                Return _TrdQty
            End Get
            Set(ByVal value As Integer)
                _TrdQty = value
            End Set
        End Property
        Public Property PendQty() As Integer
            Get
                Return _PendQty
            End Get
            Set(ByVal value As Integer)
                _PendQty = value
            End Set
        End Property
        Public Property OldQty() As Integer
            Get
                Return _OldQty
            End Get
            Set(ByVal value As Integer)
                _OldQty = value
            End Set
        End Property
        Public Property PreOpen() As Boolean
            Get
                ' Flags are stored as one byte. The getter treats only the value 1 as True, so any
                ' other byte from the wire, such as 2 or 255, reads as False. The setter always
                ' writes 1 or 0.
                Return _PreOpen = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _PreOpen = 1 Else _PreOpen = 0
            End Set
        End Property
        Public Property ECIP() As String
            Get
                ' The getter formats the stored value with System.Net.IPAddress, and the setter
                ' relies on GetIPAddress to turn the text into that stored form.
                Return New System.Net.IPAddress(_ECIP).ToString
            End Get
            Set(ByVal value As String)
                _ECIP = GetIPAddress(value)
            End Set
        End Property
        Public Property TerminalID() As String
            Get
                ' Read through Byte2String without NUL stripping, and written as 10 bytes.
                Return Common.Byte2String(_TerminalID)
            End Get
            Set(ByVal value As String)
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property Retry() As Boolean
            Get
                ' Retry and the next three flags follow the same 1/0 byte rule as PreOpen.
                Return _Retry = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _Retry = 1 Else _Retry = 0
            End Set
        End Property
        Public Property AtMarket() As Boolean
            Get
                Return _AtMarket = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _AtMarket = 1 Else _AtMarket = 0
            End Set
        End Property
        Public Property WithSL() As Boolean
            Get
                Return _WithSL = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _WithSL = 1 Else _WithSL = 0
            End Set
        End Property
        Public Property ExPL() As Boolean
            Get
                Return _ExPL = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _ExPL = 1 Else _ExPL = 0
            End Set
        End Property
        Public Property IMOrderID() As String
            Get
                Return Common.Byte2String(_IMOrderID)
            End Get
            Set(ByVal value As String)
                ' Order and trade identifiers are 20 bytes wide. Text longer than 20 characters is
                ' cut, so two long IDs that share their first 20 characters become equal after a
                ' round trip.
                _IMOrderID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property IMTradeID() As String
            Get
                Return Common.Byte2String(_IMTradeID)
            End Get
            Set(ByVal value As String)
                _IMTradeID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property

        Public ReadOnly Property PreOpenYN() As String
            Get
                ' Casts the raw byte to eYESNO and returns the member name. As Enum.ToString does,
                ' a byte that matches no member comes back as its number in text.
                Return CType(_PreOpen, eYESNO).ToString
            End Get
        End Property
        Public Property Reason() As String
            Get
                ' Reads and writes the same _Msg buffer as Msg, with identical decoding and the
                ' same 100-byte width.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 1 removes all padding, so the byte image is the fields in declared order at their own
    ''' sizes. Reordering, resizing or inserting a field changes the message for every peer that
    ''' reads it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure TradesReport_Data
        Public Segment As ExchSegment
        Public OrderType As eOrderType
        ''' <summary>
        ''' ByValArray fields are marshalled inline at their SizeConst length. That is why each
        ''' setter produces exactly that many bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _OrderRequesterCode() As Byte
        Public Token As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _Symbol() As Byte
        Public ExchangeOrderID As Long
        Public Qty As Integer
        Public OrgQty As Integer
        Public PendingQty As Integer
        Public ExchangeTradeID As Integer
        Public ExchangeTradeTime As Integer
        ''' <summary>
        ''' Rate stays a raw integer here; unlike the price fields in TradeRequest and MsgDetail, no
        ''' property converts it by segment.
        ''' </summary>
        Public Rate As Integer
        Public BrokerOrderID As UInt64
        Private _AtMarket As Byte
        Private _WithSL As Byte

        'for the new fields added now SecID
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _SecID() As Byte

        ''' <summary>
        ''' These IDs come after the 20 bytes of SecID, so their offsets in the message depend on
        ''' it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _IMOrderID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _IMTradeID() As Byte

        Public Property OrderRequesterCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OrderRequesterCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property Symbol() As String
            Get
                ' This Symbol is 50 bytes wide and is decoded directly with NUL stripping and
                ' trimming, unlike TradeRequest.Symbol, which goes through Byte2String.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property AtMarket() As Boolean
            Get
                Return _AtMarket = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _AtMarket = 1 Else _AtMarket = 0
            End Set
        End Property
        Public Property WithSL() As Boolean
            Get
                Return _WithSL = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _WithSL = 1 Else _WithSL = 0
            End Set
        End Property
        Public Property SecID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SecID).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _SecID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property IMOrderID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_IMOrderID).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _IMOrderID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property IMTradeID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_IMTradeID).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _IMTradeID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
    End Structure

    ' Custom Layer will break these into chunks of 15 as NSE Msg Size limitation of 4k
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure OrderTradesMsgRes
        ''' <summary>
        ''' Sets the fixed number of records per message. Data is marshalled as this many MsgDetail
        ''' entries, so it is expected to be allocated with 15 elements before the structure is
        ''' converted to bytes.
        ''' </summary>
        Const cNOOFRECS As Integer = 15
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Dim Data() As MsgDetail
        ''' <summary>
        ''' The flag is a Short rather than a Byte, so it takes two bytes on the wire; the getter
        ''' reads True only for 1.
        ''' </summary>
        Private _DownloadComplete As Short
        Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure MsgDetail
        ''' <summary>
        ''' Uses the same 1980-based integer encoding as the TradeRequest timestamps, exposed
        ''' through OrderTime.
        ''' </summary>
        Private _OrderTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _OrderRequesterCode() As Byte
        Public Segment As ExchSegment
        Public Token As UInt32
        Public Qty As Integer
        Public TrdQty As Integer
        Public PendQty As Integer
        ''' <summary>
        ''' These raw price fields are Public. Reading them directly skips GetPrice, so the caller
        ''' gets the stored integer rather than the price.
        ''' </summary>
        Public _LimitPrice As Integer
        Public _TriggerPrice As Integer
        Public ReqType As eRequestType
        Public OrderType As eOrderType
        Public ExchOrderID As UInt64
        Public ExchangeTradeID As Integer
        Public ExchangeTradeTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _Status() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _Msg() As Byte
        ''' <summary>
        ''' Four one-byte flags use the 1/0 encoding and are exposed as Booleans below.
        ''' </summary>
        Private _AtMarket As Byte
        Private _StopLoss As Byte
        Private _IOC As Byte
        Private _AfterHours As Byte

        ''' <summary>
        ''' Segment selects the conversion in both directions, so set it before assigning a price.
        ''' </summary>
        Public Property LimitPrice() As Single
            Get
                Return GetPrice(_LimitPrice, Segment)
            End Get
            Set(ByVal value As Single)
                _LimitPrice = SetPrice(value, Segment)
            End Set
        End Property
        Public Property TriggerPrice() As Single
            Get
                Return GetPrice(_TriggerPrice, Segment)
            End Get
            Set(ByVal value As Single)
                _TriggerPrice = SetPrice(value, Segment)
            End Set
        End Property
        Public Property AtMarket() As Boolean
            Get
                Return _AtMarket = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _AtMarket = 1 Else _AtMarket = 0
            End Set
        End Property
        Public Property StopLoss() As Boolean
            Get
                Return _StopLoss = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _StopLoss = 1 Else _StopLoss = 0
            End Set
        End Property
        Public Property IOC() As Boolean
            Get
                Return _IOC = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _IOC = 1 Else _IOC = 0
            End Set
        End Property
        Public Property AfterHours() As Boolean
            Get
                Return _AfterHours = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _AfterHours = 1 Else _AfterHours = 0
            End Set
        End Property
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OrderRequesterCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OrderRequesterCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OrderTime() As Date
            Get
                Return Common.SecondsFrom1980ToDt(_OrderTime)
            End Get
            Set(ByVal value As Date)
                _OrderTime = Common.SecondsFrom1980(value)
            End Set
        End Property
        Public Property Status() As String
            Get
                ' Unlike TradeRequest.Status, this Status is decoded directly, NUL-stripped and
                ' trimmed.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Status).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _Status = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Pack 1 with mixed Int64, Integer and Byte fields leaves the offsets unaligned, so the
    ''' sender's layout must match byte for byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure MgnSumm
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        ''' <summary>
        ''' Money fields are held in hundredths: 1234.56 is stored as 123456 and read back by
        ''' dividing by 100.
        ''' </summary>
        Private _LedBal As Int64
        Private _Deposit As Int64
        Private _ExpMult As Integer
        Private _DepositUsed As Int64
        Private _ActualMargin As Int64
        ''' <summary>
        ''' Booked and marked P&amp;L are 32-bit hundredths, so they fit only about ±21,474,836.47.
        ''' Larger values make the setter's conversion throw OverflowException.
        ''' </summary>
        Private _BkdPL As Integer
        Private _MTMPL As Integer
        Public _AutoSqOff As Byte
        Public _SysSqOff As Byte

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property LedBal() As Double
            Get
                Return _LedBal / 100
            End Get
            Set(ByVal value As Double)
                ' CType to Int64 rounds to the nearest integer, which absorbs a product that lands
                ' slightly off a whole number. Exact halves round to even, so 0.125 becomes 12.5
                ' and is stored as 12.
                _LedBal = CType(value * 100, Int64)
            End Set
        End Property
        Public Property Deposit() As Double
            Get
                Return _Deposit / 100
            End Get
            Set(ByVal value As Double)
                _Deposit = CType(value * 100, Int64)
            End Set
        End Property
        Public ReadOnly Property EffectiveDeposit() As Double
            Get
                ' Multiplies the loss-adjusted deposit by the expiry multiplier. For example,
                ' Deposit 10000, BkdPL -2000 and ExpMult 1.5 give AdjDep 8000 and a result of
                ' 12000. A booked profit does not raise this value, because AdjDep ignores a
                ' positive BkdPL.
                Return AdjDep * ExpMult
            End Get
        End Property
        Public Property DepositUsed() As Double
            Get
                Return _DepositUsed / 100
            End Get
            Set(ByVal value As Double)
                _DepositUsed = CType(value * 100, Int64)
            End Set
        End Property
        Public Property ActualMargin() As Double
            Get
                Return _ActualMargin / 100
            End Get
            Set(ByVal value As Double)
                _ActualMargin = CType(value * 100, Int64)
            End Set
        End Property
        Public Property BkdPL() As Single
            Get
                ' The result is narrowed to Single, which carries about seven significant digits,
                ' so large amounts can lose their cents.
                Return _BkdPL / 100
            End Get
            Set(ByVal value As Single)
                _BkdPL = CType(value * 100, Integer)
            End Set
        End Property
        ' Summary: Expiry Multiplier of the Deposits  of a Commodity
        Public Property ExpMult() As Single
            Get
                ' Also stored in hundredths: a multiplier of 1.5 is kept as 150.
                Return _ExpMult / 100
            End Get
            Set(ByVal value As Single)
                _ExpMult = CType(value * 100, Integer)
            End Set
        End Property

        Public ReadOnly Property BkdLoss() As Single
            Get
                ' Keeps only the loss side: -350 stays -350, while a profit of 200 reads as 0.
                If BkdPL < 0 Then Return BkdPL Else Return 0
            End Get
        End Property
        ' Summary:  BkdPLPerc  % return on the deposit available to us
        Public ReadOnly Property BkdPLPerc() As Single
            Get
                ' Returns a fraction, not a percent: BkdPL -500 on Deposit 10000 gives -0.05. When
                ' the deposit is not positive, a negative deposit with a booked loss reports -1
                ' and every other case reports 0, so no division by zero or by a negative deposit
                ' occurs.
                If Deposit > 0 Then Return BkdPL / Deposit Else If Deposit < 0 AndAlso BkdPL < 0 Then Return -1 Else Return 0
            End Get
        End Property
        ' Summary:  MTMPL   : Realised and Unrealised profit/loss (Including Brokerage, Taxes & Charges as they are Generated)
        Public Property MTMPL() As Single
            Get
                Return _MTMPL / 100
            End Get
            Set(ByVal value As Single)
                _MTMPL = CType(value * 100, Integer)
            End Set
        End Property
        ' Summary: Loss if any else 0 Read Only
        Public ReadOnly Property MTMLoss() As Single
            Get
                If MTMPL < 0 Then Return MTMPL Else Return 0
            End Get
        End Property
        ''' <summary>
        ''' Measures marked P&amp;L against AdjDep rather than the raw deposit, so booked losses are
        ''' already taken out of the denominator.
        ''' </summary>
        Public ReadOnly Property MTMPLPerc() As Single
            Get
                If AdjDep > 0 Then
                    Dim MarkedPL As Single = MTMPL  ' Assumes Deposit = Cash + Pledge - Holdings
                    If BkdPL > 0 Then
                        ' A booked profit can offset the mark-to-market loss but never turn it
                        ' into a gain. BkdPL 300 with MTMPL -1000 gives -700, and with MTMPL -200
                        ' gives 0. When BkdPL is zero or negative, MTMPL is used as it is, so a
                        ' positive MTMPL still gives a positive ratio.
                        MarkedPL = Math.Min(0, MarkedPL + BkdPL) '; Summary: Cannot be profit MTMPL is reset via CS_U & for special clients it can be reset by OP_U
                    End If
                    ' For example, Deposit 10000, BkdPL 300 and MTMPL -1000 give -700 / 10000 =
                    ' -0.07.
                    Return MarkedPL / AdjDep
                Else
                    ' Mirrors BkdPLPerc: a non-positive adjusted deposit yields -1 only when MTMPL
                    ' is a loss and 0 otherwise, so no division happens.
                    If AdjDep < 0 AndAlso MTMPL < 0 Then
                        Return -1
                    Else
                        Return 0
                    End If
                End If
            End Get
        End Property
        ' Summary: Effective deposit for the client after taking into account all the booked losses of the day.
        Public ReadOnly Property AdjDep() As Single
            Get
                ' Only booked losses reduce the deposit: Deposit 10000 with BkdPL -2500 gives
                ' 7500, while BkdPL +800 leaves 10000.
                If BkdPL < 0 Then Return Deposit + BkdPL Else Return CSng(Deposit)
            End Get
        End Property
        Public ReadOnly Property ActualDepositRemaining() As Double
            Get
                ' Works on the decoded Double values, so 10000 - 3250.5 gives 6749.5. The result
                ' goes negative when more than the deposit has been used.
                Return Deposit - DepositUsed
            End Get
        End Property
        ' Summary: Auto Sqoff status of the client.
        Public ReadOnly Property AutoSqOff() As String
            Get
                ' _AutoSqOff is a public raw byte with no setter here, and only the value 1 is
                ' shown as "Y".
                If _AutoSqOff = 1 Then Return "Y" Else Return "N"
            End Get
        End Property
        ' Summary: MarginToNetDepo
        Public ReadOnly Property Mgn2NetDep() As Single
            Get
                ' Divides the raw hundredths fields, so the scale cancels: 325000 / 1000000 gives
                ' 0.325. The Int64 values are divided as Double, so a zero deposit yields
                ' Infinity, or NaN when DepositUsed is also zero, rather than an exception.
                Return _DepositUsed / _Deposit
            End Get
        End Property
        Public Property SysSqOff() As Boolean
            Get
                Return _SysSqOff = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _SysSqOff = 1 Else _SysSqOff = 0
            End Set
        End Property

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure MgnSumm1
        ''' <summary>
        ''' Holds up to 100 margin summaries per message. NoOfRecs marks how many leading slots are
        ''' filled, and as a Byte it can count up to 255.
        ''' </summary>
        Const cNOOFRECS As Integer = 100
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Dim Data() As MgnSumm
        Dim NoOfRecs As Byte ' To keep a track of Records in the Data Struct
        Private _SendComp As Byte
        Property SendComp() As Boolean
            Get
                Return _SendComp = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then _SendComp = 1 Else _SendComp = 0
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ClientCodeData
        ''' <summary>
        ''' Carries 25 ClientCode entries per message with a two-byte completion flag, following the
        ''' same batching pattern as OrderTradesMsgRes.
        ''' </summary>
        Const cNOOFRECS As Integer = 25
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Dim Data() As ClientCode
        Private _DownloadComplete As Short
        Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property
    End Structure

    'Structure used by Client Server to extract from the file
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure QryBooks
        ''' <summary>
        ''' Rep, Seg and ProdType are marshalled at their enums' underlying integer size, so
        ''' changing an enum's underlying type alters this layout.
        ''' </summary>
        Public Rep As eRepType
        Public Seg As ExchSegment
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Private _IntraDayOnly As Byte
        Public ProdType As eProdType
        Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property IntraDayOnly() As Boolean
            Get
                Return _IntraDayOnly = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _IntraDayOnly = 1 Else _IntraDayOnly = 0
            End Set
        End Property

    End Structure

    'Structure used by Client Server to keep a track of transaction that cause squarings off.
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure SysSqOff
        ''' <summary>
        ''' Both codes are 10-byte ASCII arrays that use the pad-then-cut setter rule.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _UserID() As Byte

        Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Property UserID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_UserID).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _UserID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure

    'Implementing how to get a list of all BranchCodes/Clients an Admin/Dealer can Access

    'Used by FE to Request List of Branches/Clients
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure MappedClientsRequest
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AdminCode() As Byte
        Public ClientType As UInt16
        Property AdminCode() As String
            Get
                ' The getter only trims spaces and does not remove NUL characters, so a buffer
                ' that arrives NUL-padded keeps those characters in the returned string.
                Return Trim(System.Text.Encoding.ASCII.GetString(_AdminCode))
            End Get
            Set(ByVal Value As String)
                _AdminCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure

    'Used by CS Server (to Client & Other Servers) & CS to provide List of Branches/Clients requested

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure MappedClientsRes
        ''' <summary>
        ''' Holds up to 50 mapped entries per message, with NoOfRecords giving the filled count.
        ''' AdminCode comes first, so it sits at offset 0 of each message.
        ''' </summary>
        Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AdminCode() As Byte
        Dim NoOfRecords As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Dim Data() As MappedClients_Data
        Private _DownloadComplete As Short

        Property AdminCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AdminCode))
            End Get
            Set(ByVal Value As String)
                _AdminCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then _DownloadComplete = 1 Else _DownloadComplete = 0
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure MappedClients_Data
        ''' <summary>
        ''' Selector values for Permit and Rights: 0 addresses Seg4Viewing and 1 addresses
        ''' Seg4Trading.
        ''' </summary>
        Const cVIEWING As Int32 = 0
        Const cTRADING As Int32 = 1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ClientName() As Byte
        Private _Active As Short
        Public ClientType As Short ' Needed only in case of Execs
        ''' <summary>
        ''' Bit masks with one bit per ExchSegment value, where bit n stands for segment n.
        ''' </summary>
        Public Seg4Viewing As UInt32
        Public Seg4Trading As UInt32
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode))
            End Get
            Set(ByVal value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property ClientName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientName))
            End Get
            Set(ByVal value As String)
                _ClientName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property Active() As Boolean
            Get
                Return _Active = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then _Active = 1 Else _Active = 0
            End Set
        End Property

        ' Summary : Returns all the segments the admin can allow view/trade on
        Default Public Property Permit(ByVal iViewOrTrade As Int32, ByVal Segment As ExchSegment) As Boolean
            Get
                If iViewOrTrade = cVIEWING Then
                    ' Tests bit 2^Segment. For segment value 3 the mask is 8, so a mask of 10
                    ' (binary 1010) returns True and 5 (binary 0101) returns False. Segment values
                    ' must stay below 31, because 2^31 does not fit CInt and the conversion
                    ' throws. Any selector other than 0 or 1 falls through, and the property
                    ' returns its default, False.
                    Return (Seg4Viewing And CInt(2 ^ CInt(Segment))) <> 0
                ElseIf iViewOrTrade = cTRADING Then
                    Return (Seg4Trading And CInt(2 ^ CInt(Segment))) <> 0
                Else
                End If
            End Get
            Set(ByVal Value As Boolean)
                If iViewOrTrade = cVIEWING Then
                    ' Passes the current mask, the segment bit and the new flag to Convert2UInt32
                    ' and stores the result. Selectors other than 0 or 1 leave both masks
                    ' untouched.
                    Seg4Viewing = Convert2UInt32(Seg4Viewing, CInt(2 ^ CInt(Segment)), Value)
                ElseIf iViewOrTrade = cTRADING Then
                    Seg4Trading = Convert2UInt32(Seg4Trading, CInt(2 ^ CInt(Segment)), Value)
                End If
            End Set
        End Property

        Public ReadOnly Property ViewingRights() As String
            Get
                Return Rights(cVIEWING)
            End Get
        End Property
        Public ReadOnly Property TradingRights() As String
            Get
                Return Rights(cTRADING)
            End Get
        End Property

        Public ReadOnly Property Rights(ByVal iViewOrTrade As Int32) As String
            Get
                Dim rcEnum As String
                Dim sgEnum As ExchSegment
                Dim sbRights As New Text.StringBuilder
                ' Walks every ExchSegment value from 0 through Last inclusive and appends the name
                ' of each segment whose bit is set for the chosen selector, each followed by a
                ' comma. If no bits are set, the result is an empty string.
                For sgEnum = 0 To ExchSegment.Last
                    If Permit(iViewOrTrade, sgEnum) Then sbRights.Append(sgEnum.ToString).Append(",")
                Next
                rcEnum = sbRights.ToString
                ' Drops the single trailing comma left by the loop; an empty result has no comma
                ' and is returned unchanged.
                If rcEnum.EndsWith(",") Then
                    Return rcEnum.Substring(0, rcEnum.Length - 1)
                Else
                    Return rcEnum
                End If
            End Get
        End Property
    End Structure

    ' Request msg sent by FE to the CS to receive incremental Master Updates
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure IncrMasterDownloadRequest
        Public _SegPermitted As UInt32
        Public _FromDate As Integer
        ''' <summary>
        ''' Uses the same one-bit-per-segment mask as MappedClients_Data, exposed as the default
        ''' indexer, so request(seg) = True sets that segment's bit.
        ''' </summary>
        Default Public Property SegPermitted(ByVal Segment As ExchSegment) As Boolean
            Get
                Return (_SegPermitted And CInt(2 ^ CInt(Segment))) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _SegPermitted = Convert2UInt32(_SegPermitted, CInt(2 ^ CInt(Segment)), Value)
            End Set
        End Property
        ''' <summary>
        ''' The start date uses the same 1980-based integer form as the other date fields.
        ''' </summary>
        Public Property FromDate() As Date
            Get
                Return Common.SecondsFrom1980ToDt(_FromDate)
            End Get
            Set(ByVal Value As Date)
                _FromDate = Common.SecondsFrom1980(Value)
            End Set
        End Property

        ' FE must store last db update in time as a property and must specify this in the request.
    End Structure

    'Sending Summarized Info Back to the FE for MarketWatch
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure FNOMasterSummArray
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte
        Public MktLot As UInt32
        Public Expiry As UInt32
        Public ContractID As UInt16
        Public _MWPLHit As Byte


        ''' <summary>
        ''' This Symbol is only 10 bytes wide, so longer names are cut when the record is built.
        ''' </summary>
        Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' _MWPLHit is a public byte, so writing it directly bypasses the 1/0 normalisation that
        ''' this setter applies.
        ''' </summary>
        Property MWPLHit() As Boolean
            Get
                Return _MWPLHit = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then _MWPLHit = 1 Else _MWPLHit = 0
            End Set
        End Property
    End Structure

#End Region
End Module
