' Defines fixed-layout structures that mirror binary broadcast, response and request records, so a
' byte buffer can be marshalled field by field into managed values and back. Sequential layout
' with Pack 2 (Pack 1 in two places) makes the declaration order of fields the byte order, while
' properties add no bytes and only convert the private backing fields. Most prices and index
' levels travel as Int32 counts of hundredths and appear as Single through properties that divide
' by 100 on read and multiply by 100 on write. Text travels as fixed-length ASCII byte arrays that
' the properties trim on read and pad or cut to the exact length on write. Many messages start
' with an embedded MSG_HDR_BC header, and some carry fixed-size arrays of detail records.
Imports System.Text
Imports System
Imports System.Runtime.InteropServices
Imports ioHelper = ClassLibrary.IOHelper
Imports StringIO = ClassLibrary.StringIO

Partial Public Module mdlBCStructures
#Region "Market Watch Enhanced"
#Region "PCAS"

    Partial Public Structure MARKET_PICTURE

        ''' <summary>
        ''' Each Single property here converts an Int32 backing field that holds hundredths: a
        ''' stored 12345 reads as 123.45, and writing 123.45 stores 12345.
        ''' </summary>
        Public Property LowRate() As Single
            Get
                ' The division runs in Double and is narrowed to Single only at the end, so
                ' precision is lost once rather than at each step.
                Return CSng(CDbl(_LowRate) / 100)
            End Get
            Set(ByVal value As Single)
                ' CInt rounds to the nearest integer, with halves going to the even neighbour, and
                ' throws OverflowException when the scaled value leaves Int32 range, i.e. inputs
                ' beyond roughly ±21,474,836.47.
                _LowRate = CInt(value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Value shares the Int32 hundredths encoding, so its range is limited in the same way as
        ''' the rates.
        ''' </summary>
        Public Property Value() As Single
            Get
                Return CSng(CDbl(_Value) / 100)
            End Get
            Set(ByVal value As Single)
                _Value = CInt(value * 100)
            End Set
        End Property

        Public Property LastTradeRate() As Single
            Get
                Return CSng(CDbl(_LastTradeRate) / 100)
            End Get
            Set(ByVal value As Single)
                _LastTradeRate = CInt(value * 100)
            End Set
        End Property

        ''' <summary>
        ''' The circuit limits use the same hundredths encoding as the trade rates, so they can be
        ''' compared with them directly.
        ''' </summary>
        Public Property LowerCktLimit() As Single
            Get
                Return CSng(CDbl(_LowerCktLimit) / 100)
            End Get
            Set(ByVal value As Single)
                _LowerCktLimit = CInt(value * 100)
            End Set
        End Property

        Public Property UpperCktLimit() As Single
            Get
                Return CSng(CDbl(_UpperCktLimit) / 100)
            End Get
            Set(ByVal value As Single)
                _UpperCktLimit = CInt(value * 100)
            End Set
        End Property

        Public Property WeightedAverage() As Single
            Get
                Return CSng(CDbl(_WeightedAverage) / 100)
            End Get
            Set(ByVal value As Single)
                _WeightedAverage = CInt(value * 100)
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Best Five with Qty
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BEST5DETAILS
        ''' <summary>
        ''' Only the two rates are scaled by 100; the quantity fields are raw counts. The record
        ''' takes 16 bytes: four Int32 fields with no padding.
        ''' </summary>
        Private _BestBuyRate As Integer
        Public TotalBuyQty As Integer
        Private _BestSellRate As Integer
        Public TotSellQty As Integer

        Public Property BestBuyRate() As Single
            Get
                Return CSng(CDbl(_BestBuyRate) / 100)
            End Get
            Set(ByVal value As Single)
                _BestBuyRate = CInt(value * 100)
            End Set
        End Property

        Public Property BestSellRate() As Single
            Get
                Return CSng(CDbl(_BestSellRate) / 100)
            End Get
            Set(ByVal value As Single)
                _BestSellRate = CInt(value * 100)
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' The layout takes 12 bytes: ScripCode, the hundredths price, then four single bytes, one of
    ''' which is the one-character Traded field.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure CLOSE_PRICE
        Public ScripCode As Integer
        Private _Price As Integer
        Public Reserved1 As Byte
        ''' <summary>
        ''' This array has to be assigned, either by the Traded setter or by marshalling, before
        ''' Traded is read, because Encoding.GetString throws on a null array.
        ''' </summary>
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> Private _Traded As Byte()
        Public Reserved2 As Byte
        Public Reserved3 As Byte

        Public Property Price() As Single
            Get
                Return CSng(CDbl(_Price) / 100)
            End Get
            Set(ByVal value As Single)
                _Price = CInt(value * 100)
            End Set
        End Property

        Public Property Traded() As String
            Get
                ' The getter decodes the byte as ASCII, removes NUL characters and trims spaces,
                ' so both an unset byte and a padded space read back as "".
                Return Trim(System.Text.Encoding.ASCII.GetString(_Traded).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' PadRight(2).Remove(1) always leaves exactly one character: "AB" keeps "A", and
                ' "" becomes a single space. A null value throws, and a non-ASCII character is
                ' encoded as "?".
                _Traded = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' The header structure comes first, followed by the remaining fields in declared order. The
    ''' Filler and IndexValue properties do not change the size.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure INDEX_BROADCAST
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public SequenceNo As Short
        Public TradingSession As Short
        Private _IndexValue As Integer
        Public Hour As Byte
        Public Minute As Byte

        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Private _Filler As Byte()
        Public Property Filler() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Filler).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' The setter produces exactly two bytes to match SizeConst 2: longer text is cut
                ' and shorter text is padded with spaces.
                _Filler = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

        Public Property IndexValue() As Single
            Get
                ' A Single carries about seven significant digits, so index levels above 167772.16
                ' (2^24 hundredths) can no longer show every hundredth once they are narrowed.
                Return CSng(CDbl(_IndexValue) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexValue = CInt(value * 100)
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' The layout takes 36 bytes: three Int32 fields, 20 code bytes, Flag and 3 filler bytes.
    ''' LastTradedValue and Difference stay raw integers with no hundredths conversion.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure SENXFUT
        Public SeriesId As Integer
        Public LastTradedValue As Integer
        Public Difference As Integer
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Private _ProductCode As Byte()
        Public Flag As Byte
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Private _FILLER As Byte()

        Public Property ProductCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ProductCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' The product code is always written as 20 bytes: "AB" becomes "AB" followed by 18
                ' spaces, and anything longer than 20 characters is cut.
                _ProductCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property FILLER() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_FILLER).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _FILLER = System.Text.Encoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Only fields set the layout, so _Filler sits between Seconds and the nested SENSEXDET record
    ''' even though its property is declared later. The structure carries exactly one SENSEXDET
    ''' whatever NoOfRecs holds.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure SENSEXDETAILS
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public Sequenceno As Short
        Public NoOfRecs As Short
        Public TradingSession As Short
        Public Hour As Byte
        Public Minute As Byte
        Public Seconds As Byte
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Private _Filler As Byte()
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public SENSEXDET As SENSEXDET
        Public Property Filler() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Filler).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Filler = System.Text.Encoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property


    End Structure


    ''' <summary>
    ''' The layout takes 32 bytes: IndexCode, five hundredths values, 7 ID bytes and a filler byte.
    ''' Because the raw fields are public, callers can also read or write the hundredths directly
    ''' and skip the properties.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure SENSEXDET

        Public IndexCode As Integer
        Public _IndexHigh As Integer
        Public _IndexLow As Integer
        Public _IndexOpen As Integer
        Public _IndexClose As Integer
        Public _IndexValue As Integer

        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> Private _IndexID As Byte()
        Public Filler As Byte

        Public Property IndexID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_IndexID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' IndexID is fixed at 7 bytes: "ABC" is stored as "ABC" plus four spaces, and the
                ' getter trims those spaces away again.
                _IndexID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(8).Remove(7))
            End Set
        End Property

        Public Property IndexHigh() As Single
            Get
                Return CSng(CDbl(_IndexHigh) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexHigh = CInt(value * 100)
            End Set
        End Property

        Public Property IndexLow() As Single
            Get
                Return CSng(CDbl(_IndexLow) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexLow = CInt(value * 100)
            End Set
        End Property


        Public Property IndexOpen() As Single
            Get
                Return CSng(CDbl(_IndexOpen) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexOpen = CInt(value * 100)
            End Set
        End Property


        Public Property IndexClose() As Single
            Get
                Return CSng(CDbl(_IndexClose) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexClose = CInt(value * 100)
            End Set
        End Property


        Public Property IndexValue() As Single
            Get
                Return CSng(CDbl(_IndexValue) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexValue = CInt(value * 100)
            End Set
        End Property


    End Structure


    ''' <summary>
    ''' The header and timing fields are followed by a fixed block of 30 INDICESDETAILS records. The
    ''' block has the same size whatever NoOfRecs reports.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ALLINDICES
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public Sequenceno As Short
        Public NoOfRecs As Short
        Public TradingSession As Short
        Public Hour As Byte
        Public Minute As Byte
        Public Seconds As Byte
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Private _Filler As Byte()

        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=30)> Public INDICESDETAILS() As INDICESDETAILS

        Public Property Filler() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Filler).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Filler = System.Text.Encoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' IndexCode is typed as the eBSEIndices enum, so its width in the layout follows that enum's
    ''' underlying type. The hundredths backing fields are private here, so they can only be written
    ''' through the Single properties.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure INDICESDETAILS

        Public IndexCode As eBSEIndices
        Private _IndexHigh As Integer
        Private _IndexLow As Integer
        Private _IndexOpen As Integer
        Private _IndexClose As Integer
        Private _IndexValue As Integer

        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> Private _IndexID As Byte()
        Public Filler As Byte

        Public Property IndexID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_IndexID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _IndexID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(8).Remove(7))
            End Set
        End Property

        Public Property IndexHigh() As Single
            Get
                Return CSng(CDbl(_IndexHigh) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexHigh = CInt(value * 100)
            End Set
        End Property

        Public Property IndexLow() As Single
            Get
                Return CSng(CDbl(_IndexLow) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexLow = CInt(value * 100)
            End Set
        End Property


        Public Property IndexOpen() As Single
            Get
                Return CSng(CDbl(_IndexOpen) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexOpen = CInt(value * 100)
            End Set
        End Property


        Public Property IndexClose() As Single
            Get
                Return CSng(CDbl(_IndexClose) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexClose = CInt(value * 100)
            End Set
        End Property

        Public Property IndexValue() As Single
            Get
                Return CSng(CDbl(_IndexValue) / 100)
            End Get
            Set(ByVal value As Single)
                _IndexValue = CInt(value * 100)
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' OIValLacs is held in a 64-bit field; the fields before it fill 8 bytes, so it needs no extra
    ''' padding under Pack 2. The whole record takes 36 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure OPENINTNFCAST
        Public ScripCode As Integer
        Public OIQty As Integer
        Private _OIValLacs As Long

        Public Property OIValLacs() As Double
            Get
                ' This property returns a Double rather than a Single, so a large value keeps its
                ' hundredths: a stored 25050 reads as 250.5.
                Return CDbl(_OIValLacs) / 100
            End Get
            Set(ByVal value As Double)
                ' CLng rounds halves to even and throws only when the scaled value leaves the
                ' Int64 range.
                _OIValLacs = CLng(value * 100)
            End Set
        End Property

        Private _OIChg As Integer

        Public Property OIChg() As Single
            Get
                Return CSng(CDbl(_OIChg) / 100)
            End Get
            Set(ByVal value As Single)
                _OIChg = CInt(value * 100)
            End Set
        End Property

        ''' <summary>
        ''' _Filler1 is public as well, so the raw 4 bytes can be set directly without the space
        ''' padding the setter applies.
        ''' </summary>
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> Public _Filler1() As Byte

        Public Property Filler1() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Filler1).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Filler1 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(5).Remove(4))
            End Set
        End Property

        Public Filler2 As Integer
        Public Filler3 As Short
        Public Filler4 As Short
        Public _Filler5 As Byte

        ''' <summary>
        ''' The single-byte fillers map one byte to one character. Asc reads only the first
        ''' character of the value and throws on an empty string, and CByte throws if that
        ''' character's code is above 255.
        ''' </summary>
        Public Property Filler5() As String
            Get
                Return Chr(_Filler5)
            End Get
            Set(ByVal value As String)
                _Filler5 = CByte(Asc(value))
            End Set
        End Property

        Public _Filler6 As Byte

        Public Property Filler6() As String
            Get
                Return Chr(_Filler6)
            End Get
            Set(ByVal value As String)
                _Filler6 = CByte(Asc(value))
            End Set
        End Property

        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Private _Filler7() As Byte
        Public Property Filler7() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Filler7).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Filler7 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' The record shares its first four fields with OPENINTNFCAST but arranges its fillers
    ''' differently and ends with the 4-byte text, for 32 bytes in total.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure OPENINT
        Public ScripCode As Integer
        Public OIQty As Integer

        Private _OIValLacs As Long

        Public Property OIValLacs() As Double
            Get
                Return CDbl(_OIValLacs) / 100
            End Get
            Set(ByVal value As Double)
                _OIValLacs = CLng(value * 100)
            End Set
        End Property

        Private _OIChg As Integer

        Public Property OIChg() As Single
            Get
                Return CSng(CDbl(_OIChg) / 100)
            End Get
            Set(ByVal value As Single)
                _OIChg = CInt(value * 100)
            End Set
        End Property

        Public Filler1 As Integer
        Public Filler2 As Short
        Public Filler3 As Short

        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> Private _Filler4() As Byte
        Public Property Filler4() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Filler4).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Filler4 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(5).Remove(4))
            End Set
        End Property


    End Structure


    ''' <summary>
    ''' The timestamp fields are Short rather than Byte as in other messages, and Reserved3 is
    ''' unsigned, so the byte offsets here differ from the other structures that carry a header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure SessionChangeNew
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC

        Public Reserved1 As Integer
        Public Reserved2 As Integer
        Public Reserved3 As UInt16
        Public Hour As Short
        Public Minute As Short
        Public Second As Short
        Public MilliSec As Short
        Public Reserved4 As Short
        Public Reserved5 As Short
        Public Reserved6 As Short
        Public MktType As Short
        Public CurrSession As eSession

        Public Reserved8 As Integer
        Public Flag As Byte
        Public Reserved10 As Byte

        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Public Reserved11() As Byte


        ''' <summary>
        ''' Builds a comma-separated summary without zero padding: Hour 9, Minute 5, Second 3,
        ''' MilliSec 7, MktType 1, Flag 0 give "9:5:3.7,1,&lt;session&gt;,0".
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder

            sb.Append(Hour).Append(":").Append(Minute).Append(":").Append(Second).Append(".").Append(MilliSec).Append(",")
            ' CurrSession.ToString gives the enum member's name when the value is defined, and the
            ' bare number otherwise.
            sb.Append(MktType).Append(",").Append(CurrSession.ToString).Append(",").Append(Flag)

            Return sb.ToString
        End Function
    End Structure


    ''' <summary>
    ''' Unlike MARKET_PICTURE, every price here is a raw public Int32 with no hundredths conversion.
    ''' TimeStamp is a 64-bit Long, while the flag bytes are packed back to back.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure MarketPictDetPCAS
        Public InstrCode As Integer
        Public OpenRate As Integer
        Public PrevCloseRate As Integer
        Public HighRate As Integer
        Public LowRate As Integer
        Public NoOfTrades As Integer
        Public Volume As Integer
        Public Value As Integer
        Public LastTradeQty As Integer
        Public LTP As Integer
        Public CloseRate As Integer
        Public Reserved1 As Integer
        Public IndEqPrice As Integer
        Public IndEqQty As Integer
        Public TimeStamp As Long
        Public TotBidQty As Integer
        Public TotOffQty As Integer
        Public TradeValueFlag As Byte
        Public Trend As Byte
        Public SixLakhFlag As Byte
        Public Reserved2 As Byte
        Public LowerCircuit As Integer
        Public UpperCircuit As Integer
        Public WeightedAverage As Integer
        Public MktType As Short
        Public SessionNo As Short
        Public LTPHour As Byte
        Public LTPMin As Byte
        Public LTPSec As Byte

        ''' <summary>
        ''' _LTPMS is public and holds 3 ASCII bytes, and the property trims it on read and pads it
        ''' to exactly 3 bytes on write.
        ''' </summary>
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=3)> Public _LTPMS() As Byte
        Public Property LTPMS() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_LTPMS).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _LTPMS = System.Text.Encoding.ASCII.GetBytes(value.PadRight(4).Remove(3))
            End Set
        End Property

        Public Reserved3 As Short
        Public Reserved5 As Short
        Public PricePoints As Short

        ''' <summary>
        ''' B5 always marshals exactly five Best5PCAS entries.
        ''' </summary>
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> Public B5() As Best5PCAS
    End Structure


    ''' <summary>
    ''' The layout takes 40 bytes: IndexCode, five hundredths values, 7 ID bytes, three reserved
    ''' bytes, a 2-byte array and two Shorts. The Single views are read-only, so values can only be
    ''' set through the public raw fields, in hundredths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure IndicesNewDetails
        Public IndexCode As Integer

        Public _IndexHigh As Integer
        Public _IndexLow As Integer
        Public _IndexOpen As Integer
        Public _IndexClose As Integer
        Public _IndexValue As Integer
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> Private _IndexID As Byte()

        Public Reserved1 As Byte
        Public Reserved2 As Byte
        Public Reserved3 As Byte
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> _
        Public Reserved4() As Byte
        Public Reserved5 As Short
        Public Reserved6 As Short

        Public Property IndexID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_IndexID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _IndexID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(8).Remove(7))
            End Set
        End Property

        Public ReadOnly Property IndexHigh() As Single
            Get
                Return CSng(CDbl(_IndexHigh) / 100)
            End Get
        End Property

        Public ReadOnly Property IndexLow() As Single
            Get
                Return CSng(CDbl(_IndexLow) / 100)
            End Get
        End Property

        Public ReadOnly Property IndexOpen() As Single
            Get
                Return CSng(CDbl(_IndexOpen) / 100)
            End Get
        End Property

        Public ReadOnly Property IndexClose() As Single
            Get
                Return CSng(CDbl(_IndexClose) / 100)
            End Get
        End Property

        Public ReadOnly Property IndexValue() As Single
            Get
                Return CSng(CDbl(_IndexValue) / 100)
            End Get
        End Property
    End Structure


#End Region

    ''' <summary>
    ''' The error text is a fixed 80-byte ASCII field, padded with spaces on write and trimmed on
    ''' read.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ERRORMSGRESPONSE
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public SlotNo As Int32
        Public MsgTag As Int32
        Public ErrorNo As Int32

        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=80)> Private _ErrText() As Byte
        Public Property ErrText() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ErrText).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ErrText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(81).Remove(80))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Pack 1 allows no padding anywhere, unlike the Pack 2 ERRORMSGRESPONSE, so the offsets must
    ''' match the received bytes exactly.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure RegUserResponse
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public SlotNo As Int32
        Public MsgTag As Int32
        Public ErrorNo As Int32
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=80)> Private pErrText() As Byte
        Public Property ErrText() As String
            Get
                ' Reading goes through ClassLibrary.mdlCommon.Byte2String, not through the ASCII
                ' trim used elsewhere in this module.
                Return ClassLibrary.mdlCommon.Byte2String(pErrText)
            End Get
            Set(ByVal Value As String)
                ' The padding is NUL rather than space: "OK" becomes "OK" followed by 78 NUL
                ' characters, and the result is always exactly 80 bytes.
                Value = Value.PadRight(81, ControlChars.NullChar).Remove(80)
                pErrText = System.Text.Encoding.ASCII.GetBytes(Value)
            End Set
        End Property

    End Structure


#End Region
#Region "Special members"
    ''' <summary>
    ''' Only one GROUPWISELIMITDETAILS record is embedded, whatever NoOfRecs holds.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ADMIN_CHANGES_GROUPWISELIMITS
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Int32
        Public NoOfRecs As Int32
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public GROUPWISELIMITDETAILS As GROUPWISELIMITDETAILS
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ADMIN_CHANGES_SCRIPWISELIMITS
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Int32
        Public Scripcode As Int32
        Public ScripBuyLimit As Int32
        Public ScripSellLimit As Int32
        ''' <summary>
        ''' AudCode is the last field and is a single byte, so with Pack 2 the marshalled size is
        ''' rounded up to an even count and gains a trailing padding byte.
        ''' </summary>
        Public AudCode As Byte
    End Structure

    ''' <summary>
    ''' The 30 index values are raw Int32 values with no hundredths conversion, and the time bytes
    ''' follow after the whole array.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure ALLINDICESBCAST
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public BCAST_HEADER As MSG_HDR_BC
        Public Sequenceno As Int16
        Public TradingSession As Int16
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=30)> Public IndexValues() As Int32
        Public Hour As Byte
        Public Minute As Byte
        Public Seconds As Byte
        Public Filler As Byte
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure AUCTION_OFFER_STATUS
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' A Const takes no space in the layout. It has to stay equal to the SizeConst of the
        ''' detail array, 25, so that loops bounded by it stay within the array.
        ''' </summary>
        Public Const cNoOfRecs As Integer = 25
        Public NoOfRecs As Int32
        Public MsgTag As Int32
        Public AuctionNo As Short
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> Public OFFERSTATDETAILS() As OFFERSTATDETAILS
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure AUCTION_PERSONAL_OFFER
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' cNoOfRecs matches the 10-element SizeConst of OFFERDETAILS below.
        ''' </summary>
        Public Const cNoOfRecs As Integer = 10
        Public NoOfRecs As Int32
        Public MsgTag As Int32
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Public OFFERDETAILS() As OFFERDETAILS
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure AUCTION_SCRIPMASTER_DOWNLOAD	' 16 Bytes
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Int32
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BACKUP_AUCTION_NO	' 16 Bytes
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Int32
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BAD_DELIVERY
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' cNoOfRecs matches the 39-element SizeConst of CLBDCDETAILS.
        ''' </summary>
        Public Const cNoOfRecs As Integer = 39
        Public NoOfRecs As Int32
        Public MsgTag As Int32
        Public AuctionNo As Int16
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=39)> Public CLBDCDETAILS() As CLBDCDETAILS
    End Structure

    ''' <summary>
    ''' With Pack 2 the Int64 follows the first Int32 without a gap, so the record takes 16 bytes;
    ''' default alignment would insert padding and make it 24.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BASKETORDER_DETAILS
        Public BasketOrderID As Int32
        Public OrderId As Int64
        Public ScripCode As Int32
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BASKET_DOWNLOAD
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Int32
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BASKET_DOWNLOAD_RESP	' 18 Bytes
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Int32
        Public ReplyCode As Short
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BASKET_ORDER_DETAILS
        Public ScripCode As Int32
        Public Rate As Int32
        Public Qty As Int32
        Public MsgTag As Int32
    End Structure

    ''' <summary>
    ''' Type is a single byte followed by Int32 fields; under Pack 2 those fields sit on even
    ''' offsets. The constant declared between fields does not affect the layout, and it matches the
    ''' 50-element array.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BEST_ODDLOT
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public Scripcode As Int32
        Public Type As Byte
        Public NoOfRecs As Int32
        Public Const cNoOfRecs As Integer = 50
        Public MsgTag As Int32
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Public Detailsofbestoddlots() As Detailsofbestoddlots
    End Structure

    ''' <summary>
    ''' Pack 1 places the confirmation data immediately after the header, with no alignment padding
    ''' between them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure BSECtrl_Sent2ExchResponse
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public Header As MSG_HDR_BC
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public Data As Custom.OrderConf
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BUYBACKORDERSDLDREQ
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public MsgTag As Int32
        Public ScripCode As Int32
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BUYBACKORDERSEODLD
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        ''' <summary>
        ''' These are VB Long fields, 8 bytes each, whereas other messages here carry MsgTag and
        ''' NoOfRecs as 4-byte Int32.
        ''' </summary>
        Public MsgTag As Long
        Public NoOfRecs As Long
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BUYBACK_ORDERDETAILS	' 8
        Public Quantity As Int32
        Public Rate As Int32
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure BUYBACK_ORDERUMS
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_BC
        Public ScripCode As Int32
        Public NoofRecords As Int32
        ''' <summary>
        ''' Only a single BUYBACK_ORDERDETAILS follows the header, whatever NoofRecords holds.
        ''' </summary>
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public BUYBACK_ORDERDETAILS As BUYBACK_ORDERDETAILS
    End Structure

#End Region

#Region "Enhanced Market Watch"

    ''' <summary>
    ''' The record takes 40 bytes, 20 per side, with each Int64 total placed at offset 4 of its side
    ''' without padding. The rates are raw Int32 values with no hundredths conversion.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure Best5Enhanced
        Public BestBidRate As Int32
        Public TotBidQty As Int64
        Public AvgBidRate As Int32
        Public NoOfBids As Int32

        Public BestOffRate As Int32
        Public TotOffQty As Int64
        Public AvgOffRate As Int32
        Public NoOfOffs As Int32
    End Structure

    ''' <summary>
    ''' This is the compact form with four Int32 fields (16 bytes) and 32-bit quantities, and its
    ''' rates are also left unscaled.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure Best5New
        Public BestBidRate As Int32
        Public TotBidQty As Int32
        Public BestOffRate As Int32
        Public TotOffQty As Int32
    End Structure

#End Region

End Module
