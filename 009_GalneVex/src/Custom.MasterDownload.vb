' Defines packed, fixed-layout records that mirror byte-for-byte message images. There are
' response frames, each holding a segment, a fixed-size array of per-scrip records and one or two
' flag bytes, and the per-scrip records themselves. Every record keeps its wire form in private
' fields: prices as integers scaled by 100 or 10000, text as fixed-width ASCII byte arrays, flags
' as bytes, and dates as integers. Public properties convert these on get and set. With sequential
' layout and pack 1, field order and field width are the byte format itself, so both ends of a
' marshaled buffer must agree on every declaration here. The string setters always produce arrays
' of exactly the declared width, which fixed-length array marshaling requires.
Imports ClassLibrary.mdlCommon
Imports System.Text

Partial Public Module Custom

#Region "Enums"

#End Region

#Region "Variables"

#End Region

#Region "Structures"

    ''' <summary>
    ''' Pack 1 removes alignment padding, so fields follow one another in declaration order with no
    ''' gaps. ContractID takes bytes 0-1 and ScripCode bytes 2-5, and the whole record comes to 35
    ''' bytes. Reordering, adding or retyping any field shifts every later offset.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
    Public Structure FNOMasterDetArray
        Public ContractID As UInt16
        Public ScripCode As UInteger
        ''' <summary>
        ''' Strike is held as signed hundredths, so negative strikes are representable. Only the
        ''' property below applies the scaling.
        ''' </summary>
        Private _StrikeRate As Integer
        ''' <summary>
        ''' Get divides the raw integer by 100; VB's / yields a Double, which is then narrowed to
        ''' Single. Set multiplies by 100, and the implicit conversion rounds to the nearest
        ''' integer, taking the even neighbour at exactly .5. For example, 1234.5 stores 123450 and
        ''' reads back as 1234.5. Single holds about 7 significant digits, so raw values above
        ''' 16777216 (a strike of 167772.16) may read back slightly off.
        ''' </summary>
        Public Property StrikeRate() As Single
            Get
                Return _StrikeRate / 100
            End Get
            Set(ByVal value As Single)
                _StrikeRate = value * 100
            End Set
        End Property
        ''' <summary>
        ''' Unsigned, so the setter below raises an overflow for any negative price rather than
        ''' storing it.
        ''' </summary>
        Private _PreviousClose As UInteger
        Public Property PreviousClose() As Single
            Get
                Return _PreviousClose / 100
            End Get
            Set(ByVal value As Single)
                _PreviousClose = value * 100
            End Set
        End Property
        ''' <summary>
        ''' One raw tick value serves two scales; which one applies is chosen by the segment passed
        ''' to the property, not by anything stored in the record.
        ''' </summary>
        Private _TickSize As UInt16

        ''' <summary>
        ''' Because this property is Default and takes a segment, callers read it as record(seg).
        ''' With a raw value of 25, NSECurr and MCXCurr give 0.0025 and every other segment gives
        ''' 0.25. The UInt16 therefore caps ticks at 6.5535 for the two currency segments and 655.35
        ''' elsewhere; larger values overflow in the setter.
        ''' </summary>
        Default Public Property TickSize(ByVal seg As ExchSegment) As Single
            Get
                ' Only the two currency segments return here; every other segment falls out of the
                ' Select to the hundredths scale below.
                Select Case seg
                    Case ExchSegment.NSECurr, ExchSegment.MCXCurr
                        Return _TickSize / 10000
                End Select
                Return _TickSize / 100
            End Get
            Set(ByVal value As Single)
                ' The setter must use the same segment as later reads. Writing 0.25 under a
                ' currency segment stores 2500, which then reads as 25 under any other segment.
                Select Case seg
                    Case ExchSegment.NSECurr, ExchSegment.MCXCurr
                        _TickSize = value * 10000
                    Case Else
                        _TickSize = value * 100
                End Select
            End Set
        End Property
        ''' <summary>
        ''' SizeConst fixes this field at exactly two bytes. When the record is marshaled, the array
        ''' must already hold two elements, which the CPType setter guarantees.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Private _CPType() As Byte

        Public Property CPType() As String
            Get
                ' Decodes the bytes as ASCII, removes embedded null bytes, then trims spaces, so a
                ' null-filled field and a space-padded field both give the bare code. The array
                ' must have been assigned, by the setter or by unmarshaling, before this is read.
                Return Trim(Encoding.ASCII.GetString(_CPType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Pads to three characters and cuts at index 2, always leaving two. "CE" stays
                ' "CE", "C" becomes "C " and "CEX" becomes "CE". Padding one past the width keeps
                ' Remove(2) valid for short input, because Remove needs an index inside the
                ' string. Non-ASCII characters encode as "?".
                _CPType = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        ''' <summary>
        ''' A single byte holding one character code, exposed as a one-character string.
        ''' </summary>
        Private _UnderlyingType As Byte
        Public Property UnderlyingType() As String
            Get
                Return Chr(_UnderlyingType)
            End Get
            Set(ByVal value As String)
                ' Asc uses only the first character of the value. An empty string raises an error,
                ' and a character code above 255 cannot fit in the byte.
                _UnderlyingType = Asc(value)
            End Set
        End Property
        ''' <summary>
        ''' Kept as a raw unsigned count with no conversion, unlike the date fields elsewhere that
        ''' go through the SecondsFrom1980 helpers.
        ''' </summary>
        Public RecordUpdatedOn As UInteger
        ''' <summary>
        ''' Multiplier, PriceMultiplier and QtyLimit are plain signed integers with no scaling
        ''' applied in this record.
        ''' </summary>
        Public Multiplier As Integer
        Public PriceMultiplier As Integer
        Public QtyLimit As Integer
    End Structure

    ''' <summary>
    ''' A frame of Segment, then 200 currency records of 38 bytes each (7600 bytes), then the Full
    ''' and DownloadComplete bytes. Here 200 is a literal in the attribute, unlike the cNOOFRECS
    ''' constants of the other frames, so changing the count means editing the attribute.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
    Public Structure CurrMasterDnldResp
        Public Segment As ExchSegment
        ''' <summary>
        ''' When marshaled out, Details must hold exactly 200 elements. Unused slots still take
        ''' their full width in the frame.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=200)> _
        Public Details() As CurrMasterDnldArray
        Private _Full As Byte
        ''' <summary>
        ''' Only a byte of exactly 1 reads as True; 2 or 255 read as False. The setter only ever
        ''' writes 0 or 1.
        ''' </summary>
        Public Property Full() As Boolean
            Get
                Return _Full = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _Full = 1
                Else
                    _Full = 0
                End If
            End Set
        End Property
        Private _DownloadComplete As Byte
        ''' <summary>
        ''' A separate byte from Full, so the two flags can be set in any combination; nothing here
        ''' ties one to the other.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Per-record layout for the 200-slot currency frame: 4+10+2+4+4+4+2+4+4 = 38 bytes with pack
    ''' 1.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
    Public Structure CurrMasterDnldArray
        'Currency Scrip Master Download
        Public ScripCode As UInteger
        ''' <summary>
        ''' Ten bytes on the wire. The setter cuts longer symbols to ten characters, so two symbols
        ''' differing only after the tenth character would be stored identically.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _Symbol() As Byte
        Public Property Symbol() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Symbol).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Pads to eleven and removes from index 10. "ABC" becomes "ABC" followed by seven
                ' spaces; the getter then trims those spaces back off.
                _Symbol = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Private _CPType() As Byte

        Public Property CPType() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CPType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _CPType = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public MktLot As UInteger
        Public Expiry As UInteger
        ''' <summary>
        ''' Public, unlike most raw fields, so callers can read or write the hundredths directly and
        ''' bypass the scaling in the property below.
        ''' </summary>
        Public _PreviousClose As UInteger
        Public Property PreviousClose() As Single
            Get
                Return _PreviousClose / 100
            End Get
            Set(ByVal value As Single)
                _PreviousClose = value * 100
            End Set
        End Property
        Private _TickSize As UInt16
        ''' <summary>
        ''' Always divides by 10000 in this record, whatever the segment, so a raw 25 reads as
        ''' 0.0025. The UInt16 caps the tick at 6.5535.
        ''' </summary>
        Public Property TickSize() As Single
            Get
                Return _TickSize / 10000
            End Get
            Set(ByVal value As Single)
                _TickSize = value * 10000
            End Set
        End Property
        Public RecordUpdatedOn As UInteger
        ''' <summary>
        ''' Signed hundredths, as in FNOMasterDetArray. It sits last in this layout, after
        ''' RecordUpdatedOn, so its offset depends on every field above.
        ''' </summary>
        Private _StrikeRate As Integer
        Public Property StrikeRate() As Single
            Get
                Return _StrikeRate / 100
            End Get
            Set(ByVal value As Single)
                _StrikeRate = value * 100
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Same frame shape as the currency response but with 100 records, each 141 bytes long.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
    Public Structure ICEXMasterDnldResp
        ''' <summary>
        ''' Drives the attribute's SizeConst and is public, so loops over Details can use it instead
        ''' of a literal that could drift from the layout.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 100

        Public Segment As ExchSegment
        ''' <summary>
        ''' The array must hold exactly cNOOFRECS elements when marshaled, even if fewer records are
        ''' meaningful.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=cNOOFRECS)> _
        Public Details() As ICEXMasterDnldArray
        Private _Full As Byte
        ''' <summary>
        ''' Reads True only for a byte of exactly 1 and writes only 0 or 1, as in the other frames.
        ''' </summary>
        Public Property Full() As Boolean
            Get
                Return _Full = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _Full = 1
                Else
                    _Full = 0
                End If
            End Set
        End Property
        Private _DownloadComplete As Byte
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Totals 141 bytes: 4+50+4+4+2+4+4+4+4+4+25+10+10+10+2.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
    Public Structure ICEXMasterDnldArray
        Public ScripCode As UInteger
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=50)> _
     Private _Symbol() As Byte
        ''' <summary>
        ''' Fifty-byte symbol. The getter strips nulls and trims, so a name that is padded either
        ''' way returns without its padding.
        ''' </summary>
        Public Property Symbol() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Symbol).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Symbol = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property
        Public MktLot As UInteger
        Public Expiry As UInteger
        Private _TickSize As UInt16
        ''' <summary>
        ''' Hundredths here rather than ten-thousandths, so a raw 25 reads as 0.25 and the cap is
        ''' 655.35.
        ''' </summary>
        Public Property TickSize() As Single
            Get
                Return _TickSize / 100
            End Get
            Set(ByVal value As Single)
                _TickSize = value * 100
            End Set
        End Property
        Private _LastRate As UInteger
        ''' <summary>
        ''' Unsigned hundredths, so a negative rate overflows in the setter. Reads pass through
        ''' Single precision on the way out.
        ''' </summary>
        Public Property LastRate() As Single
            Get
                Return _LastRate / 100
            End Get
            Set(ByVal value As Single)
                _LastRate = value * 100
            End Set
        End Property
        Private _PreviousClose As UInteger
        Public Property PreviousClose() As Single
            Get
                Return _PreviousClose / 100
            End Get
            Set(ByVal value As Single)
                _PreviousClose = value * 100
            End Set
        End Property
        Public RecordUpdatedOn As UInteger
        Public Multiplier As Integer
        Public PriceMultiplier As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> _
        Private _CommodityGRP() As Byte
        ''' <summary>
        ''' Twenty-five bytes on the wire. The setter pads to 26 and cuts at 25, so longer group
        ''' names are truncated silently.
        ''' </summary>
        Public Property CommodityGRP() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CommodityGRP).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _CommodityGRP = Encoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _inst_name() As Byte
        ''' <summary>
        ''' These ten-byte text fields share one pattern: pad to eleven, cut to ten, then on read
        ''' strip nulls and trim.
        ''' </summary>
        Public Property inst_name() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_inst_name).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _inst_name = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _Quotation_Unit() As Byte
        Public Property Quotation_Unit() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Quotation_Unit).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Quotation_Unit = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _Price_Quotation() As Byte
        Public Property Price_Quotation() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Price_Quotation).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Price_Quotation = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
        Private _CPType() As Byte
        ''' <summary>
        ''' This is the last field of the record, so its two bytes end at offset 141.
        ''' </summary>
        Public Property CPType() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CPType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _CPType = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Same frame shape as the ICEX response, with 100 slots, but each slot is the longer
    ''' CommMasterDnldArray record.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
        Public Structure CommMasterDnldResp
        ''' <summary>
        ''' Used by the SizeConst below; changing it resizes the frame and must match the peer's
        ''' record count.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 100

        Public Segment As ExchSegment
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=cNOOFRECS)> _
        Public Details() As CommMasterDnldArray
        Private _Full As Byte
        ''' <summary>
        ''' Only a byte of exactly 1 reads True; writes store 0 or 1.
        ''' </summary>
        Public Property Full() As Boolean
            Get
                Return _Full = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _Full = 1
                Else
                    _Full = 0
                End If
            End Set
        End Property
        Private _DownloadComplete As Byte
        ''' <summary>
        ''' Independent of Full: each flag has its own byte and its own setter.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
    Public Structure CommMasterDnldArray
        Public ScripCode As UInteger
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=50)> _
     Private _Symbol() As Byte
        Public Property Symbol() As String
            Get
                ' Strips nulls and trims padding from the 50-byte symbol.
                Return Trim(Encoding.ASCII.GetString(_Symbol).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Symbol = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property
        Public MktLot As UInteger
        Public Expiry As UInteger
        Private _TickSize As UInt16
        ''' <summary>
        ''' Hundredths, stored in a UInt16, so the largest tick is 655.35.
        ''' </summary>
        Public Property TickSize() As Single
            Get
                Return _TickSize / 100
            End Get
            Set(ByVal value As Single)
                _TickSize = value * 100
            End Set
        End Property
        Private _LastRate As UInteger
        ''' <summary>
        ''' Scaled by 100 into an unsigned field; negative input overflows in the setter.
        ''' </summary>
        Public Property LastRate() As Single
            Get
                Return _LastRate / 100
            End Get
            Set(ByVal value As Single)
                _LastRate = value * 100
            End Set
        End Property
        Private _PreviousClose As UInteger
        ''' <summary>
        ''' Same hundredths scaling as LastRate, with the same sign limit.
        ''' </summary>
        Public Property PreviousClose() As Single
            Get
                Return _PreviousClose / 100
            End Get
            Set(ByVal value As Single)
                _PreviousClose = value * 100
            End Set
        End Property
        Public RecordUpdatedOn As UInteger
        Public Multiplier As Integer
        Public PriceMultiplier As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> _
        Private _CommodityGRP() As Byte
        ''' <summary>
        ''' Truncated to 25 characters by the setter; the getter trims trailing padding.
        ''' </summary>
        Public Property CommodityGRP() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CommodityGRP).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _CommodityGRP = Encoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _inst_name() As Byte
        ''' <summary>
        ''' Ten bytes, with the same pad-and-cut rule as the other fixed-width strings.
        ''' </summary>
        Public Property inst_name() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_inst_name).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _inst_name = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _Quotation_Unit() As Byte
        Public Property Quotation_Unit() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Quotation_Unit).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Quotation_Unit = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _Price_Quotation() As Byte
        Public Property Price_Quotation() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Price_Quotation).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Price_Quotation = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
      Private _CPType() As Byte

        ''' <summary>
        ''' The last of the fields shared with ICEXMasterDnldArray; everything declared after this
        ''' is specific to this record.
        ''' </summary>
        Public Property CPType() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CPType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _CPType = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Private _Allwd2Trd As Byte
        ''' <summary>
        ''' Compares against CByte(1), so only an exact 1 counts as allowed. Any other nonzero byte
        ''' reads as False.
        ''' </summary>
        Public Property Allwd2Trd() As Boolean
            Get
                Return _Allwd2Trd = CByte(1)
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Allwd2Trd = 1
                Else
                    _Allwd2Trd = 0
                End If
            End Set
        End Property
        ''' <summary>
        ''' Thirty bytes on the wire, holding the text and, when it fits, a null terminator written
        ''' by the setter below.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=30)> _
        Private _DelvLoc() As Byte
        Public Property DelvLoc() As String
            Get
                ' Reads through Byte2String rather than the strip-and-trim pattern used elsewhere,
                ' so handling of the null and the padding is left to that helper.
                Return Byte2String(_DelvLoc)
            End Get
            Set(ByVal value As String)
                ' Trims the text, then appends a null. "ABC" becomes "ABC", a null, and 26 spaces
                ' after padding to 31 and cutting at 30. A value of 30 or more characters loses
                ' the null to the cut, leaving the field unterminated.
                value = value.Trim & vbNullChar
                _DelvLoc = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30))
            End Set
        End Property
        ''' <summary>
        ''' Raw dates are public signed 32-bit values. The property converts them with
        ''' SecondsFrom1980 and SecondsFrom1980ToDt, so round-trip accuracy depends on those two
        ''' helpers.
        ''' </summary>
        Public _TndrStDt As Integer
        Public Property TndrStDt() As Date
            Get
                Return SecondsFrom1980ToDt(_TndrStDt)
            End Get
            Set(ByVal value As Date)
                _TndrStDt = SecondsFrom1980(value)
            End Set
        End Property
        Public _TndrEnDt As Integer
        ''' <summary>
        ''' Converted the same way as TndrStDt. Nothing here checks that the end date follows the
        ''' start date.
        ''' </summary>
        Public Property TndrEnDt() As Date
            Get
                Return SecondsFrom1980ToDt(_TndrEnDt)
            End Get
            Set(ByVal value As Date)
                _TndrEnDt = SecondsFrom1980(value)
            End Set
        End Property

        ''' <summary>
        ''' Occupies the width of eDelvMech's underlying type. Changing that enum's base type would
        ''' move StrikeRate and change the record size.
        ''' </summary>
        Public DelvMech As eDelvMech

        ''' <summary>
        ''' Signed hundredths placed after DelvMech, so a negative strike is representable and
        ''' round-trips with the same rounding as the other scaled properties.
        ''' </summary>
        Private _StrikeRate As Integer
        Public Property StrikeRate() As Single
            Get
                Return _StrikeRate / 100
            End Get
            Set(ByVal value As Single)
                _StrikeRate = value * 100
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Holds only the segment and one flag byte. It has no record array and no DownloadComplete,
    ''' unlike the download frames.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
    Public Structure FNOMasterComplete
        Public Segment As ExchSegment 'eExchanges.NSEFO, eExchanges.MCXFO 400 Send Contract Master Complete
        Private _Full As Byte
        ''' <summary>
        ''' Only a byte of exactly 1 reads as True; the setter writes 0 or 1.
        ''' </summary>
        Public Property Full() As Boolean
            Get
                Return _Full = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _Full = 1
                Else
                    _Full = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The largest frame: 150 scrip records of 176 bytes each, or 26400 bytes, followed by the Full
    ''' and DownloadComplete flag bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
   Public Structure MasterDownloadResponse
        ''' <summary>
        ''' Feeds the SizeConst of scripDetails. Peers must use the same count or every field after
        ''' the array shifts.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 150

        Public Segment As ExchSegment
        ''' <summary>
        ''' scripDetails must contain exactly 150 elements when marshaled out; unused slots are
        ''' still sent at full width.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=cNOOFRECS)> _
        Public scripDetails() As MasterDnldScripDetails
        Private _Full As Byte
        ''' <summary>
        ''' Reads True only for a byte of exactly 1.
        ''' </summary>
        Public Property Full() As Boolean
            Get
                Return _Full = 1
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    _Full = 1
                Else
                    _Full = 0
                End If
            End Set
        End Property
        Private _DownloadComplete As Byte
        ''' <summary>
        ''' Has its own byte, set independently of Full.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' With pack 1 the record is 176 bytes. Because of the 8-byte IssuedCap near the end, offsets
    ''' past CoName are sensitive to any change above them.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
 Public Structure MasterDnldScripDetails
        Public ScripCode As UInteger
        Public MktLot As UInteger
        ''' <summary>
        ''' Unsigned hundredths, so a negative close overflows in the setter.
        ''' </summary>
        Private _PreviousClose As UInteger
        Public Property PreviousClose() As Single
            Get
                Return _PreviousClose / 100
            End Get
            Set(ByVal value As Single)
                _PreviousClose = value * 100
            End Set
        End Property
        Private _TickSize As UInt16
        ''' <summary>
        ''' Hundredths in a UInt16, giving a maximum tick of 655.35.
        ''' </summary>
        Public Property TickSize() As Single
            Get
                Return _TickSize / 100
            End Get
            Set(ByVal value As Single)
                _TickSize = value * 100
            End Set
        End Property
        ''' <summary>
        ''' A one-byte array rather than a Byte, so it goes through the same string conversion as
        ''' the wider text fields.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _TradeForTrade() As Byte

        Public Property TradeForTrade() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TradeForTrade).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Pads to two and cuts at one, keeping only the first character: "Y" stays "Y",
                ' and an empty string becomes a single space that the getter trims back to "".
                _TradeForTrade = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
              Private _Series() As Byte

        Public Property Series() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Series).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Keeps two characters, so "A" is stored as "A " and a three-letter series is cut
                ' to its first two.
                _Series = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _Symbol() As Byte
        Public Property Symbol() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Symbol).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Truncates to ten characters; the getter strips nulls and trims trailing spaces.
                _Symbol = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Private _FaceValue As UInteger
        ''' <summary>
        ''' Unlike the other scaled setters, this one converts through CInt first. That limits input
        ''' to the Integer range (up to 21474836.47), even though the field is unsigned, and a
        ''' negative result then overflows when converted to UInteger.
        ''' </summary>
        Public Property FaceValue() As Single
            Get
                Return _FaceValue / 100
            End Get
            Set(ByVal value As Single)
                ' CInt rounds to the nearest integer, taking the even neighbour at exactly .5, so
                ' 10.005 may land on 1000 or 1001 depending on how Single holds it.
                _FaceValue = CInt(value * 100)
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=12)> _
       Private _ISIN() As Byte

        Public Property ISIN() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ISIN).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Twelve characters, the standard ISIN length. Longer input is cut at 12 and
                ' shorter input is space-padded.
                _ISIN = Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' These six date fields share one layout: a public signed 32-bit raw value plus a property
        ''' converted through SecondsFrom1980 and SecondsFrom1980ToDt.
        ''' </summary>
        Public _RecordDate As Integer
        Public Property RecordDate() As Date
            Get
                Return SecondsFrom1980ToDt(_RecordDate)
            End Get
            Set(ByVal value As Date)
                _RecordDate = SecondsFrom1980(value)
            End Set
        End Property
        Public _ExDate As Integer
        Public Property ExDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ExDate)
            End Get
            Set(ByVal value As Date)
                _ExDate = SecondsFrom1980(value)
            End Set
        End Property
        ''' <summary>
        ''' Stored in start/end pairs, each converted independently. Nothing here checks that a
        ''' start falls before its end.
        ''' </summary>
        Public _BCStartDt As Integer
        Public Property BCStartDt() As Date
            Get
                Return SecondsFrom1980ToDt(_BCStartDt)
            End Get
            Set(ByVal value As Date)
                _BCStartDt = SecondsFrom1980(value)
            End Set
        End Property
        Public _BCEndDt As Integer
        Public Property BCEndDt() As Date
            Get
                Return SecondsFrom1980ToDt(_BCEndDt)
            End Get
            Set(ByVal value As Date)
                _BCEndDt = SecondsFrom1980(value)
            End Set
        End Property
        Public _NDStartDt As Integer
        ''' <summary>
        ''' Uses the same raw-integer conversion as the other date fields. Assigning the public raw
        ''' field skips the helpers entirely.
        ''' </summary>
        Public Property NDStartDt() As Date
            Get
                Return SecondsFrom1980ToDt(_NDStartDt)
            End Get
            Set(ByVal value As Date)
                _NDStartDt = SecondsFrom1980(value)
            End Set
        End Property
        Public _NDEndDt As Integer
        Public Property NDEndDt() As Date
            Get
                Return SecondsFrom1980ToDt(_NDEndDt)
            End Get
            Set(ByVal value As Date)
                _NDEndDt = SecondsFrom1980(value)
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> _
Private _Purpose() As Byte

        ''' <summary>
        ''' Twenty-five bytes on the wire; text beyond 25 characters is dropped by the setter.
        ''' </summary>
        Public Property Purpose() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Purpose).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Purpose = Encoding.ASCII.GetBytes(Value.PadRight(26).Remove(25))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
Private _Group() As Byte

        ''' <summary>
        ''' Five bytes, so the setter pads to six and cuts at five.
        ''' </summary>
        Public Property Group() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Group).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Group = Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Private _AllowedInPreopen As Byte
        ''' <summary>
        ''' Only a byte of exactly 1 reads as True.
        ''' </summary>
        Public Property AllowedInPreopen() As Boolean
            Get
                Return _AllowedInPreopen = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _AllowedInPreopen = 1
                Else
                    _AllowedInPreopen = 0
                End If
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _Category() As Byte
        ''' <summary>
        ''' Ten-byte text with the usual pad, cut and trim handling.
        ''' </summary>
        Public Property Category() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Category).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Category = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' Signed 16-bit hundredths, so the property ranges from -327.68 to 327.67. For example,
        ''' 12.5 stores 1250, while 400 overflows in the setter.
        ''' </summary>
        Public _HairCut As Short
        Public Property HairCut() As Single
            Get
                Return _HairCut / 100
            End Get
            Set(ByVal value As Single)
                _HairCut = value * 100
            End Set
        End Property
        ''' <summary>
        ''' Raw, unconverted value, unlike the integer date fields above.
        ''' </summary>
        Public RecordUpdatedOn As UInteger
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=50)> _
        Private _CoName() As Byte
        ''' <summary>
        ''' Fifty bytes. The setter pads to 51 and cuts at 50, so long names are truncated silently.
        ''' </summary>
        Public Property CoName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_CoName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _CoName = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property
        ''' <summary>
        ''' Eight bytes, unscaled. It is the widest field in the record and sits at offset 164.
        ''' </summary>
        Public IssuedCap As Long
        Public QtyFreeze As Integer
    End Structure

    ''' <summary>
    ''' Holds 25 six-byte ExpiryGroup slots (150 bytes), then a count, then a send flag. Unlike
    ''' GroupMaster, the count comes after the array, so its offset depends on the array's full
    ''' declared width.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
Public Structure ExpiryGroups
        ''' <summary>
        ''' Drives the SizeConst of Data; the array must hold exactly this many elements when
        ''' marshaled.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 25
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=cNOOFRECS)> _
        Public Data() As ExpiryGroup
        ''' <summary>
        ''' The array always occupies all 25 slots in the layout, whatever this count says. Code
        ''' reading Data has to rely on this value rather than on the array length.
        ''' </summary>
        Public NoOfRecs As Short
        Private _SendComp As Byte

        ''' <summary>
        ''' Compares with CByte(1), so only an exact 1 reads as True.
        ''' </summary>
        Public Property SendComp() As Boolean
            Get
                Return _SendComp = CByte(1)
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _SendComp = 1
                Else
                    _SendComp = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Six bytes per slot: a two-byte type code and a signed 32-bit date.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
    Public Structure ExpiryGroup
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> _
    Private _ExpiryType() As Byte

        Public Property ExpiryType() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ExpiryType).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Keeps two characters. A one-letter type is stored with a trailing space and read
                ' back trimmed.
                _ExpiryType = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public _ExpiryDate As Integer
        ''' <summary>
        ''' Converted through the SecondsFrom1980 helpers; the raw field is public for direct
        ''' copying.
        ''' </summary>
        Public Property ExpiryDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal value As Date)
                _ExpiryDate = SecondsFrom1980(value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A count comes first, then 50 header slots of 49 bytes each, then a two-byte completion flag.
    ''' The 50 is a literal here rather than a named constant.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
