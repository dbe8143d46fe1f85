' Defines fixed-layout structures that the interop marshaler copies to and from binary market-data
' buffers. Prices are stored as integers in hundredths: each price property divides by 100 on read
' and multiplies by 100 on write, so callers see decimals while the field keeps the stored
' integer. Times are stored as seconds counted from 1980 and converted to DateTime through the
' shared SecondsFrom1980 helpers. Only fields, in declaration order, shape the marshaled layout;
' properties add no bytes.
Option Explicit On 
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml.Linq
Imports System.Security.Cryptography
Imports System.Data.Odbc
Imports ClientServer.mdlNSEstructures
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.clsSharedVariables
Imports ClassLibrary.clsThreadProcess
Public Module CashNSE_Trans

    ''' <summary>
    ''' Nine four-byte fields under pack 2 make a 36-byte record; its rates are signed, unlike the
    ''' unsigned rates in CashNSE_BCast.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, pack:=2)> Public Structure BSETouchline
        Public Token As Integer
        Public _LastRate As Integer
        Public Property LastRate() As Single
            Get
                ' The division yields a Double that is narrowed to Single, so large prices can
                ' drift in the last cent: 12345678 reads back near 123456.78, not exactly.
                Return _LastRate / 100
            End Get
            Set(ByVal value As Single)
                ' The Single product is narrowed to Integer with rounding, so 12.34 is stored as
                ' 1234; values beyond Integer range overflow the conversion.
                _LastRate = value * 100
            End Set
        End Property
        ''' <summary>
        ''' Raw seconds since 1980; the Time property is the only place this count is converted.
        ''' </summary>
        Public _Time As UInteger
        Public Property Time() As DateTime
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal Value As DateTime)
                _Time = SecondsFrom1980(Value)
            End Set
        End Property
        Public _BidRate As Integer
        Public Property BidRate() As Single
            Get
                Return _BidRate / 100
            End Get
            Set(ByVal value As Single)
                _BidRate = value * 100
            End Set
        End Property
        Public BidQty As UInteger
        Public _OffRate As Integer
        Public Property OffRate() As Single
            Get
                Return _OffRate / 100
            End Get
            Set(ByVal value As Single)
                _OffRate = value * 100
            End Set
        End Property
        Public OffQty As UInteger
        Public TotalQty As UInteger
        Public LastQty As UInteger
    End Structure

    ''' <summary>
    ''' Wraps one broadcast record as an inline array, so its marshaled size equals a single
    ''' CashNSE_BCast.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, pack:=2)> Public Structure CashNSE_Full_RecordArray1
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Public MWData() As CashNSE_BCast
    End Structure
    ''' <summary>
    ''' Lays 25 broadcast records inline; the managed array should be allocated with 25 elements
    ''' before the record is marshaled out.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, pack:=2)> Public Structure CashNSE_Full_RecordArray25
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=25)> Public MWData() As CashNSE_BCast
    End Structure

    ''' <summary>
    ''' One broadcast record immediately followed by its bid/offer block, in that order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, pack:=2)> Public Structure CashNSE_n_BidOffer
        Public MW_Conv As CashNSE_BCast
        Public BidOffer As CashNSE_BidOffer
    End Structure

    ''' <summary>
    ''' With no StructLayout attribute this uses sequential layout with default packing rather than
    ''' pack 2, which matters when it is nested in CashNSE_n_BidOffer.
    ''' </summary>
    Public Structure CashNSE_BidOffer
        Public Token As UInteger
        Public TBidQ As UInteger
        Public TOffQ As UInteger
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Public RecordBuffer() As MBP_INFORMATION_NC
    End Structure

    ''' <summary>
    ''' The private backing fields still occupy their declared positions in the marshaled record, so
    ''' reordering fields and properties changes the binary layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, pack:=2)> Public Structure CashNSE_BCast
        Public Token As UInteger
        Private _LastRate As UInteger
        Public Property LastRate() As Single
            Get
                Return _LastRate / 100
            End Get
            Set(ByVal value As Single)
                ' The field is unsigned, so a negative price cannot be converted and the
                ' assignment fails with an overflow.
                _LastRate = value * 100
            End Set
        End Property
        Public LastQty As UInteger
        Public TotalQty As UInteger
        Private _High As UInteger
        Public Property High() As Single
            Get
                Return _High / 100
            End Get
            Set(ByVal value As Single)
                _High = value * 100
            End Set
        End Property
        Private _Low As UInteger
        Public Property Low() As Single
            Get
                Return _Low / 100
            End Get
            Set(ByVal value As Single)
                _Low = value * 100
            End Set
        End Property
        Private _OpenRate As UInteger
        Public Property OpenRate() As Single
            Get
                Return _OpenRate / 100
            End Get
            Set(ByVal value As Single)
                _OpenRate = value * 100
            End Set
        End Property
        Private _PClose As UInteger
        Public Property PClose() As Single
            Get
                Return _PClose / 100
            End Get
            Set(ByVal value As Single)
                _PClose = value * 100
            End Set
        End Property
        Private _AvgRate As UInteger
        Public Property AvgRate() As Single
            Get
                Return _AvgRate / 100
            End Get
            Set(ByVal value As Single)
                _AvgRate = value * 100
            End Set
        End Property
        Public BidQty As UInteger
        Private _BidRate As UInteger
        Public Property BidRate() As Single
            Get
                Return _BidRate / 100
            End Get
            Set(ByVal value As Single)
                _BidRate = value * 100
            End Set
        End Property
        Public OffQty As UInteger
        Private _OffRate As UInteger
        Public Property OffRate() As Single
            Get
                Return _OffRate / 100
            End Get
            Set(ByVal value As Single)
                _OffRate = value * 100
            End Set
        End Property
        Public TBidQ As UInteger
        Public TOffQ As UInteger
        Public _Time As UInteger
        Public Property Time() As DateTime
            Get
                Return SecondsFrom1980ToDt(_Time)
            End Get
            Set(ByVal Value As DateTime)
                _Time = SecondsFrom1980(Value)
            End Set
        End Property
        ''' <summary>
        ''' Open-interest values are signed, so DeltaOI can carry a fall as a negative number.
        ''' </summary>
        Public OpenInterest As Integer
        Public DeltaOI As Integer
        Public DayHiOI As Integer
        Public DayLoOI As Integer
        ''' <summary>
        ''' Circuit limits use the same hundredths scaling as the other rates.
        ''' </summary>
        Public _UpperCircuit As UInteger
        Public Property UpperCircuit() As Single
            Get
                Return _UpperCircuit / 100
            End Get
            Set(ByVal value As Single)
                _UpperCircuit = value * 100
            End Set
        End Property
        Public _LowerCircuit As UInteger
        Public Property LowerCircuit() As Single
            Get
                Return _LowerCircuit / 100
            End Get
            Set(ByVal value As Single)
                _LowerCircuit = value * 100
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' The DateTime fields are marshaled as 8-byte OLE dates. High52Wk and Low52Wk have no scaling
    ''' property, so callers handle the raw integers themselves.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi, pack:=2)> Public Structure CashNSE_52WeekDetails
        Public HLDt As DateTime
        Public High52Wk As UInteger
        Public High52WkOn As DateTime
        Public Low52Wk As UInteger
        Public Low52WkOn As DateTime
        Public Update52WkDt As DateTime
    End Structure

    Public Structure CashNSE_GenMsg
        Public BCastMsgLen As Short
        ''' <summary>
        ''' Fixed 239-byte text buffer; the length field beside it is kept separately.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=239)> Public _BCastMsg() As Byte
        Public Property BCastMsg() As String
            Get
                ' Decodes as ASCII, drops NUL padding and trims spaces. A default instance has no
                ' array yet, so fill the buffer before reading.
                Return Trim(Encoding.ASCII.GetString(_BCastMsg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Pads with spaces and then cuts to 239 characters, so the encoded array is always
                ' exactly 239 bytes. For example, "HELLO" becomes HELLO plus 234 spaces, and a
                ' 300-character string is truncated. BCastMsgLen is not updated.
                _BCastMsg = Encoding.ASCII.GetBytes(Value.PadRight(240).Remove(239))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Five four-byte fields make a 20-byte record, so the default packing adds no gaps.
    ''' </summary>
    Public Structure FnoNSE_OI
        Public Token As UInteger
        Public OpenInterest As Integer
        Public DayHiOI As Integer
        Public DayLoOI As Integer
        Public DeltaOI As Integer
    End Structure

End Module
