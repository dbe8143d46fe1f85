' Defines fixed-layout records for contract specifications, client credentials, and dealer-wise,
' client-wise and scrip-wise exposure or position batches, and exposes raw bytes and scaled
' integers as ordinary .NET properties. The marshalled structures use sequential layout with
' one-byte packing, so the field order, each numeric width and each inline array's SizeConst
' together set the byte image. Text is held as fixed-width ASCII byte arrays. Setters pad or cut
' the input to that width, and getters strip NUL bytes and trim. Money, margins and limits are
' held as integers in hundredths. Dates are held as integers converted by the SecondsFrom1980
' helpers, or by days2dt and dt2days for DateofBirth.
Imports ClassLibrary
Imports System.Text
Imports System.Runtime.InteropServices


Partial Public Module Custom

    Partial Structure ContractDesc

        ''' <summary>
        ''' Kept in hundredths. The setter multiplies by 100 and rounds with CInt, which rounds half
        ''' to even, so 0.125 becomes 12.5 and is stored as 12. The getter's / yields a Double that
        ''' is narrowed to Single, so a stored 5 reads back as 0.05. Inputs whose scaled value
        ''' passes the Int32 range, about ±21,474,836.47, make CInt throw. Every Single property in
        ''' this file that divides its field by 100 follows this scheme.
        ''' </summary>
        Public Property PriceTick() As Single
            Get
                Return _PriceTick / 100
            End Get
            Set(ByVal Value As Single)
                _PriceTick = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Fixed 100-byte ASCII text. PadRight(101) makes the string at least one character longer
        ''' than the cut index, so Remove(100) always has a valid start and leaves exactly 100
        ''' characters. For example, "ABC" becomes "ABC" plus 97 spaces, and a 120-character value
        ''' loses its last 20. Encoding.ASCII writes non-ASCII characters as '?', and a Nothing
        ''' value throws before the field changes. The getter removes NULs and trims, so the padding
        ''' never reaches callers, but leading and trailing spaces in the input are lost.
        ''' </summary>
        Public Property DPR() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_DPR).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _DPR = Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        ''' <summary>
        ''' The same fixed-width text scheme at 50 bytes. Unlike ContSpecUM.MktLot, which is a
        ''' scaled number, this lot is free text.
        ''' </summary>
        Public Property MktLot() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_MktLot).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _MktLot = Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        ''' <summary>
        ''' Only 10 bytes wide, so anything past the tenth character is silently dropped. This field
        ''' is independent of LifeTimePR, and writing one never changes the other.
        ''' </summary>
        Public Property LifeTimePriceRange() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_LifeTimePriceRange).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _LifeTimePriceRange = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' A 50-byte text field. Values longer than 50 characters are cut, not rejected.
        ''' </summary>
        Public Property PriceQuotation() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_PriceQuotation).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _PriceQuotation = Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        ''' <summary>
        ''' Read-only mapping of the raw flag. Exactly 1 gives an empty string, and every other
        ''' value, including 0, gives "Normal".
        ''' </summary>
        Public ReadOnly Property TFTStatus() As String
            Get
                If _TFTStatus = 1 Then
                    Return ""
                Else
                    Return "Normal"
                End If

            End Get
        End Property

        ''' <summary>
        ''' A scaled margin in hundredths. A value of 2.5 is stored as 250.
        ''' </summary>
        Public Property InitMargin() As Single
            Get
                Return _InitMargin / 100
            End Get
            Set(ByVal Value As Single)
                _InitMargin = CInt(Value * 100)
            End Set
        End Property

        Public Property CSBenefit() As Single
            Get
                Return _CSBenefit / 100
            End Get
            Set(ByVal Value As Single)
                _CSBenefit = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' The buy and sell margins are separate fields. Setting one never adjusts the other.
        ''' </summary>
        Public Property InitBuyMargin() As Single
            Get
                Return _InitBuyMargin / 100
            End Get
            Set(ByVal Value As Single)
                _InitBuyMargin = CInt(Value * 100)
            End Set
        End Property

        Public Property InitSellMargin() As Single
            Get
                Return _InitSellMargin / 100
            End Get
            Set(ByVal Value As Single)
                _InitSellMargin = CInt(Value * 100)
            End Set
        End Property

        Public Property OtherBuyMargin() As Single
            Get
                Return _OtherBuyMargin / 100
            End Get
            Set(ByVal Value As Single)
                _OtherBuyMargin = CInt(Value * 100)
            End Set
        End Property

        Public Property OtherSellMargin() As Single
            Get
                Return _OtherSellMargin / 100
            End Get
            Set(ByVal Value As Single)
                _OtherSellMargin = CInt(Value * 100)
            End Set
        End Property

        Public Property DelvMargin() As Single
            Get
                Return _DelvMargin / 100
            End Get
            Set(ByVal Value As Single)
                _DelvMargin = CInt(Value * 100)
            End Set
        End Property

        Public Property RegMargin() As Single
            Get
                Return _RegMargin / 100
            End Get
            Set(ByVal Value As Single)
                _RegMargin = CInt(Value * 100)
            End Set
        End Property

        Public Property AddMargin() As Single
            Get
                Return _AddMargin / 100
            End Get
            Set(ByVal Value As Single)
                _AddMargin = CInt(Value * 100)
            End Set
        End Property

        Public Property LongMargin() As Single
            Get
                Return _LongMargin / 100
            End Get
            Set(ByVal Value As Single)
                _LongMargin = CInt(Value * 100)
            End Set
        End Property

        Public Property ShrtMargin() As Single
            Get
                Return _ShrtMargin / 100
            End Get
            Set(ByVal Value As Single)
                _ShrtMargin = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' The flag reads inverted. 0 gives "ON" and any non-zero value gives "OFF", so a
        ''' zero-filled record reports the benefit as ON.
        ''' </summary>
        Public ReadOnly Property IMSpreadBenefit() As String
            Get
                If _IMSpdBenefit = 0 Then
                    Return "ON"
                Else
                    Return "OFF"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Stored as an integer produced by SecondsFrom1980 and turned back by SecondsFrom1980ToDt.
        ''' Range and precision are whatever that pair keeps. The same pair backs every date
        ''' property in this structure and in ContSpecUM.
        ''' </summary>
        Public Property TenderStartDate() As Date
            Get
                Return SecondsFrom1980ToDt(_TenderStartDate)
            End Get
            Set(ByVal Value As Date)
                _TenderStartDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property TenderEndDate() As Date
            Get
                Return SecondsFrom1980ToDt(_TenderEndDate)
            End Get
            Set(ByVal Value As Date)
                _TenderEndDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property DeliveryStartDate() As Date
            Get
                Return SecondsFrom1980ToDt(_DeliveryStartDate)
            End Get
            Set(ByVal Value As Date)
                _DeliveryStartDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property DeliveryEndDate() As Date
            Get
                Return SecondsFrom1980ToDt(_DeliveryEndDate)
            End Get
            Set(ByVal Value As Date)
                _DeliveryEndDate = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' Fixed 100-byte text, with the same pad, cut and trim rules as DPR.
        ''' </summary>
        Public Property Specification() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Specification).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _Specification = Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        ''' <summary>
        ''' A 100-byte field kept apart from the 10-byte LifeTimePriceRange. Which one a caller
        ''' fills decides how much text survives.
        ''' </summary>
        Public Property LifeTimePR() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_LifeTimePR).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _LifeTimePR = Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        ''' <summary>
        ''' The exercise window uses the same date encoding as the tender and delivery windows.
        ''' </summary>
        Public Property ExerciseStartDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ExerciseStartDate)
            End Get
            Set(ByVal Value As Date)
                _ExerciseStartDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property ExerciseEndDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ExerciseEndDate)
            End Get
            Set(ByVal Value As Date)
                _ExerciseEndDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property Location() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Location).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _Location = Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        ''' <summary>
        ''' Same hundredths scheme. The parentheses in the getter do not change the result.
        ''' </summary>
        Public Property Margin() As Single
            Get
                Return (_Margin / 100)
            End Get
            Set(ByVal Value As Single)
                _Margin = CInt(Value * 100)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Byte-for-byte contract specification record. With Sequential layout and Pack 1, fields sit
    ''' in declaration order with no gaps, so moving a field or changing a width or SizeConst shifts
    ''' every later offset. When converted with Marshal, each byte-array field must hold exactly its
    ''' SizeConst bytes, and the string setters always produce that length. On a default instance
    ''' the arrays are Nothing, and the text getters then throw inside Encoding.GetString.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ContSpecUM
        ''' <summary>
        ''' A single byte. The Exch setter keeps only the first character, so "NX" stores 'N'.
        ''' </summary>
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=1)> Private _Exch As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=1)> Private _ExchType As Byte()
        ''' <summary>
        ''' Raw token, public so it can be read and written directly. TokenUM derives an offset form
        ''' from it.
        ''' </summary>
        Public Token As UInt32
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=6)> Private _InstName As Byte()
        ''' <summary>
        ''' Public raw value that uses the same encoding the Expiry property converts. Writing it
        ''' directly bypasses SecondsFrom1980.
        ''' </summary>
        Public _Expiry As Int32
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=30)> Private _DelvLoc As Byte()
        Private _TickSize As Int32
        Private _MktLot As Int32
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _TradingUnit As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _PriceQuote As Byte()
        Public DelvQty As Int32
        ''' <summary>
        ''' This field takes the width of eDelvMech's underlying type. Changing that enum's base
        ''' type moves every later field in the record.
        ''' </summary>
        Public DelvMech As eDelvMech
        Public QtyLimit As Int32
        Private _ValueLimit As Int32
        ''' <summary>
        ''' A two-byte status, exposed raw with no mapping to text.
        ''' </summary>
        Public Status As Int16
        Private _LowerCircuit As Int32
        Private _UpperCircuit As Int32
        Private _LifeMin As Int32
        Private _LifeMax As Int32
        'Contract Dates
        Public _ContStDt As Int32 ' 1980 
        Public _ContEnDt As Int32 ' 1980
        'Tender Period
        Public _TenderStDt As Int32 ' 1980
        Public _TenderEnDt As Int32 ' 1980
        'Pre Expiry\Delv.
        Public _PreExpStDt As Int32 ' 1980
        Public _PreExpEnDt As Int32 ' 1980
        'Margin Percentage
        Private _InitBuyMgn As Int32
        Private _InitSellMgn As Int32
        Private _AddlBuyMgn As Int32
        Private _AddlSellMgn As Int32
        Private _SplBuyMgn As Int32
        Private _SplSellMgn As Int32
        Private _PreExpBuyMgn As Int32
        Private _PreExpSellMgn As Int32
        Private _DelvBuyMgn As Int32
        Private _DelvSellMgn As Int32

        ''' <summary>
        ''' PadRight(2).Remove(1) leaves exactly one character. An empty string becomes a space,
        ''' which the getter trims back to "".
        ''' </summary>
        Public Property Exch() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Exch).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _Exch = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property ExchType() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ExchType).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ExchType = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' Subtracts a fixed constant from the unsigned token. The operands widen to Long, and the
        ''' difference is narrowed to Int32 on return. For example, Token 95000123 gives 123, and a
        ''' token below 95000000 gives a negative number.
        ''' </summary>
        Public ReadOnly Property TokenUM() As Int32
            Get
                Return Token - 95000000
            End Get
        End Property

        Public Property Symbol() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Symbol).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _Symbol = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property InstName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_InstName).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _InstName = Encoding.ASCII.GetBytes(Value.PadRight(7).Remove(6))
            End Set
        End Property

        ''' <summary>
        ''' Contract expiry, used by Name and Desc below. A zero-filled record shows whatever
        ''' SecondsFrom1980ToDt returns for 0.
        ''' </summary>
        Public Property Expiry() As Date
            Get
                Return SecondsFrom1980ToDt(_Expiry)
            End Get
            Set(ByVal Value As Date)
                _Expiry = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' 30-byte delivery location. Desc shows it in parentheses.
        ''' </summary>
        Public Property DelvLoc() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_DelvLoc).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _DelvLoc = Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property

        ''' <summary>
        ''' Appends the expiry to the trimmed symbol as a two-digit day, abbreviated month and
        ''' two-digit year, with no separator. The month text comes from the current culture, so the
        ''' result can differ between machines with different regional settings.
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                Return Symbol + Expiry.ToString("ddMMMyy")
            End Get
        End Property

        ''' <summary>
        ''' Joins Symbol, InstName, the expiry as dd-MMM-yyyy and the delivery location in
        ''' parentheses. An empty InstName leaves two spaces between the symbol and the date.
        ''' </summary>
        Public ReadOnly Property Desc() As String
            Get
                Return Symbol + " " + InstName + " " + Expiry.ToString("dd-MMM-yyyy") + " (" + DelvLoc + ")"
            End Get
        End Property

        ''' <summary>
        ''' Tick size in hundredths. A stored 5 reads 0.05.
        ''' </summary>
        Public Property TickSize() As Single
            Get
                Return (_TickSize / 100)
            End Get
            Set(ByVal Value As Single)
                _TickSize = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Unlike ContractDesc.MktLot, this lot is numeric and scaled by 100. A stored 1000 reads
        ''' 10.
        ''' </summary>
        Public Property MktLot() As Single
            Get
                Return _MktLot / 100
            End Get
            Set(ByVal Value As Single)
                _MktLot = CInt(Value * 100)
            End Set
        End Property

        Public Property TradingUnit() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TradingUnit).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _TradingUnit = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Uses MktLot's general ToString, so 10 prints as "10" and 12.5 as "12.5", followed by a
        ''' space and the trimmed trading unit.
        ''' </summary>
        Public ReadOnly Property sMktLot() As String
            Get
                Return MktLot.ToString + " " + TradingUnit
            End Get
        End Property

        Public Property PriceQuote() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_PriceQuote).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _PriceQuote = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Value limit in hundredths. Values beyond the Int32 range after scaling make CInt throw.
        ''' </summary>
        Public Property ValueLimit() As Single
            Get
                Return (_ValueLimit / 100)
            End Get
            Set(ByVal Value As Single)
                _ValueLimit = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Lower and upper circuit limits are independent fields. Nothing here keeps the lower
        ''' value at or below the upper one.
        ''' </summary>
        Public Property LowerCircuit() As Single
            Get
                Return _LowerCircuit / 100
            End Get
            Set(ByVal Value As Single)
                _LowerCircuit = CInt(Value * 100)
            End Set
        End Property

        Public Property UpperCircuit() As Single
            Get
                Return _UpperCircuit / 100
            End Get
            Set(ByVal Value As Single)
                _UpperCircuit = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Formats both limits with grouping and two decimals. For example, stored 123450 and
        ''' 135795 give "1,234.50 - 1,357.95", using the current culture's separators.
        ''' </summary>
        Public ReadOnly Property DPRRange() As String
            Get
                Return LowerCircuit.ToString("#,##0.00") + " - " + UpperCircuit.ToString("#,##0.00")
            End Get
        End Property

        Public Property LifeMin() As Single
            Get
                Return _LifeMin / 100
            End Get
            Set(ByVal Value As Single)
                _LifeMin = CInt(Value * 100)
            End Set
        End Property

        Public Property LifeMax() As Single
            Get
                Return _LifeMax / 100
            End Get
            Set(ByVal Value As Single)
                _LifeMax = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' The same two-decimal range format as DPRRange, built from LifeMin and LifeMax.
        ''' </summary>
        Public ReadOnly Property LifeRange() As String
            Get
                Return LifeMin.ToString("#,##0.00") + " - " + LifeMax.ToString("#,##0.00")
            End Get
        End Property

        ''' <summary>
        ''' The contract, tender and pre-expiry windows use the same date helpers as Expiry. The
        ''' public raw fields above can also be set directly.
        ''' </summary>
        Public Property ContStDt() As Date
            Get
                Return SecondsFrom1980ToDt(_ContStDt)
            End Get
            Set(ByVal Value As Date)
                _ContStDt = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property ContEnDt() As Date
            Get
                Return SecondsFrom1980ToDt(_ContEnDt)
            End Get
            Set(ByVal Value As Date)
                _ContEnDt = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property TenderStDt() As Date
            Get
                Return SecondsFrom1980ToDt(_TenderStDt)
            End Get
            Set(ByVal Value As Date)
                _TenderStDt = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property TenderEnDt() As Date
            Get
                Return SecondsFrom1980ToDt(_TenderEnDt)
            End Get
            Set(ByVal Value As Date)
                _TenderEnDt = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property PreExpStDt() As Date
            Get
                Return SecondsFrom1980ToDt(_PreExpStDt)
            End Get
            Set(ByVal Value As Date)
                _PreExpStDt = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property PreExpEnDt() As Date
            Get
                Return SecondsFrom1980ToDt(_PreExpEnDt)
            End Get
            Set(ByVal Value As Date)
                _PreExpEnDt = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' The margin fields hold hundredths, so a percentage of 2.5 is stored as 250. Each
        ''' buy/sell pair below uses this scale.
        ''' </summary>
        Public Property InitBuyMgn() As Single
            Get
                Return _InitBuyMgn / 100
            End Get
            Set(ByVal Value As Single)
                _InitBuyMgn = CInt(Value * 100)
            End Set
        End Property

        Public Property InitSellMgn() As Single
            Get
                Return _InitSellMgn / 100
            End Get
            Set(ByVal Value As Single)
                _InitSellMgn = CInt(Value * 100)
            End Set
        End Property

        Public Property AddlBuyMgn() As Single
            Get
                Return _AddlBuyMgn / 100
            End Get
            Set(ByVal Value As Single)
                _AddlBuyMgn = CInt(Value * 100)
            End Set
        End Property

        Public Property AddlSellMgn() As Single
            Get
                Return _AddlSellMgn / 100
            End Get
            Set(ByVal Value As Single)
                _AddlSellMgn = CInt(Value * 100)
            End Set
        End Property

        Public Property SplBuyMgn() As Single
            Get
                Return _SplBuyMgn / 100
            End Get
            Set(ByVal Value As Single)
                _SplBuyMgn = CInt(Value * 100)
            End Set
        End Property

        Public Property SplSellMgn() As Single
            Get
                Return _SplSellMgn / 100
            End Get
            Set(ByVal Value As Single)
                _SplSellMgn = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Pre-expiry margins use the same scaling as the initial, additional and special margins.
        ''' </summary>
        Public Property PreExpBuyMgn() As Single
            Get
                Return _PreExpBuyMgn / 100
            End Get
            Set(ByVal Value As Single)
                _PreExpBuyMgn = CInt(Value * 100)
            End Set
        End Property

        Public Property PreExpSellMgn() As Single
            Get
                Return _PreExpSellMgn / 100
            End Get
            Set(ByVal Value As Single)
                _PreExpSellMgn = CInt(Value * 100)
            End Set
        End Property

        Public Property DelvBuyMgn() As Single
            Get
                Return _DelvBuyMgn / 100
            End Get
            Set(ByVal Value As Single)
                _DelvBuyMgn = CInt(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' This is the last field of ContSpecUM's wire layout, so any new field added below it
        ''' extends the record.
        ''' </summary>
        Public Property DelvSellMgn() As Single
            Get
                Return _DelvSellMgn / 100
            End Get
            Set(ByVal Value As Single)
                _DelvSellMgn = CInt(Value * 100)
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' Fixed layout for client identity and two 40-byte password fields, with no padding between
    ''' fields. It holds a 10-byte client code, a 10-byte PAN number, a four-byte date, the two text
    ''' fields, the mode enum and a 10-byte actor code.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure PwdDetails
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _PANNO As Byte()
        ''' <summary>
        ''' Raw day count read and written through days2dt and dt2days, not the SecondsFrom1980
        ''' helpers.
        ''' </summary>
        Private _DateofBirth As UInt32
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=40)> Private _Password As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=40)> Private _TrxPwd As Byte()
        ''' <summary>
        ''' This field takes the width of eSendPwdMode's underlying type, which sets the offset of
        ''' _ActionBy.
        ''' </summary>
        Public SendPwdMode As eSendPwdMode
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _ActionBy As Byte()

        Public Property ClientCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property PanNo() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_PANNO).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _PANNO = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Converted with days2dt and dt2days, so this date uses a different encoding from every
        ''' contract date in this file.
        ''' </summary>
        Public Property DateofBirth() As Date
            Get
                Return days2dt(_DateofBirth)
            End Get
            Set(ByVal Value As Date)
                _DateofBirth = dt2days(Value)
            End Set
        End Property

        ''' <summary>
        ''' Truncated to 40 characters without error. Because the getter trims, a value with leading
        ''' or trailing spaces does not read back as written.
        ''' </summary>
        Public Property Password() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Password).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _Password = Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        ''' <summary>
        ''' Same 40-byte rule as Password. The two fields are stored separately.
        ''' </summary>
        Public Property TrxPwd() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TrxPwd).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _TrxPwd = Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(40))
            End Set
        End Property

        ''' <summary>
        ''' A 10-byte code written with the same pad and cut rule. For example, an 11-character
        ''' value loses its last character.
        ''' </summary>
        Public Property ActionBy() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ActionBy).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ActionBy = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Batch of cNOOFRECS dealer rows followed by a two-byte completion flag. With Pack 1 and
    ''' 150-byte rows, the whole record is 25 × 150 + 2 = 3752 bytes. Data must hold exactly 25
    ''' elements when marshalled.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure DlrwiseExp
        ''' <summary>
        ''' Also serves as the SizeConst of Data, so changing it changes the byte size of the whole
        ''' batch.
        ''' </summary>
        Public Const cNOOFRECS As Int32 = 25
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data As DlrwiseExp_Data()
        Private _DownloadComplete As Int16
        ''' <summary>
        ''' Only a raw value of exactly 1 reads True. Other raw values, such as 2 or -1, read False,
        ''' and the setter only ever writes 1 or 0.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One dealer row: 10 + 50 text bytes, eleven Int64 amounts of 8 bytes and a two-byte client
    ''' count, which totals 150 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure DlrwiseExp_Data
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=50)> Private _DealerName As Byte()
        ''' <summary>
        ''' The Int64 amounts are in hundredths. They keep far larger values than the Int32 fields
        ''' of the contract records.
        ''' </summary>
        Private _BuyVal As Int64
        Private _SellVal As Int64
        Private _GrossTrd As Int64
        Private _Exposure As Int64
        Private _BkdPL As Int64
        Private _MTMPL As Int64
        Private _OpenMgn As Int64
        Private _AddlMgn As Int64
        Private _MgnOnOpen As Int64
        Private _MgnOnPend As Int64
        Private _AvlbMgn As Int64
        ''' <summary>
        ''' Raw, unscaled client count.
        ''' </summary>
        Public Clients As Int16

        ''' <summary>
        ''' With no access modifier this property is still Public, as structure members default to
        ''' Public.
        ''' </summary>
        Property DealerCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_DealerCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _DealerCode = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property DealerName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_DealerName).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _DealerName = Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        ''' <summary>
        ''' The Double form of the hundredths scheme. A stored 150075 reads 1500.75. CLng rounds
        ''' instead of truncating, so 0.29, which scales to 28.999999999999996, is still stored as
        ''' 29.
        ''' </summary>
        Public Property BuyVal() As Double
            Get
                Return _BuyVal / 100
            End Get
            Set(ByVal Value As Double)
                _BuyVal = CLng(Value * 100)
            End Set
        End Property

        Public Property SellVal() As Double
            Get
                Return _SellVal / 100
            End Get
            Set(ByVal Value As Double)
                _SellVal = CLng(Value * 100)
            End Set
        End Property

        Public Property GrossTrd() As Double
            Get
                Return _GrossTrd / 100
            End Get
            Set(ByVal Value As Double)
                _GrossTrd = CLng(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Exposure uses the same scaling as the buy and sell values.
        ''' </summary>
        Public Property Exposure() As Double
            Get
                Return _Exposure / 100
            End Get
            Set(ByVal Value As Double)
                _Exposure = CLng(Value * 100)
            End Set
        End Property

        Public Property BkdPL() As Double
            Get
                Return _BkdPL / 100
            End Get
            Set(ByVal Value As Double)
                _BkdPL = CLng(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Booked and mark-to-market P&amp;L are separate fields, and negative amounts keep their
        ''' sign through the scaling.
        ''' </summary>
        Public Property MTMPL() As Double
            Get
                Return _MTMPL / 100
            End Get
            Set(ByVal Value As Double)
                _MTMPL = CLng(Value * 100)
            End Set
        End Property

        Public Property OpenMgn() As Double
            Get
                Return _OpenMgn / 100
            End Get
            Set(ByVal Value As Double)
                _OpenMgn = CLng(Value * 100)
            End Set
        End Property

        Public Property AddlMgn() As Double
            Get
                Return _AddlMgn / 100
            End Get
            Set(ByVal Value As Double)
                _AddlMgn = CLng(Value * 100)
            End Set
        End Property

        Public Property MgnOnOpen() As Double
            Get
                Return _MgnOnOpen / 100
            End Get
            Set(ByVal Value As Double)
                _MgnOnOpen = CLng(Value * 100)
            End Set
        End Property

        Public Property MgnOnPend() As Double
            Get
                Return _MgnOnPend / 100
            End Get
            Set(ByVal Value As Double)
                _MgnOnPend = CLng(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Available margin is stored like the other amounts. Nothing here derives it from the
        ''' margin fields above it.
        ''' </summary>
        Public Property AvlbMgn() As Double
            Get
                Return _AvlbMgn / 100
            End Get
            Set(ByVal Value As Double)
                _AvlbMgn = CLng(Value * 100)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Batch of 25 client rows plus the two-byte flag, giving 25 × 158 + 2 = 3952 bytes under Pack
    ''' 1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ClwiseExp
        Public Const cNOOFRECS As Int32 = 25
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data As ClwiseExp_Data()
        Private _DownloadComplete As Int16
        ''' <summary>
        ''' The same flag rule as DlrwiseExp: only a raw value of exactly 1 reads True.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One client row: 10-byte client code, 50-byte name, 10-byte dealer code and eleven Int64
    ''' amounts, which totals 158 bytes. Unlike the dealer row, it has no trailing count.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ClwiseExp_Data
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=50)> Private _ClientName As Byte()
        ''' <summary>
        ''' The dealer code is stored in each client row with the same 10-byte width as
        ''' DlrwiseExp_Data's code.
        ''' </summary>
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode As Byte()
        Private _BuyVal As Int64
        Private _SellVal As Int64
        Private _GrossTrd As Int64
        Private _Exposure As Int64
        Private _BkdPL As Int64
        Private _MTMPL As Int64
        Private _OpenMgn As Int64
        Private _AddlMgn As Int64
        Private _MgnOnOpen As Int64
        Private _MgnOnPend As Int64
        Private _AvlbMgn As Int64

        Property ClientCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' 50-byte name. Longer names are cut at 50 characters.
        ''' </summary>
        Public Property ClientName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientName).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientName = Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property

        Property DealerCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_DealerCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _DealerCode = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' Same Int64 hundredths scaling as the dealer row's amounts.
        ''' </summary>
        Public Property BuyVal() As Double
            Get
                Return _BuyVal / 100
            End Get
            Set(ByVal Value As Double)
                _BuyVal = CLng(Value * 100)
            End Set
        End Property

        Public Property SellVal() As Double
            Get
                Return _SellVal / 100
            End Get
            Set(ByVal Value As Double)
                _SellVal = CLng(Value * 100)
            End Set
        End Property

        Public Property GrossTrd() As Double
            Get
                Return _GrossTrd / 100
            End Get
            Set(ByVal Value As Double)
                _GrossTrd = CLng(Value * 100)
            End Set
        End Property

        Public Property Exposure() As Double
            Get
                Return _Exposure / 100
            End Get
            Set(ByVal Value As Double)
                _Exposure = CLng(Value * 100)
            End Set
        End Property

        Public Property BkdPL() As Double
            Get
                Return _BkdPL / 100
            End Get
            Set(ByVal Value As Double)
                _BkdPL = CLng(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' The sign is kept, so a stored -2550 reads -25.5.
        ''' </summary>
        Public Property MTMPL() As Double
            Get
                Return _MTMPL / 100
            End Get
            Set(ByVal Value As Double)
                _MTMPL = CLng(Value * 100)
            End Set
        End Property

        Public Property OpenMgn() As Double
            Get
                Return _OpenMgn / 100
            End Get
            Set(ByVal Value As Double)
                _OpenMgn = CLng(Value * 100)
            End Set
        End Property

        Public Property AddlMgn() As Double
            Get
                Return _AddlMgn / 100
            End Get
            Set(ByVal Value As Double)
                _AddlMgn = CLng(Value * 100)
            End Set
        End Property

        Public Property MgnOnOpen() As Double
            Get
                Return _MgnOnOpen / 100
            End Get
            Set(ByVal Value As Double)
                _MgnOnOpen = CLng(Value * 100)
            End Set
        End Property

        Public Property MgnOnPend() As Double
            Get
                Return _MgnOnPend / 100
            End Get
            Set(ByVal Value As Double)
                _MgnOnPend = CLng(Value * 100)
            End Set
        End Property

        ''' <summary>
        ''' This is the last field of ClwiseExp_Data's wire layout.
        ''' </summary>
        Public Property AvlbMgn() As Double
            Get
                Return _AvlbMgn / 100
            End Get
            Set(ByVal Value As Double)
                _AvlbMgn = CLng(Value * 100)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Batch of 25 scrip rows plus the two-byte flag. With 95-byte rows this totals 25 × 95 + 2 =
    ''' 2377 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ScripwiseNetPosn
        Public Const cNOOFRECS As Int32 = 25
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data As ScripwiseNetPosn_Data()
        Private _DownloadComplete As Int16
        ''' <summary>
        ''' Reads True only for a raw value of exactly 1, like the other batch flags.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> Partial Structure ScripwiseNetPosn_Data
        ''' <summary>
        ''' Unsigned four-byte code placed first in each row. It is public and unscaled.
        ''' </summary>
        Public ScripCode As UInt32
        ''' <summary>
        ''' Fixed-width text fields of 30, 2 and 1 bytes follow the code with no padding.
        ''' </summary>
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=30)> Private _ScripName As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=2)> Private _Segment As Byte()
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=1)> Private _Category As Byte()
        ''' <summary>
        ''' Six Int64 amounts, which the other rows in this file keep in hundredths.
        ''' </summary>
        Private _BuyVal As Int64
        Private _SellVal As Int64
        Private _GrossTrd As Int64
        Private _Exposure As Int64
        Private _BkdPL As Int64
        Private _MTMPL As Int64
        ''' <summary>
        ''' Quantities are plain Int32 values with no scaling. Both are public.
        ''' </summary>
        Public OurQty As Int32
        Public ExchQty As Int32
        ''' <summary>
        ''' The final two bytes close a 95-byte row: 4 + 30 + 2 + 1 + 48 + 4 + 4 + 2.
        ''' </summary>
        Private _AtCkt As Int16
    End Structure
End Module