Public Structure GroupHeaderMaster
        Public NoOfRecords As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=50)> _
       Public Data() As GroupHeaderMaster_Data
        ''' <summary>
        ''' A Short, not a Byte as in the download frames, so this flag takes two bytes. Only a
        ''' value of exactly 1 reads as True.
        ''' </summary>
        Private _DownloadComplete As Short
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Totals 49 bytes: a four-byte ID followed by 45 bytes of name.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
Public Structure GroupHeaderMaster_Data
        Public HeaderID As UInteger
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=45)> _
    Private _HeaderName() As Byte

        Public Property HeaderName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_HeaderName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Pads to 46 and cuts at 45, so names longer than 45 characters are truncated.
                _HeaderName = Encoding.ASCII.GetBytes(Value.PadRight(46).Remove(45))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The count sits before the 50 data slots, the reverse of ExpiryGroups, and the completion
    ''' flag is a two-byte Short.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
Public Structure GroupMaster
        ''' <summary>
        ''' Declared as Short but used as a SizeConst, so it still sets the array at 50 elements.
        ''' </summary>
        Public Const cNoOfRecs As Short = 50
        Public NoOfRecs As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=cNoOfRecs)> _
            Public Data() As GroupMaster_Data
        Private _DownloadComplete As Short
        ''' <summary>
        ''' Reads True only for an exact 1, stored in two bytes.
        ''' </summary>
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Totals 180 bytes: 4+50+100+15+1+4+4+2.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, pack:=1)> _
Public Structure GroupMaster_Data
        Public GroupCode As UInteger
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=50)> _
       Private _GroupName() As Byte
        Public Property GroupName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_GroupName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _GroupName = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=100)> _
      Private _Description() As Byte
        Public Property Description() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Description).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' The widest text field in this file. The setter pads to 101 and cuts at 100.
                _Description = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100))
            End Set
        End Property
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=15)> _
  Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Fifteen bytes; longer client codes are cut at 15 characters.
                _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15))
            End Set
        End Property
        Public _Scope As Byte
        ''' <summary>
        ''' Holds a single character. Asc in the setter takes only the first character of the value
        ''' and fails on an empty string.
        ''' </summary>
        Public Property Scope() As String
            Get
                Return Chr(_Scope)
            End Get
            Set(ByVal value As String)
                _Scope = Asc(value)
            End Set
        End Property
        Public _CreateDate As Integer
        ''' <summary>
        ''' Converted through the SecondsFrom1980 helpers, like the other integer dates; the raw
        ''' field is public.
        ''' </summary>
        Public Property CreateDate() As Date
            Get
                Return SecondsFrom1980ToDt(_CreateDate)
            End Get
            Set(ByVal value As Date)
                _CreateDate = SecondsFrom1980(value)
            End Set
        End Property
        Public _ModifiedDate As Integer
        Public Property ModifiedDate() As Date
            Get
                Return SecondsFrom1980ToDt(_ModifiedDate)
            End Get
            Set(ByVal value As Date)
                _ModifiedDate = SecondsFrom1980(value)
            End Set
        End Property
        ''' <summary>
        ''' A raw two-byte value with no conversion. It closes the record at offset 178.
        ''' </summary>
        Public GroupType As Short
    End Structure

#End Region

#Region "Functions" 'Only Functions/Subs, No Properties


#End Region


End Module
