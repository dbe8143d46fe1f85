Option Strict Off
Option Explicit On

Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports ClassLibrary.mdlCommon
Imports System.Runtime.InteropServices
Imports System.Reflection

''' <summary>
''' Every structure here is marshalled field by field in declaration order, and the private fields
''' hold wire bytes in network (big-endian) order. The public properties swap bytes on every get and
''' set, so code must go through them. A Public field with a leading underscore, or a public Short,
''' Integer or Long with no property, holds the raw wire value. On a little-endian host, assigning a
''' plain number to such a field sends it byte-swapped.
''' </summary>
Public Module mdlNMStructures
#Region "Order Entry Specific Structures"

    ''' <summary>
    ''' MSG_HDR_NM is 38 bytes, and every field already falls on an even offset, so Pack:=2 adds no
    ''' padding. Offsets: Reserved1 0, LogTime 2, AlphaChar 6, TransactionCode 8, ErrorCode 10,
    ''' Reserved2 12, TimeStamp1 block 20-27, TimeStamp2 28, MessageLength 36. Any size change here
    ''' moves every body field in the structures that embed this header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MSG_HDR_NM
        ''' <summary>
        ''' Offsets 0-1. No property in this header reads or writes these two bytes, so only
        ''' marshalled data fills them. BCAST_HEADER_NCDEX exposes the matching bytes, which sit 8
        ''' bytes later there, as the Reserved1 string.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Reserved1() As Byte 'pack(2)
        ''' <summary>
        ''' Offsets 2-5. Reading _LogTime directly gives the network-order value, not the number. On
        ''' a little-endian host a LogTime of 1 is stored here as 16777216, because
        ''' HostToNetworkOrder moves the low byte to the top.
        ''' </summary>
        Public _LogTime As Integer
        ''' <summary>
        ''' Offsets 6-7, shared by three views: AlphaChar reads and writes both bytes as text,
        ''' NoofStream reads the first byte, and StreamNo writes the first byte. The AlphaChar
        ''' setter replaces the array, while StreamNo changes the existing array in place. Two
        ''' header copies made by plain assignment share one array until a setter replaces it, so
        ''' StreamNo on one copy also shows in the other.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _AlphaChar() As Byte
        ''' <summary>
        ''' Offsets 8-9. The TransactionCode property reads this Short as a member of
        ''' mdlNCStructures.TransactionCode.
        ''' </summary>
        Private _TransactionCode As Short
        ''' <summary>
        ''' Offsets 10-11. Zero reads the same in either byte order, so only non-zero codes depend
        ''' on going through the ErrorCode property.
        ''' </summary>
        Private _ErrorCode As Short
        ''' <summary>
        ''' Offsets 12-19. The Reserved2 property reads and writes these bytes as eight ASCII
        ''' characters.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _Reserved2() As Byte
        ''' <summary>
        ''' Offsets 20-21, the first part of the 8-byte TimeStamp1 block. No property reads or
        ''' writes it, so only marshalled bytes fill it.
        ''' </summary>
        Private _TimeStamp1 As Short
        ''' <summary>
        ''' _TimeStamp1, _TimeStamp1a and _TimeStamp1b fill 2+4+2 bytes at offsets 20-27. Splitting
        ''' them lets CurrSeqNo read offsets 22-25 as one Integer. Replacing them with one 8-byte
        ''' field would remove the sequence-number view.
        ''' </summary>
        Private _TimeStamp1a As Integer
        ''' <summary>
        ''' Offsets 26-27, the tail of the TimeStamp1 block. Like _TimeStamp1 it has no accessor,
        ''' and the CurrSeqNo setter does not touch it.
        ''' </summary>
        Private _TimeStamp1b As Short
        ''' <summary>
        ''' Offsets 28-35. The TimeStamp2 property handles these bytes as eight ASCII characters.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _TimeStamp2() As Byte
        ''' <summary>
        ''' Offsets 36-37, the last header field. Every body field of a structure that embeds this
        ''' header therefore starts at offset 38.
        ''' </summary>
        Private _MessageLength As Short

        ''' <summary>
        ''' This header exposes LogTime as the swapped integer. BCAST_HEADER_NCDEX converts the same
        ''' field through the SecondsFrom1980 helpers into a Date.
        ''' </summary>
        Public Property LogTime() As Integer
            Get
                ' On a little-endian host NetworkToHostOrder reverses the four bytes, so wire
                ' bytes 00 00 01 2C become 300. On a big-endian host it returns the value
                ' unchanged.
                Return IPAddress.NetworkToHostOrder(_LogTime)
            End Get
            Set(ByVal Value As Integer)
                ' Get and set apply the same byte reversal, so any Integer set here reads back
                ' unchanged. Only the marshalled bytes differ from the host value.
                _LogTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' AlphaChar returns both bytes, so its text includes the first byte that NoofStream
        ''' interprets and StreamNo overwrites.
        ''' </summary>
        Public Property AlphaChar() As String
            Get
                ' The text form, including how trailing bytes or an unfilled array come back, is
                ' decided by Byte2String. The BCAST_HEADER_NCDEX getters decode with ASCII and
                ' Trim instead.
                Return Byte2String(_AlphaChar)
            End Get
            Set(ByVal Value As String)
                ' PadRight(n+1).Remove(n) always yields exactly n characters, which matches the
                ' field's SizeConst. Here "7" becomes "7 " and "ABC" becomes "AB". This pattern
                ' repeats in every string setter below with its own n. A Nothing value throws
                ' NullReferenceException at PadRight, and non-ASCII characters are encoded as "?".
                _AlphaChar = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' Option Strict Off converts the swapped Short into the TransactionCode enum. A code the
        ''' enum does not define still comes through as its number.
        ''' </summary>
        Public Property TransactionCode() As mdlNCStructures.TransactionCode
            Get
                ' Because _TransactionCode is a Short, the Short overload of NetworkToHostOrder is
                ' used. Wire bytes 00 0B give 11, which is then converted to the enum.
                Return IPAddress.NetworkToHostOrder(_TransactionCode)
            End Get
            Set(ByVal Value As mdlNCStructures.TransactionCode)
                ' CShort narrows the enum before the swap. If the enum's numeric value is outside
                ' -32768 to 32767, CShort throws OverflowException and the field keeps its
                ' previous bytes.
                _TransactionCode = IPAddress.HostToNetworkOrder(CShort(Value))
            End Set
        End Property

        ''' <summary>
        ''' Wire bytes 00 05 read as 5. On a little-endian host the raw field holding them shows
        ''' 1280.
        ''' </summary>
        Public Property ErrorCode() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_ErrorCode)
            End Get
            Set(ByVal Value As Short)
                ' Setting 5 stores 1280 in the raw field on a little-endian host, and that
                ' marshals as bytes 00 05.
                _ErrorCode = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Reserved2 reads through Byte2String and writes exactly eight ASCII bytes, even though
        ''' the header gives these bytes no other meaning.
        ''' </summary>
        Public Property Reserved2() As String
            Get
                Return Byte2String(_Reserved2)
            End Get
            Set(ByVal Value As String)
                ' An empty string becomes eight spaces: PadRight(9) gives nine spaces and
                ' Remove(8) keeps the first eight. "ABCDEFGHIJ" becomes "ABCDEFGH".
                _Reserved2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property

        ''' <summary>
        ''' CurrSeqNo is the middle four bytes of the TimeStamp1 block, not a separate wire field.
        ''' Writing it leaves the two bytes on each side as they were.
        ''' </summary>
        Public Property CurrSeqNo() As Integer
            Get
                ' Wire bytes 00 00 00 2A at offsets 22-25 read as 42.
                Return IPAddress.NetworkToHostOrder(_TimeStamp1a)
            End Get
            Set(ByVal Value As Integer)
                ' Setting 42 puts bytes 00 00 00 2A on the wire at offsets 22-25.
                _TimeStamp1a = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' The first AlphaChar byte is read two ways. Above 48 (ASCII "0") it is taken as a digit
        ''' character: 51 gives "3", which Option Strict Off turns into 3. At 48 or below, the byte
        ''' value itself is returned, so a binary 2 gives 2 and "0" gives 48. A byte above 57 gives
        ''' a non-digit string, and the implicit conversion throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property NoofStream() As Integer
            Get
                ' If _AlphaChar was never filled, by marshalling or by the AlphaChar setter, it is
                ' Nothing and this index throws NullReferenceException.
                If _AlphaChar(0) > 48 Then
                    ' CStr(Chr(...)) & "" produces a one-character string, and the conversion back
                    ' to Integer happens only because the property is typed Integer.
                    Return CStr(Chr(_AlphaChar(0))) & ""
                Else
                    Return _AlphaChar(0)
                End If
            End Get
        End Property
        ''' <summary>
        ''' Only the first AlphaChar byte is written, as the ASCII code of the first character of
        ''' the number. 3 becomes 51; 12 becomes 49 ("1") because Asc reads one character; -1
        ''' becomes 45 ("-"). The array must already exist, or this throws NullReferenceException.
        ''' </summary>
        Public WriteOnly Property StreamNo() As Integer
            Set(ByVal Value As Integer)
                _AlphaChar(0) = Asc(Value.ToString())
            End Set
        End Property
        ''' <summary>
        ''' TimeStamp2 uses the Byte2String read path, like AlphaChar and Reserved2, rather than the
        ''' ASCII-plus-Trim path of BCAST_HEADER_NCDEX.
        ''' </summary>
        Public Property TimeStamp2() As String
            Get
                Return Byte2String(_TimeStamp2)
            End Get
            Set(ByVal Value As String)
                ' Only the first eight characters are kept, so "12345678901" becomes "12345678".
                ' Non-ASCII characters become "?".
                _TimeStamp2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property
        ''' <summary>
        ''' Nothing in this module computes MessageLength from a structure size. Code that builds a
        ''' message must set it, and reading it returns only what the sender wrote.
        ''' </summary>
        Public Property MessageLength() As Short
            Get
                ' A raw Short of 256 from wire bytes 00 01 reads back here as 1 on a little-endian
                ' host. On a big-endian host the conversion leaves the value unchanged.
                Return IPAddress.NetworkToHostOrder(_MessageLength)
            End Get
            Set(ByVal Value As Short)
                ' Setting 178 stores wire bytes 00 B2.
                _MessageLength = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' BCAST_HEADER_NCDEX is 46 bytes: 8 leading pJunk bytes, then a block shaped like MSG_HDR_NM
    ''' with every offset moved up by 8. Its TimeStamp1 is a single 8-byte array, so it has no
    ''' sequence-number view like MSG_HDR_NM.CurrSeqNo.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BCAST_HEADER_NCDEX
        ''' <summary>
        ''' pJunk has no accessor. It only reserves the first 8 bytes, so all header fields line up
        ''' with the broadcast packet.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private pJunk() As Byte
        ''' <summary>
        ''' Offsets 8-9. Once the 8-byte prefix is skipped, these are the same bytes MSG_HDR_NM
        ''' holds at offsets 0-1.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Reserved1() As Byte
        ''' <summary>
        ''' Offsets 10-13. This field is private here, unlike the public _LogTime in MSG_HDR_NM, so
        ''' it is reached only through the Date-valued LogTime property.
        ''' </summary>
        Private _LogTime As Integer
        ''' <summary>
        ''' Offsets 14-15. This header has no NoofStream or StreamNo view of these bytes; AlphaChar
        ''' is the only accessor.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _AlphaChar() As Byte
        ''' <summary>
        ''' Offsets 16-17. The property is named TransCode here but TransactionCode in MSG_HDR_NM,
        ''' so code that handles both headers cannot use one member name for both.
        ''' </summary>
        Private _TransCode As Short
        ''' <summary>
        ''' Offsets 18-19.
        ''' </summary>
        Private _ErrorCode As Short
        ''' <summary>
        ''' Offsets 20-27.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _Reserved2() As Byte

        ''' <summary>
        ''' Offsets 28-35, held as one array and read and written only as text.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _TimeStamp1() As Byte
        ''' <summary>
        ''' Offsets 36-43.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _TimeStamp2() As Byte
        ''' <summary>
        ''' Offsets 44-45. Every broadcast body that embeds this header starts at offset 46.
        ''' </summary>
        Private _MessageLength As Short

#Region "Properties"
        ''' <summary>
        ''' Reserved1 returns the two bytes at offsets 8-9 as trimmed ASCII, so two spaces read back
        ''' as an empty string.
        ''' </summary>
        Public Property Reserved1() As String
            Get
                ' VB Trim removes spaces only. NUL bytes in a field come back as part of the
                ' string; this applies to every Trim-based getter below.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal Value As String)
                ' An empty string is written as two spaces, and "ABC" as "AB".
                _Reserved1 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' Reserved2 covers offsets 20-27. VB Trim drops leading spaces as well as trailing ones,
        ''' so " AB" reads back as "AB".
        ''' </summary>
        Public Property Reserved2() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal Value As String)
                _Reserved2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property

        ''' <summary>
        ''' The Date form depends entirely on SecondsFrom1980ToDt and SecondsFrom1980. This property
        ''' only adds the byte swap around them.
        ''' </summary>
        Public Property LogTime() As Date
            Get
                ' The wire Integer is swapped first and then passed to SecondsFrom1980ToDt. The
                ' setter runs SecondsFrom1980 and then swaps, so both directions use the same
                ' integer form.
                Return SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(_LogTime))
            End Get
            Set(ByVal Value As Date)
                _LogTime = IPAddress.HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property

        ''' <summary>
        ''' The getter trims its text, so a single non-space character followed by a space reads
        ''' back as one character.
        ''' </summary>
        Public Property AlphaChar() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AlphaChar))
            End Get
            Set(ByVal Value As String)
                _AlphaChar = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' Wire bytes 00 0B give 11, which is converted to the TransactionCode enum as in
        ''' MSG_HDR_NM.
        ''' </summary>
        Public Property TransCode() As mdlNCStructures.TransactionCode
            Get
                Return IPAddress.NetworkToHostOrder(_TransCode)
            End Get
            Set(ByVal Value As mdlNCStructures.TransactionCode)
                _TransCode = IPAddress.HostToNetworkOrder(CShort(Value))
            End Set
        End Property

        ''' <summary>
        ''' ErrorCode behaves like MSG_HDR_NM.ErrorCode, only at offsets 18-19.
        ''' </summary>
        Public Property ErrorCode() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_ErrorCode)
            End Get
            Set(ByVal Value As Short)
                _ErrorCode = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Because the getter trims spaces, a timestamp written with fewer than eight characters
        ''' reads back at its own length.
        ''' </summary>
        Public Property TimeStamp1() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TimeStamp1))
            End Get
            Set(ByVal Value As String)
                ' TimeStamp1 is an 8-character ASCII field. Longer text is cut to its first 8
                ' characters.
                _TimeStamp1 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property
        ''' <summary>
        ''' TimeStamp2 at offsets 36-43 follows the same eight-character rules as TimeStamp1.
        ''' </summary>
        Public Property TimeStamp2() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TimeStamp2))
            End Get
            Set(ByVal Value As String)
                _TimeStamp2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property

        ''' <summary>
        ''' Offsets 44-45, read and written like MSG_HDR_NM.MessageLength.
        ''' </summary>
        Public Property MessageLength() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MessageLength)
            End Get
            Set(ByVal Value As Short)
                _MessageLength = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region '------------End of Property Declerations-----------------
    End Structure
    ''' <summary>
    ''' MS_ERR_RESP_NM takes 178 bytes: a 38-byte header, a 12-byte key and a 128-byte message.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_ERR_RESP_NM
        ''' <summary>
        ''' Header fields are reached as MsgHeader.ErrorCode and similar. Because MsgHeader is a
        ''' field, setting one of its properties through a variable of this type changes that
        ''' variable in place. A copy of MsgHeader held in a separate variable changes only that
        ''' copy.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-49.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Key() As Byte
        ''' <summary>
        ''' Offsets 50-177, the rest of the layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> Private _ErrMsg() As Byte
#Region "Properties"
        ''' <summary>
        ''' Key returns trimmed ASCII from offsets 38-49, so twelve spaces read back as an empty
        ''' string.
        ''' </summary>
        Public Property Key() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Key))
            End Get
            Set(ByVal Value As String)
                ' Key keeps its first twelve characters, so "ABCDEFGHIJKLMN" is written as
                ' "ABCDEFGHIJKL".
                _Key = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public Property ErrMsg() As String
            Get
                ' If neither marshalling nor the setter has filled the array, it is Nothing and
                ' Encoding.ASCII.GetString throws ArgumentNullException. Every Trim-based getter
                ' in this module behaves the same way on an unfilled array.
                Return Trim(System.Text.Encoding.ASCII.GetString(_ErrMsg))
            End Get
            Set(ByVal Value As String)
                ' ErrMsg keeps only the first 128 characters. Longer text is cut without error.
                _ErrMsg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(129).Remove(128))
            End Set
        End Property
#End Region
    End Structure

    '------------End of Property Declerations-----------------
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_SIGNON_REQ_NM 'pack(2)
        ''' <summary>
        ''' With Pack:=2, the sign-on request puts UserId at 38 and TraderName at 56-81. BrokerId is
        ''' at 86-90, Colour at 103-152, SequenceNumber at 156-163, the eligibility block at 182,
        ''' ClearingStatus at 186, and TradingDate at 188 after one hidden pad byte. The fields take
        ''' 192 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-39.
        ''' </summary>
        Private _UserId As Short
        ''' <summary>
        ''' Offsets 40-47. The Password property handles these bytes as eight ASCII characters.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _Password() As Byte
        ''' <summary>
        ''' Offsets 48-55.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _NewPassword() As Byte
        ''' <summary>
        ''' Offsets 56-81.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Private _TraderName() As Byte
        ''' <summary>
        ''' Public raw field in network order. Read and write it through LastPasswordChangeDate; the
        ''' same applies to _Batch2StartTime.
        ''' </summary>
        Public _LastPasswordChangeDate As Integer

        ''' <summary>
        ''' Offsets 86-90. Five bytes would leave BranchId on an odd offset, and Reserved1 supplies
        ''' the missing byte.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
        ''' <summary>
        ''' This spare byte follows the 5-byte BrokerId so that BranchId starts at the even offset
        ''' 92.
        ''' </summary>
        Public Reserved1 As Byte
        ''' <summary>
        ''' Offsets 92-93.
        ''' </summary>
        Private _BranchId As Short
        ''' <summary>
        ''' Offsets 94-97.
        ''' </summary>
        Private _VersionNumber As Integer
        ''' <summary>
        ''' Offsets 98-101. Direct assignment skips the swap, so host 1 would go out as bytes 01 00
        ''' 00 00.
        ''' </summary>
        Public _Batch2StartTime As Integer
        ''' <summary>
        ''' Offset 102. Byte order does not apply to a single byte, so this public field needs no
        ''' property.
        ''' </summary>
        Public HostSwitch As Byte
        ''' <summary>
        ''' Offsets 103-152. Byte arrays need no alignment, so the odd start adds no padding.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _Colour() As Byte
        ''' <summary>
        ''' Offset 153. It makes the 51 bytes from HostSwitch onward even, so UserType starts at
        ''' 154.
        ''' </summary>
        Public Reserved2 As Byte
        ''' <summary>
        ''' Offsets 154-155.
        ''' </summary>
        Private _UserType As Short
        ''' <summary>
        ''' Offsets 156-163. Only the SequenceNumber property turns these bytes into a usable Long.
        ''' </summary>
        Private _SequenceNumber As Long
        ''' <summary>
        ''' Offsets 164-178.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _WsClassName() As Byte
        ''' <summary>
        ''' Offset 179. After the 15-byte WsClassName it takes the remaining odd byte ahead of
        ''' BrokerStatus.
        ''' </summary>
        Public cFiller As Byte
        ''' <summary>
        ''' Offset 180, a raw byte.
        ''' </summary>
        Public BrokerStatus As Byte
        ''' <summary>
        ''' Offset 181, a raw byte.
        ''' </summary>
        Public ShowIndex As Byte
        ''' <summary>
        ''' ST_BROKER_ELIGIBILITY_PER_MARKET is 2 bytes with no alignment, so it occupies offsets
        ''' 182-183 whatever Pack the outer structure uses.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_BROKER_ELIGIBILITY_PER_MKT As ST_BROKER_ELIGIBILITY_PER_MARKET
        ''' <summary>
        ''' Offsets 184-185.
        ''' </summary>
        Private _MemberType As Short
        ''' <summary>
        ''' Offset 186. The next field is an Integer, so Pack:=2 leaves offset 187 empty.
        ''' </summary>
        Public ClearingStatus As Byte
        ''' <summary>
        ''' Offsets 188-191, the end of the layout.
        ''' </summary>
        Private _TradingDate As Integer

#Region "Properties"
        ''' <summary>
        ''' Wire bytes 03 E8 read as 1000.
        ''' </summary>
        Public Property UserId() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_UserId)
            End Get
            Set(ByVal Value As Short)
                ' Setting 1000 stores the raw Short -6141 on a little-endian host, because bytes
                ' 03 E8 read little-endian give 0xE803. That marshals as 03 E8.
                _UserId = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Password reads offsets 40-47. The getter does not undo the space padding the setter
        ''' adds; it only trims it.
        ''' </summary>
        Public Property Password() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Password))
            End Get
            Set(ByVal Value As String)
                ' At most 8 characters are sent, so a 10-character password loses its last 2.
                ' Because the getter trims, a password ending in spaces reads back shorter than it
                ' was set.
                _Password = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property
        ''' <summary>
        ''' NewPassword follows the same rules as Password: eight characters, space padded, trimmed
        ''' on read.
        ''' </summary>
        Public Property NewPassword() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NewPassword))
            End Get
            Set(ByVal Value As String)
                ' Setting an empty string sends eight spaces, which the getter returns as an empty
                ' string.
                _NewPassword = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property
        ''' <summary>
        ''' TraderName returns trimmed text from offsets 56-81.
        ''' </summary>
        Public Property TraderName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TraderName))
            End Get
            Set(ByVal Value As String)
                ' TraderName is cut to 26 characters and padded with spaces.
                _TraderName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(27).Remove(26))
            End Set
        End Property
        ''' <summary>
        ''' The property converts byte order only; the result is the plain integer the sender wrote,
        ''' with no date conversion.
        ''' </summary>
        Public Property LastPasswordChangeDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastPasswordChangeDate)
            End Get
            Set(ByVal Value As Integer)
                _LastPasswordChangeDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BrokerId returns trimmed text, so "AB" padded to "AB   " reads back as "AB".
        ''' </summary>
        Public Property BrokerId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerId))
            End Get
            Set(ByVal Value As String)
                ' Five characters are kept: "ABCDEFG" becomes "ABCDE", and "AB" becomes "AB   ".
                _BrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' BranchId at offsets 92-93: wire bytes 00 07 read as 7.
        ''' </summary>
        Public Property BranchId() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BranchId)
            End Get
            Set(ByVal Value As Short)
                _BranchId = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' VersionNumber is swapped as a plain Integer, so any value round-trips exactly through
        ''' get and set.
        ''' </summary>
        Public Property VersionNumber() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VersionNumber)
            End Get
            Set(ByVal Value As Integer)
                _VersionNumber = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Batch2StartTime at offsets 98-101 is a raw integer; no time conversion is done.
        ''' </summary>
        Public Property Batch2StartTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Batch2StartTime)
            End Get
            Set(ByVal Value As Integer)
                _Batch2StartTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Colour returns the fifty bytes trimmed. The structure attaches no meaning to the text.
        ''' </summary>
        Public Property Colour() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Colour))
            End Get
            Set(ByVal Value As String)
                ' Fifty characters are kept, and a shorter value is padded with spaces to fifty.
                _Colour = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
        ''' <summary>
        ''' UserType at offsets 154-155.
        ''' </summary>
        Public Property UserType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_UserType)
            End Get
            Set(ByVal Value As Short)
                _UserType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' The 8 bytes carry the bit pattern of a Double, not a 64-bit integer. The Long is widened
        ''' to Double, and its bits are swapped like an integer. For example, 5 becomes 5.0, bits
        ''' 0x4014000000000000. Above 2^53 (9007199254740992), not every integer fits in a Double,
        ''' so large values come back rounded to a nearby representable one.
        ''' </summary>
        Public Property SequenceNumber() As Long
            Get
                ' CLng turns the decoded Double back into a Long. A wire value outside the Long
                ' range, or not a number, makes CLng throw OverflowException.
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_SequenceNumber)))
            End Get
            Set(ByVal Value As Long)
                ' The Long to Double conversion here is implicit under Option Strict Off. It does
                ' not fail, but it rounds values above 2^53 as described on the getter.
                _SequenceNumber = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        ''' <summary>
        ''' WsClassName returns trimmed text from offsets 164-178.
        ''' </summary>
        Public Property WsClassName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_WsClassName))
            End Get
            Set(ByVal Value As String)
                ' Fifteen characters are kept; "" becomes fifteen spaces.
                _WsClassName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property
        ''' <summary>
        ''' MemberType at offsets 184-185.
        ''' </summary>
        Public Property MemberType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MemberType)
            End Get
            Set(ByVal Value As Short)
                _MemberType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' TradingDate is the raw swapped integer from offsets 188-191; it is not converted to a
        ''' Date.
        ''' </summary>
        Public Property TradingDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TradingDate)
            End Get
            Set(ByVal Value As Integer)
                _TradingDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

#End Region '------------End of Property Declerations-----------------
    End Structure

    '*******BROKER SIGN ON RESPONSE*************
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MS_SIGNON_RESP_NM
        ''' <summary>
        ''' This response uses Pack:=1. Through ClearingStatus at offset 186 it still lines up byte
        ''' for byte with MS_SIGNON_REQ_NM. Reserved2 (52) spans the request's HostSwitch, Colour
        ''' and Reserved2 (1+50+1). Reserved3 (16) spans WsClassName and cFiller (15+1). With no pad
        ''' byte, TradingDate sits at 187 rather than 188, and the fields total 191 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-39, the same as in the request.
        ''' </summary>
        Private _UserId As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _Password() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _NewPassword() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Private _TraderName() As Byte
        ''' <summary>
        ''' Offsets 82-85. This field is private here, while the request makes the matching field
        ''' Public, so it is reached only through LastPasswordChangeDate.
        ''' </summary>
        Private _LastPasswordChangeDate As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
        ''' <summary>
        ''' Offset 91, a raw byte that keeps BranchId at 92.
        ''' </summary>
        Public Reserved1 As Byte
        Private _BranchId As Short
        ''' <summary>
        ''' Offsets 94-97.
        ''' </summary>
        Private _VersionNumber As Integer
        ''' <summary>
        ''' EndTime occupies offset 98, the same bytes as Batch2StartTime in the sign-on request.
        ''' </summary>
        Private _EndTime As Integer
        ''' <summary>
        ''' Offsets 102-153.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=52)> Private _Reserved2() As Byte
        ''' <summary>
        ''' Offsets 154-155.
        ''' </summary>
        Private _UserType As Short
        ''' <summary>
        ''' Public raw field holding the swapped bit pattern of a Double. Use SequenceNumber to get
        ''' a usable number.
        ''' </summary>
        Public _SequenceNumber As Long
        ''' <summary>
        ''' Offsets 164-179.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)> Private _Reserved3() As Byte
        ''' <summary>
        ''' Offset 180, a raw byte.
        ''' </summary>
        Public BrokerStatus As Byte
        ''' <summary>
        ''' Offset 181, a raw byte.
        ''' </summary>
        Public ShowIndex As Byte
        ''' <summary>
        ''' Offsets 182-183, the same place as in the request.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_BROKER_ELIGIBILITY_PER_MKT As ST_BROKER_ELIGIBILITY_PER_MARKET
        ''' <summary>
        ''' Offsets 184-185.
        ''' </summary>
        Private _MemberType As Short
        ''' <summary>
        ''' Offset 186. With Pack:=1 no pad byte follows, so TradingDate starts right after it.
        ''' </summary>
        Public ClearingStatus As Byte
        ''' <summary>
        ''' Offsets 187-190. A buffer laid out like MS_SIGNON_REQ_NM has this value one byte further
        ''' on, at 188, so one layout cannot read the other's TradingDate.
        ''' </summary>
        Private _TradingDate As Integer

#Region "Properties"
        ''' <summary>
        ''' UserId reads the same bytes as the request's UserId, offsets 38-39.
        ''' </summary>
        Public Property UserId() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_UserId)
            End Get
            Set(ByVal Value As Short)
                _UserId = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Password follows the request's rules: eight characters, space padded, trimmed on read.
        ''' </summary>
        Public Property Password() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Password))
            End Get
            Set(ByVal Value As String)
                _Password = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property NewPassword() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NewPassword))
            End Get
            Set(ByVal Value As String)
                _NewPassword = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property TraderName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TraderName))
            End Get
            Set(ByVal Value As String)
                _TraderName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(27).Remove(26))
            End Set
        End Property
        ''' <summary>
        ''' Raw swapped integer at offsets 82-85, with no date conversion.
        ''' </summary>
        Public Property LastPasswordChangeDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastPasswordChangeDate)
            End Get
            Set(ByVal Value As Integer)
                _LastPasswordChangeDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BrokerId reads trimmed text from offsets 86-90.
        ''' </summary>
        Public Property BrokerId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerId))
            End Get
            Set(ByVal Value As String)
                _BrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property BranchId() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BranchId)
            End Get
            Set(ByVal Value As Short)
                _BranchId = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' VersionNumber at offsets 94-97; any value round-trips exactly.
        ''' </summary>
        Public Property VersionNumber() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VersionNumber)
            End Get
            Set(ByVal Value As Integer)
                _VersionNumber = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' EndTime at offsets 98-101 is a raw integer; the property does no time conversion.
        ''' </summary>
        Public Property EndTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_EndTime)
            End Get
            Set(ByVal Value As Integer)
                _EndTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Reserved2 returns the 52 bytes as trimmed text, so a response that carries data there
        ''' shows it as one run of characters.
        ''' </summary>
        Public Property Reserved2() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal Value As String)
                ' Reserved2 is 52 bytes long because it spans three fields of the request layout.
                _Reserved2 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(53).Remove(52))
            End Set
        End Property
        ''' <summary>
        ''' UserType at offsets 154-155.
        ''' </summary>
        Public Property UserType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_UserType)
            End Get
            Set(ByVal Value As Short)
                _UserType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' SequenceNumber decodes the Double bit pattern the same way as
        ''' MS_SIGNON_REQ_NM.SequenceNumber, with the same rounding and overflow limits.
        ''' </summary>
        Public Property SequenceNumber() As Long
            Get
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_SequenceNumber)))
            End Get
            Set(ByVal Value As Long)
                _SequenceNumber = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        ''' <summary>
        ''' Reserved3 returns sixteen trimmed characters from offsets 164-179.
        ''' </summary>
        Public Property Reserved3() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved3))
            End Get
            Set(ByVal Value As String)
                ' Sixteen characters are kept.
                _Reserved3 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(17).Remove(16))
            End Set
        End Property
        ''' <summary>
        ''' MemberType at offsets 184-185.
        ''' </summary>
        Public Property MemberType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MemberType)
            End Get
            Set(ByVal Value As Short)
                _MemberType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Under this layout TradingDate reads offsets 187-190.
        ''' </summary>
        Public Property TradingDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TradingDate)
            End Get
            Set(ByVal Value As Integer)
                _TradingDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

#End Region '------------End of Property Declerations-----------------
    End Structure
    ''' <summary>
    ''' ST_MARKET_STATUS_NM is four swapped Shorts, 8 bytes with no padding. It appears three times
    ''' in a row in the system-information and local-database messages.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_MARKET_STATUS_NM
        ''' <summary>
        ''' Block offset 0. For the first block in MS_SYSTEM_INFO_DATA_NM this lands at message
        ''' offset 38.
        ''' </summary>
        Private _Normal As Short
        ''' <summary>
        ''' Block offset 2.
        ''' </summary>
        Private _Oddlot As Short
        ''' <summary>
        ''' Block offset 4.
        ''' </summary>
        Private _Spot As Short
        ''' <summary>
        ''' Block offset 6, the last two bytes of the block.
        ''' </summary>
        Private _Auction As Short
#Region "Properties"
        ''' <summary>
        ''' The blocks are Public fields of their parent structures, so info.ST_MARKET_STATUS.Normal
        ''' = 2 changes info in place. A copy taken into a separate variable changes only that copy.
        ''' </summary>
        Public Property Normal() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Normal)
            End Get
            Set(ByVal Value As Short)
                _Normal = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Wire bytes 00 01 read as 1.
        ''' </summary>
        Public Property Oddlot() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Oddlot)
            End Get
            Set(ByVal Value As Short)
                _Oddlot = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Spot at block offset 4; the value is a plain swapped Short.
        ''' </summary>
        Public Property Spot() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Spot)
            End Get
            Set(ByVal Value As Short)
                _Spot = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Auction at block offset 6; the value is a plain swapped Short.
        ''' </summary>
        Public Property Auction() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Auction)
            End Get
            Set(ByVal Value As Short)
                _Auction = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region '------------End of Property Declerations-----------------
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_SYSTEM_INFO_DATA_NM
        ''' <summary>
        ''' The header is 38 bytes and the three status blocks take 24 (38-61). Reserved sits at 62,
        ''' and Pack:=2 inserts a hidden byte at 63 so MarketIndex starts at 64. The fields end with
        ''' RiskFreeInterestRate at 100-103, for a total of 104 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-45.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_MARKET_STATUS As ST_MARKET_STATUS_NM
        ''' <summary>
        ''' Offsets 46-53.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_EX_MARKET_STATUS As ST_MARKET_STATUS_NM
        ''' <summary>
        ''' Offsets 54-61.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_PL_MARKET_STATUS As ST_MARKET_STATUS_NM
        ''' <summary>
        ''' Offset 62, a raw byte with no property. Without it the hidden pad at 63 would still keep
        ''' MarketIndex at 64, but the byte layout would change.
        ''' </summary>
        Public Reserved As Byte
        ''' <summary>
        ''' Offsets 64-67, after the hidden pad byte at 63.
        ''' </summary>
        Private _MarketIndex As Integer
        ''' <summary>
        ''' Offsets 68-69.
        ''' </summary>
        Private _DefaultSettlementPeriodNormal As Short
        ''' <summary>
        ''' Offsets 70-71.
        ''' </summary>
        Private _DefaultSettlementPeriodSpot As Short
        ''' <summary>
        ''' Offsets 72-73.
        ''' </summary>
        Private _DefaultSettlementPeriodAuction As Short
        ''' <summary>
        ''' Offsets 74-75.
        ''' </summary>
        Private _CompetitorPeriod As Short
        ''' <summary>
        ''' Offsets 76-77.
        ''' </summary>
        Private _SolicitorPeriod As Short
        ''' <summary>
        ''' Offsets 78-79.
        ''' </summary>
        Private _WarningPercent As Short
        ''' <summary>
        ''' Offsets 80-81.
        ''' </summary>
        Private _VolumeFreezePercent As Short
        ''' <summary>
        ''' This 4-byte reserved block has no accessor. In a freshly declared instance the array is
        ''' Nothing until marshalling fills it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _Reserved() As Byte
        ''' <summary>
        ''' Offsets 86-89.
        ''' </summary>
        Private _BoardLotQuantity As Integer
        ''' <summary>
        ''' TickSize is the raw integer with no division by 100, unlike the Price properties in the
        ''' order layouts.
        ''' </summary>
        Private _TickSize As Integer
        ''' <summary>
        ''' Offsets 94-95.
        ''' </summary>
        Private _MaximumGTCDays As Short
        ''' <summary>
        ''' Offsets 96-97: a two-byte read-only flag block with no alignment of its own.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_STOCK_ELIGIBLE_INDICATORS As ST_STOCK_ELIGIBLE_INDICATORS
        ''' <summary>
        ''' Offsets 98-99.
        ''' </summary>
        Private _DisclosedQuantityPercentAllowed As Short
        ''' <summary>
        ''' Offsets 100-103, the end of the layout.
        ''' </summary>
        Private _RiskFreeInterestRate As Integer

#Region "Properties"
        ''' <summary>
        ''' MarketIndex at offsets 64-67: wire bytes 00 00 00 01 give 1.
        ''' </summary>
        Public Property MarketIndex() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_MarketIndex)
            End Get
            Set(ByVal Value As Integer)
                _MarketIndex = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' Settlement periods are plain Shorts; no unit conversion is applied.
        ''' </summary>
        Public Property DefaultSettlementPeriodNormal() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_DefaultSettlementPeriodNormal)
            End Get
            Set(ByVal Value As Short)
                _DefaultSettlementPeriodNormal = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DefaultSettlementPeriodSpot() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_DefaultSettlementPeriodSpot)
            End Get
            Set(ByVal Value As Short)
                _DefaultSettlementPeriodSpot = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DefaultSettlementPeriodAuction() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_DefaultSettlementPeriodAuction)
            End Get
            Set(ByVal Value As Short)
                _DefaultSettlementPeriodAuction = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property CompetitorPeriod() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_CompetitorPeriod)
            End Get
            Set(ByVal Value As Short)
                _CompetitorPeriod = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property SolicitorPeriod() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_SolicitorPeriod)
            End Get
            Set(ByVal Value As Short)
                _SolicitorPeriod = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' WarningPercent returns the raw number with no scaling, so 5 means whatever the sender
        ''' put, not 0.05.
        ''' </summary>
        Public Property WarningPercent() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_WarningPercent)
            End Get
            Set(ByVal Value As Short)
                _WarningPercent = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property VolumeFreezePercent() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_VolumeFreezePercent)
            End Get
            Set(ByVal Value As Short)
                _VolumeFreezePercent = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BoardLotQuantity at offsets 86-89.
        ''' </summary>
        Public Property BoardLotQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_BoardLotQuantity)
            End Get
            Set(ByVal Value As Integer)
                _BoardLotQuantity = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' TickSize at offsets 90-93.
        ''' </summary>
        Public Property TickSize() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TickSize)
            End Get
            Set(ByVal Value As Integer)
                _TickSize = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property MaximumGTCDays() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MaximumGTCDays)
            End Get
            Set(ByVal Value As Short)
                _MaximumGTCDays = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedQuantityPercentAllowed() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedQuantityPercentAllowed)
            End Get
            Set(ByVal Value As Short)
                _DisclosedQuantityPercentAllowed = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' RiskFreeInterestRate is returned unscaled from offsets 100-103.
        ''' </summary>
        Public Property RiskFreeInterestRate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_RiskFreeInterestRate)
            End Get
            Set(ByVal Value As Integer)
                _RiskFreeInterestRate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

#End Region '------------End of Property Declerations-----------------
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_UPDATE_LOCAL_DATABASE_NM
        ''' <summary>
        ''' The header is followed by four Integers (38-53), RequestForOpenOrders at 54, Reserved at
        ''' 55 and the three status blocks at 56-79, for 80 bytes. The Reserved byte puts the status
        ''' Shorts on an even offset.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' The LastUpdate times are raw swapped integers; this structure does no date conversion.
        ''' </summary>
        Private _LastUpdateSecurityTime As Integer
        ''' <summary>
        ''' Offsets 42-45.
        ''' </summary>
        Private _LastUpdateParticipantTime As Integer
        ''' <summary>
        ''' Offsets 46-49.
        ''' </summary>
        Private _LastUpdateInstrumentTime As Integer
        ''' <summary>
        ''' Offsets 50-53.
        ''' </summary>
        Private _LastUpdateIndexTime As Integer
        ''' <summary>
        ''' Offset 54, a single ASCII character handled by RequestForOpenOrders.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _RequestForOpenOrders() As Byte
        ''' <summary>
        ''' Offset 55, a raw byte with no property.
        ''' </summary>
        Public Reserved As Byte
        ''' <summary>
        ''' Offsets 56-63.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_MARKET_STATUS As ST_MARKET_STATUS_NM
        ''' <summary>
        ''' Offsets 64-71.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_EX_MARKET_STATUS As ST_MARKET_STATUS_NM
        ''' <summary>
        ''' Offsets 72-79.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_PL_MARKET_STATUS As ST_MARKET_STATUS_NM

#Region "Properties"
        ''' <summary>
        ''' Zero reads the same in either byte order, so a zero time cannot show whether the swap
        ''' was skipped somewhere.
        ''' </summary>
        Public Property LastUpdateSecurityTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastUpdateSecurityTime)
            End Get
            Set(ByVal Value As Integer)
                _LastUpdateSecurityTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property LastUpdateParticipantTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastUpdateParticipantTime)
            End Get
            Set(ByVal Value As Integer)
                _LastUpdateParticipantTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property LastUpdateInstrumentTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastUpdateInstrumentTime)
            End Get
            Set(ByVal Value As Integer)
                _LastUpdateInstrumentTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property LastUpdateIndexTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastUpdateIndexTime)
            End Get
            Set(ByVal Value As Integer)
                _LastUpdateIndexTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property RequestForOpenOrders() As String
            Get
                ' The single byte is trimmed on read, so a space comes back as an empty string.
                Return Trim(System.Text.Encoding.ASCII.GetString(_RequestForOpenOrders))
            End Get
            Set(ByVal Value As String)
                ' Only one character is sent: "YES" becomes "Y" and an empty string becomes a
                ' single space.
                _RequestForOpenOrders = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
#End Region '------------End of Property Declerations-----------------
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure UPDATE_LDB_HEADER_NM 'pack(2)
        ''' <summary>
        ''' UPDATE_LDB_HEADER_NM is the 38-byte header plus 2 reserved bytes, 40 in all.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-39.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Reserved() As Byte
#Region "Properties"
        ''' <summary>
        ''' Reserved returns trimmed text, so two spaces read back as an empty string.
        ''' </summary>
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal Value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_MESSAGE_DOWNLOAD_NM
        ''' <summary>
        ''' After the header, 8 bytes are split 2+4+2 at offsets 38-45, the same trick as in
        ''' MSG_HDR_NM. SequenceNumber reads offsets 40-43, and the structure is 46 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-39, with no accessor.
        ''' </summary>
        Private _TimeStamp1 As Short
        ''' <summary>
        ''' Offsets 40-43, read and written through SequenceNumber.
        ''' </summary>
        Private _TimeStamp1a As Integer
        ''' <summary>
        ''' Offsets 44-45, with no accessor.
        ''' </summary>
        Private _TimeStamp1b As Short

#Region "Properties"
        Public Property SequenceNumber() As Integer
            Get
                ' Wire bytes 00 00 01 00 at offsets 40-43 give 256.
                Return IPAddress.NetworkToHostOrder(_TimeStamp1a)
            End Get
            Set(ByVal Value As Integer)
                ' Writing changes only offsets 40-43. The two bytes on each side keep their
                ' marshalled values, or stay zero in a new instance.
                _TimeStamp1a = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure CONTRACT_DESC_NM 'pack(2)
        ''' <summary>
        ''' CONTRACT_DESC_NM is 28 bytes: InstrumentName 0, Symbol 6, ExpiryDate 16, StrikePrice 20,
        ''' OptionType 24, CALevel 26. It is embedded in order entry, trade inquiry, spread order
        ''' and spread leg layouts, so its size fixes their offsets.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _InstrumentName() As Byte 'VARCHAR(6)   Instrument 
        ''' <summary>
        ''' Offsets 6-15.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte 'VARCHAR(10)
        ''' <summary>
        ''' Offsets 16-19, exposed by ExpiryDate as a raw integer.
        ''' </summary>
        Private _ExpiryDate As Integer 'LONG             Expiry date in Julian form 
        ''' <summary>
        ''' Offsets 20-23, holding hundredths as read by StrikePrice.
        ''' </summary>
        Private _StrikePrice As Integer 'LONG              For Options & Futures
        ''' <summary>
        ''' Offsets 24-25.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _OptionType() As Byte 'VARCHAR(2)
        ''' <summary>
        ''' Offsets 26-27, the last field of the 28-byte block.
        ''' </summary>
        Private _CALevel As Short
#Region "Properties"
        ''' <summary>
        ''' InstrumentName reads through Byte2String, while SEC_INFO_NM.InstrumentName decodes ASCII
        ''' and trims.
        ''' </summary>
        Public Property InstrumentName() As String
            Get
                Return Byte2String(_InstrumentName)
            End Get
            Set(ByVal Value As String)
                ' Six characters are kept: "ABCDEFG" becomes "ABCDEF", and "AB" becomes "AB    ".
                _InstrumentName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(7).Remove(6))
            End Set
        End Property
        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal Value As String)
                ' Ten characters are kept, padded with spaces.
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property ExpiryDate() As Integer
            Get
                ' ExpiryDate is returned as the raw swapped integer with no date conversion.
                Return IPAddress.NetworkToHostOrder(_ExpiryDate)
            End Get
            Set(ByVal Value As Integer)
                _ExpiryDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' StrikePrice travels as an Integer count of hundredths: 1500.5 is sent as 150050. CInt
        ''' rounds halves to even, so 0.125 gives 12.5, which becomes 12. Values above 21474836.47
        ''' overflow Integer and throw OverflowException.
        ''' </summary>
        Public Property StrikePrice() As Single
            Get
                ' The division by 100 is done in Double and then narrowed to Single. Single holds
                ' about seven significant digits, so above 167772.16 not every hundredth survives
                ' a round trip.
                Return IPAddress.NetworkToHostOrder(_StrikePrice) / 100
            End Get
            Set(ByVal Value As Single)
                ' Value*100 is computed as a Single before CInt. 99.99 is held as about
                ' 99.98999786, the product rounds to 9999, and 9999 is sent.
                _StrikePrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property OptionType() As String
            Get
                Return Byte2String(_OptionType)
            End Get
            Set(ByVal Value As String)
                ' Two characters are kept, so "C" becomes "C ".
                _OptionType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property CALevel() As Short
            Get
                ' CALevel is a plain swapped Short at offsets 26-27.
                Return IPAddress.NetworkToHostOrder(_CALevel)
            End Get
            Set(ByVal Value As Short)
                _CALevel = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region

    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ORDER_ENTRY_REQUEST_NM
        ''' <summary>
        ''' The order-entry request is 250 bytes. Key offsets: TokenNo 52, CONTRACT_DESC 54,
        ''' OrderType 92, BuySell 118, Price 140, ST_ORDER_FLAGS 164, Remarks 175, Settlor 200,
        ''' NNFfield 222, ClOrdID 230. Because of Pack:=1, nothing pads the layout except the
        ''' explicit filler and reserved bytes, which keep every Short and Integer on an even
        ''' offset.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offset 38, a single ASCII character.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ParticipantType() As Byte
        ''' <summary>
        ''' Offset 39, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved1() As Byte
        ''' <summary>
        ''' Offsets 40-41.
        ''' </summary>
        Private _CompetitorPeriod As Short
        ''' <summary>
        ''' Offsets 42-43.
        ''' </summary>
        Private _SolicitorPeriod As Short

        ''' <summary>
        ''' Offset 44, a single ASCII character.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ModCxlBy() As Byte

        ''' <summary>
        ''' Offset 45, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved2() As Byte
        ''' <summary>
        ''' Offsets 46-47.
        ''' </summary>
        Private _ReasonCode As Short
        ''' <summary>
        ''' Offsets 48-51. MS_SPD_OE_REQUEST_NM places StartAlpha and EndAlpha here.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _Reserved3() As Byte
        ''' <summary>
        ''' Offsets 52-53.
        ''' </summary>
        Private _TokenNo As Short
        ''' <summary>
        ''' Offsets 54-81. Under Pack:=1 the embedded structure starts right after TokenNo and keeps
        ''' its own 28-byte layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public CONTRACT_DESC As CONTRACT_DESC_NM
        ''' <summary>
        ''' Offsets 82-86.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _CounterPartyBrokerId() As Byte
        ''' <summary>
        ''' Fillerx1, the 3 FillerOptions1 bytes and Fillery1 add up to 5. That places OrderType at
        ''' the even offset 92 after the 5-byte CounterPartyBrokerId.
        ''' </summary>
        Public Fillerx1 As Byte
        ''' <summary>
        ''' Offsets 88-90, exposed as text through FillerOptions1.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _FillerOptions1() As Byte
        ''' <summary>
        ''' Offset 91, a raw byte.
        ''' </summary>
        Public Fillery1 As Byte
        ''' <summary>
        ''' Offsets 92-93.
        ''' </summary>
        Private _OrderType As Short
        ''' <summary>
        ''' Offsets 94-105.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _OrderNumber() As Byte 'broker order number
        ''' <summary>
        ''' Offsets 106-115.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AccountNumber() As Byte 'Account no of broker for which the trade was made
        ''' <summary>
        ''' Offsets 116-117.
        ''' </summary>
        Private _BookType As Short
        ''' <summary>
        ''' Offsets 118-119.
        ''' </summary>
        Private _BuySell As Short
        ''' <summary>
        ''' Offsets 120-123. The eleven Integers from here through _LastModified run back to back up
        ''' to offset 163.
        ''' </summary>
        Private _DisclosedVol As Integer
        ''' <summary>
        ''' Offsets 124-127.
        ''' </summary>
        Private _DisclosedVolRemaining As Integer
        ''' <summary>
        ''' Offsets 128-131.
        ''' </summary>
        Private _TotalVolRemaining As Integer
        ''' <summary>
        ''' Offsets 132-135.
        ''' </summary>
        Private _Volume As Integer
        ''' <summary>
        ''' Offsets 136-139.
        ''' </summary>
        Private _VolumeFilledToday As Integer
        ''' <summary>
        ''' Offsets 140-143.
        ''' </summary>
        Private _Price As Integer
        ''' <summary>
        ''' Offsets 144-147.
        ''' </summary>
        Private _TriggerPrice As Integer
        ''' <summary>
        ''' Offsets 148-151.
        ''' </summary>
        Private _GoodTillDate As Integer
        ''' <summary>
        ''' Offsets 152-155.
        ''' </summary>
        Private _EntryDateTime As Integer
        ''' <summary>
        ''' Offsets 156-159.
        ''' </summary>
        Private _MinFillAON As Integer
        ''' <summary>
        ''' Offsets 160-163.
        ''' </summary>
        Private _LastModified As Integer
        ''' <summary>
        ''' Offsets 164-165, raw flag bytes with no byte swap.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_ORDER_FLAGS As ST_ORDER_FLAGS
        ''' <summary>
        ''' Offsets 166-167.
        ''' </summary>
        Private _BranchId As Short
        ''' <summary>
        ''' Offsets 168-169.
        ''' </summary>
        Private _TraderId As Short
        ''' <summary>
        ''' Offsets 170-174.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
        ''' <summary>
        ''' Offsets 175-198. A field like Remarks.BrokerOrderID can be set in place through a
        ''' variable of this structure.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public Remarks As OrderRemarks
        ''' <summary>
        ''' Offset 199, a single ASCII character.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _OpenClose() As Byte 'TINYINT 1 no =1 close=2
        ''' <summary>
        ''' Offsets 200-211.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Settlor() As Byte
        ''' <summary>
        ''' Offsets 212-213.
        ''' </summary>
        Private _ProClient As Short
        ''' <summary>
        ''' Offsets 214-215.
        ''' </summary>
        Private _SettlementPeriod As Short
        ''' <summary>
        ''' Offset 216.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _CoverUncover() As Byte 'TINYINT no =1 Cover=2
        ''' <summary>
        ''' Offset 217.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _GiveupFlag() As Byte 'TINYINT no=1 GiveUP=2
        ''' <summary>
        ''' _Flag and _Reserved4 have no property. They only hold their byte positions, 218 and 219,
        ''' ahead of _Reserved5.
        ''' </summary>
        Private _Flag As Byte
        ''' <summary>
        ''' Offset 219.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved4() As Byte 'tinyint
        ''' <summary>
        ''' Offsets 220-221.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Reserved5() As Byte 'tinyint
        ''' <summary>
        ''' The 8 bytes hold a Double bit pattern, read and written through NNFField. Integers up to
        ''' 2^53 survive the round trip exactly.
        ''' </summary>
        Private _NNFfield As Long
        ''' <summary>
        ''' Offsets 230-249, the end of the layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClOrdID() As Byte

#Region "Properties"
        ''' <summary>
        ''' ParticipantType reads its one byte through Byte2String.
        ''' </summary>
        Public Property ParticipantType() As String
            Get
                Return Byte2String(_ParticipantType)
            End Get
            Set(ByVal Value As String)
                ' One character is kept, so an empty string becomes a single space.
                _ParticipantType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' ModCxlBy reads the single byte at offset 44.
        ''' </summary>
        Public Property ModCxlBy() As String
            Get
                Return Byte2String(_ModCxlBy)
            End Get
            Set(ByVal Value As String)
                _ModCxlBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' CompetitorPeriod at offsets 40-41: wire bytes 00 0A read as 10.
        ''' </summary>
        Public Property CompetitorPeriod() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_CompetitorPeriod)
            End Get
            Set(ByVal Value As Short)
                _CompetitorPeriod = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property SolicitorPeriod() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_SolicitorPeriod)
            End Get
            Set(ByVal Value As Short)
                _SolicitorPeriod = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' ReasonCode at offsets 46-47.
        ''' </summary>
        Public Property ReasonCode() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_ReasonCode)
            End Get
            Set(ByVal Value As Short)
                _ReasonCode = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Reserved3 is exposed as four ASCII characters at offsets 48-51.
        ''' </summary>
        Public Property Reserved3() As String
            Get
                Return Byte2String(_Reserved3)
            End Get
            Set(ByVal Value As String)
                ' Four characters are kept.
                _Reserved3 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(5).Remove(4))
            End Set
        End Property
        Public Property TokenNo() As Short
            Get
                ' TokenNo is a signed Short, so tokens above 32767 read back as negative numbers.
                Return IPAddress.NetworkToHostOrder(_TokenNo)
            End Get
            Set(ByVal Value As Short)
                _TokenNo = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' CounterPartyBrokerId at offsets 82-86.
        ''' </summary>
        Public Property CounterPartyBrokerId() As String
            Get
                Return Byte2String(_CounterPartyBrokerId)
            End Get
            Set(ByVal Value As String)
                _CounterPartyBrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' The three filler bytes at 88-90 are exposed as text, while Fillerx1 and Fillery1 on
        ''' either side stay raw public bytes.
        ''' </summary>
        Public Property FillerOptions1() As String
            Get
                Return Byte2String(_FillerOptions1)
            End Get
            Set(ByVal Value As String)
                _FillerOptions1 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
        ''' <summary>
        ''' OrderType at offsets 92-93.
        ''' </summary>
        Public Property OrderType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_OrderType)
            End Get
            Set(ByVal Value As Short)
                _OrderType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OrderNumber() As String
            Get
                Return Byte2String(_OrderNumber)
            End Get
            Set(ByVal Value As String)
                ' OrderNumber is 12 ASCII characters, padded with spaces. A longer order number
                ' keeps only its first 12 characters.
                _OrderNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' AccountNumber at offsets 106-115.
        ''' </summary>
        Public Property AccountNumber() As String
            Get
                Return Byte2String(_AccountNumber)
            End Get
            Set(ByVal Value As String)
                ' Ten characters are kept.
                _AccountNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        ''' <summary>
        ''' BookType at offsets 116-117.
        ''' </summary>
        Public Property BookType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BookType)
            End Get
            Set(ByVal Value As Short)
                _BookType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BuySell at offsets 118-119 is a plain Short. Which numbers mean buy and sell is not set
        ''' in this structure.
        ''' </summary>
        Public Property BuySell() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BuySell)
            End Get
            Set(ByVal Value As Short)
                _BuySell = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' DisclosedVol at offsets 120-123. Volumes are whole numbers and are not scaled.
        ''' </summary>
        Public Property DisclosedVol() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVol)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVol = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' DisclosedVolRemaining at offsets 124-127.
        ''' </summary>
        Public Property DisclosedVolRemaining() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVolRemaining)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVolRemaining = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' TotalVolRemaining at offsets 128-131.
        ''' </summary>
        Public Property TotalVolRemaining() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TotalVolRemaining)
            End Get
            Set(ByVal Value As Integer)
                _TotalVolRemaining = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Volume at offsets 132-135: wire bytes 00 00 00 64 give 100.
        ''' </summary>
        Public Property Volume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Volume)
            End Get
            Set(ByVal Value As Integer)
                _Volume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' VolumeFilledToday at offsets 136-139.
        ''' </summary>
        Public Property VolumeFilledToday() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VolumeFilledToday)
            End Get
            Set(ByVal Value As Integer)
                _VolumeFilledToday = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property Price() As Single
            Get
                ' Price is an Integer count of hundredths: 2450.75 is sent as 245075. The
                ' rounding, overflow and Single precision limits noted on
                ' CONTRACT_DESC_NM.StrikePrice apply here and to every other /100 property.
                Return IPAddress.NetworkToHostOrder(_Price) / 100
            End Get
            Set(ByVal Value As Single)
                _Price = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        ''' <summary>
        ''' TriggerPrice at offsets 144-147 uses the same hundredths encoding as Price.
        ''' </summary>
        Public Property TriggerPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_TriggerPrice) / 100
            End Get
            Set(ByVal Value As Single)
                ' 0 stays 0, and 10.05 becomes 1005 because the Single product 1005.00002 rounds
                ' to the nearest integer.
                _TriggerPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        ''' <summary>
        ''' GoodTillDate at offsets 148-151 is a raw integer; no date conversion is done.
        ''' </summary>
        Public Property GoodTillDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_GoodTillDate)
            End Get
            Set(ByVal Value As Integer)
                _GoodTillDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' EntryDateTime at offsets 152-155 is raw.
        ''' </summary>
        Public Property EntryDateTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_EntryDateTime)
            End Get
            Set(ByVal Value As Integer)
                _EntryDateTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' MinFillAON at offsets 156-159.
        ''' </summary>
        Public Property MinFillAON() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_MinFillAON)
            End Get
            Set(ByVal Value As Integer)
                _MinFillAON = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' LastModified at offsets 160-163 is raw.
        ''' </summary>
        Public Property LastModified() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastModified)
            End Get
            Set(ByVal Value As Integer)
                _LastModified = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' BranchId at offsets 166-167.
        ''' </summary>
        Public Property BranchId() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BranchId)
            End Get
            Set(ByVal Value As Short)
                _BranchId = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' TraderId at offsets 168-169.
        ''' </summary>
        Public Property TraderId() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TraderId)
            End Get
            Set(ByVal Value As Short)
                _TraderId = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BrokerId at offsets 170-174.
        ''' </summary>
        Public Property BrokerId() As String
            Get
                Return Byte2String(_BrokerId)
            End Get
            Set(ByVal Value As String)
                _BrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' OpenClose writes the ASCII code of its first character, so "1" puts byte 49 at offset
        ''' 199, not the binary value 1.
        ''' </summary>
        Public Property OpenClose() As String
            Get
                Return Byte2String(_OpenClose)
            End Get
            Set(ByVal Value As String)
                _OpenClose = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Settlor at offsets 200-211.
        ''' </summary>
        Public Property Settlor() As String
            Get
                Return Byte2String(_Settlor)
            End Get
            Set(ByVal Value As String)
                _Settlor = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' ProClient at offsets 212-213.
        ''' </summary>
        Public Property ProClient() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_ProClient)
            End Get
            Set(ByVal Value As Short)
                _ProClient = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' SettlementPeriod at offsets 214-215.
        ''' </summary>
        Public Property SettlementPeriod() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_SettlementPeriod)
            End Get
            Set(ByVal Value As Short)
                _SettlementPeriod = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' CoverUncover at offset 216 is text, so "2" becomes byte 50.
        ''' </summary>
        Public Property CoverUncover() As String
            Get
                Return Byte2String(_CoverUncover)
            End Get
            Set(ByVal Value As String)
                _CoverUncover = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' GiveupFlag at offset 217 follows the same text rule.
        ''' </summary>
        Public Property GiveupFlag() As String
            Get
                Return Byte2String(_GiveupFlag)
            End Get
            Set(ByVal Value As String)
                _GiveupFlag = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' Reserved5 is two characters at offsets 220-221.
        ''' </summary>
        Public Property Reserved5() As String
            Get
                Return Byte2String(_Reserved5)
            End Get
            Set(ByVal Value As String)
                _Reserved5 = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' NNFField reads offsets 222-229 as a Double bit pattern. Bits 0x408F400000000000 decode
        ''' to 1000.0 and then to 1000.
        ''' </summary>
        Public Property NNFField() As Long
            Get
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_NNFfield)))
            End Get
            Set(ByVal Value As Long)
                ' NNFField and the Long-to-Double step round any value above 2^53, so the number
                ' received may differ from the one set.
                _NNFfield = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property

        ''' <summary>
        ''' ClOrdID at offsets 230-249.
        ''' </summary>
        Public Property ClOrdID() As String
            Get
                Return Byte2String(_ClOrdID)
            End Get
            Set(ByVal Value As String)
                ' Twenty characters are kept, and a longer id is cut.
                _ClOrdID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

#End Region

    End Structure

    ''' <summary>
    ''' OrderRemarks is 24 bytes of byte arrays only, so it has no alignment. It sits at offset 175
    ''' in both order-entry layouts.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure OrderRemarks

        ''' <summary>
        ''' Offsets 0-9, holding the order id as decimal text.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _BrokerOrderID() As Byte
        ''' <summary>
        ''' Offsets 10-23.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=14)> Private _Filler() As Byte

#Region "Properties"
        Public Property BrokerOrderID() As Integer
            Get
                ' Byte2String and Conv2Int decide how blank or non-numeric text is read. Only the
                ' 10-character text form is defined by this structure.
                Return Conv2Int(Byte2String(_BrokerOrderID))
            End Get
            Set(ByVal Value As Integer)
                ' The number is written as left-aligned decimal text with trailing spaces: 4521
                ' becomes "4521      ". Integer.MinValue is 11 characters and is cut to
                ' "-214748364".
                _BrokerOrderID = System.Text.Encoding.ASCII.GetBytes(CStr(Value).PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' Filler returns the fourteen bytes through Byte2String.
        ''' </summary>
        Public Property Filler() As String
            Get
                Return Byte2String(_Filler)
            End Get
            Set(ByVal Value As String)
                ' Fourteen characters are kept.
                _Filler = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(15).Remove(14))
            End Set
        End Property
#End Region
        ''' <summary>
        ''' These column names are in the same order as the values ToString emits, so the two can
        ''' serve as a CSV header and row.
        ''' </summary>
        Public Function Header() As String
            ' Assigning to the function name sets the return value, so the function returns this
            ' text.
            Header = "BOI,Filler"
        End Function
        ''' <summary>
        ''' ToString reads BrokerOrderID through its getter, so Conv2Int's handling of blank text
        ''' also affects the first column.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' A comma inside Filler would add an extra column relative to Header.
            ToString = Conv2Str(BrokerOrderID) & "," & Filler
        End Function

    End Structure
#End Region

    '*******************************************TRADE STRUCTURES*****************************
    '*************TRADE INQUIRY***************EXCHANGE TO BROKER/SUBBROKER/TRADER**0Bh
    'data in response to inquiry by the user
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_TRADE_INQ_DATA_NM 'pack(2)
        ''' <summary>
        ''' The trade-inquiry data is 174 bytes: Token 38, CONTRACT_DESC 40, FillNumber 68,
        ''' FillQuantity 78, FillPrice 82, NewVolume 88, TraderId 102, the account numbers 106 and
        ''' 116, the participants 126 and 138, the four flag bytes 150-153, ClOrdID 154. The
        ''' single-byte fields come in pairs, so no hidden padding is needed.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-39.
        ''' </summary>
        Private _TokenNo As Short
        ''' <summary>
        ''' Offsets 40-67.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public CONTRACT_DESC As CONTRACT_DESC_NM
        ''' <summary>
        ''' Offsets 68-77.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _FillNumber() As Byte
        ''' <summary>
        ''' Offsets 78-81.
        ''' </summary>
        Private _FillQuantity As Integer
        ''' <summary>
        ''' Offsets 82-85.
        ''' </summary>
        Private _FillPrice As Integer
        ''' <summary>
        ''' Offset 86, a raw byte.
        ''' </summary>
        Public MktType As Byte
        ''' <summary>
        ''' Offset 87, a raw byte.
        ''' </summary>
        Public BuyOpenClose As Byte
        ''' <summary>
        ''' Offsets 88-91.
        ''' </summary>
        Private _NewVolume As Integer
        ''' <summary>
        ''' Offsets 92-96.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BuyBrokerId() As Byte
        ''' <summary>
        ''' Offsets 97-101.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _SellBrokerId() As Byte
        ''' <summary>
        ''' Offsets 102-103.
        ''' </summary>
        Private _TraderId As Short
        ''' <summary>
        ''' Offset 104, a raw byte.
        ''' </summary>
        Public RequestedBy As Byte
        ''' <summary>
        ''' Offset 105, a raw byte.
        ''' </summary>
        Public SellOpenClose As Byte
        ''' <summary>
        ''' Offsets 106-115.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _BuyAccountNumber() As Byte
        ''' <summary>
        ''' Offsets 116-125.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _SellAccountNumber() As Byte
        ''' <summary>
        ''' Offsets 126-137.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _BuyParticipant() As Byte
        ''' <summary>
        ''' Offsets 138-149.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _SellParticipant() As Byte
        ''' <summary>
        ''' Offset 150; this and the next three bytes are raw and have no property.
        ''' </summary>
        Public BuyCoverUncover As Byte
        ''' <summary>
        ''' Offset 151.
        ''' </summary>
        Public SellCoverUncover As Byte
        ''' <summary>
        ''' Offset 152.
        ''' </summary>
        Public BuyGiveupFlag As Byte
        ''' <summary>
        ''' Offset 153.
        ''' </summary>
        Public SellGiveupFlag As Byte
        ''' <summary>
        ''' Offsets 154-173, the end of the layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClOrdID() As Byte
#Region "Properties"
        ''' <summary>
        ''' TokenNo at offsets 38-39: wire bytes 00 2A read as 42.
        ''' </summary>
        Public Property TokenNo() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TokenNo)
            End Get
            Set(ByVal Value As Short)
                _TokenNo = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' FillNumber reads its ten bytes through Byte2String.
        ''' </summary>
        Public Property FillNumber() As String
            Get
                Return Byte2String(_FillNumber)
            End Get
            Set(ByVal Value As String)
                _FillNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' FillQuantity is an unscaled whole number.
        ''' </summary>
        Public Property FillQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_FillQuantity)
            End Get
            Set(ByVal Value As Integer)
                _FillQuantity = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property FillPrice() As Integer
            Get
                ' FillPrice is the raw integer with no division by 100, unlike Price in
                ' ORDER_ENTRY_REQUEST_NM.
                Return IPAddress.NetworkToHostOrder(_FillPrice)
            End Get
            Set(ByVal Value As Integer)
                _FillPrice = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' NewVolume at offsets 88-91.
        ''' </summary>
        Public Property NewVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_NewVolume)
            End Get
            Set(ByVal Value As Integer)
                _NewVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BuyBrokerId returns trimmed text from offsets 92-96.
        ''' </summary>
        Public Property BuyBrokerId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BuyBrokerId))
            End Get
            Set(ByVal Value As String)
                ' Broker ids are 5 ASCII characters; longer text is cut.
                _BuyBrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' Sell_Broker_Id reads the five bytes at offsets 97-101.
        ''' </summary>
        Public Property Sell_Broker_Id() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SellBrokerId))
            End Get
            Set(ByVal Value As String)
                _SellBrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property TraderId() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TraderId)
            End Get
            Set(ByVal Value As Short)
                _TraderId = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' BuyAccountNumber returns trimmed text from offsets 106-115.
        ''' </summary>
        Public Property BuyAccountNumber() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BuyAccountNumber))
            End Get
            Set(ByVal Value As String)
                _BuyAccountNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property SellAccountNumber() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SellAccountNumber))
            End Get
            Set(ByVal Value As String)
                _SellAccountNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' BuyParticipant returns trimmed text from offsets 126-137, twelve characters.
        ''' </summary>
        Public Property BuyParticipant() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BuyParticipant))
            End Get
            Set(ByVal Value As String)
                _BuyParticipant = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property

        Public Property SellParticipant() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_SellParticipant))
            End Get
            Set(ByVal Value As String)
                _SellParticipant = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' ClOrdID reads through Byte2String, not Trim.
        ''' </summary>
        Public Property ClOrdID() As String
            Get
                Return Byte2String(_ClOrdID)
            End Get
            Set(ByVal Value As String)
                _ClOrdID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure SPD_SEC_INFO
        ''' <summary>
        ''' A spread leg takes 78 bytes: Token 0, CONTRACT_DESC 2, OpBrokerId 30, Fillerx 35,
        ''' OrderType 36, the volumes and prices from 40, ST_ORDER_FLAGS 72, then OpenClose,
        ''' CoverUnCover, GiveUpFlag and FillerY at 74-77.
        ''' </summary>
        Private _Token As Short
        ''' <summary>
        ''' Offsets 2-29.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public CONTRACT_DESC As CONTRACT_DESC_NM
        ''' <summary>
        ''' Offsets 30-34.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _OpBrokerId() As Byte 'broker id for which the trade was entered
        ''' <summary>
        ''' Fillerx follows the 5-byte OpBrokerId, which puts OrderType at the even offset 36.
        ''' </summary>
        Public Fillerx As Byte
        ''' <summary>
        ''' Offsets 36-37.
        ''' </summary>
        Private _OrderType As Short
        ''' <summary>
        ''' Offsets 38-39.
        ''' </summary>
        Private _BuySell As Short
        ''' <summary>
        ''' Offsets 40-43.
        ''' </summary>
        Private _DisclosedVol As Integer

        ''' <summary>
        ''' Offsets 44-47.
        ''' </summary>
        Private _DisclosedVolRemaining As Integer 'updated with every trade
        ''' <summary>
        ''' Offsets 48-51.
        ''' </summary>
        Private _TotalVolRemaining As Integer

        ''' <summary>
        ''' Offsets 52-55.
        ''' </summary>
        Private _Volume As Integer
        ''' <summary>
        ''' Offsets 56-59.
        ''' </summary>
        Private _VolumeFilledToday As Integer 'incremented with every trade
        ''' <summary>
        ''' Offsets 60-63, in hundredths.
        ''' </summary>
        Private _Price As Integer
        ''' <summary>
        ''' Offsets 64-67, in hundredths.
        ''' </summary>
        Private _TriggerPrice As Integer
        ''' <summary>
        ''' Offsets 68-71.
        ''' </summary>
        Private _MinFillAon As Integer

        ''' <summary>
        ''' Offsets 72-73.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_ORDER_FLAGS As ST_ORDER_FLAGS

        '--------------------------------------
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _OpenClose() As Byte
        ''' <summary>
        ''' Offset 75.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ConverUnCover() As Byte
        ''' <summary>
        ''' Offset 76.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _GiveUpFlag() As Byte
        ''' <summary>
        ''' Offset 77, the last byte of the 78-byte leg.
        ''' </summary>
        Public FillerY As Byte
#Region "Properties"
        ''' <summary>
        ''' Token at leg offsets 0-1. In MS_SPD_OE_REQUEST_NM this is message offset 234 for Leg2
        ''' and 312 for Leg3.
        ''' </summary>
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' OpBrokerId trims ASCII here, whereas MS_SPD_OE_REQUEST_NM.OpBrokerId reads through
        ''' Byte2String.
        ''' </summary>
        Public Property OpBrokerId() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OpBrokerId))
            End Get
            Set(ByVal Value As String)
                _OpBrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property OrderType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_OrderType)
            End Get
            Set(ByVal Value As Short)
                _OrderType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BuySell() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BuySell)
            End Get
            Set(ByVal Value As Short)
                _BuySell = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property DisclosedVol() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVol)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVol = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedVolRemaining() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVolRemaining)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVolRemaining = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property TotalVolRemaining() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TotalVolRemaining)
            End Get
            Set(ByVal Value As Integer)
                _TotalVolRemaining = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Volume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Volume)
            End Get
            Set(ByVal Value As Integer)
                _Volume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property VolumeFilledToday() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VolumeFilledToday)
            End Get
            Set(ByVal Value As Integer)
                _VolumeFilledToday = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Price at leg offsets 60-63 is in hundredths: 10.5 is sent as 1050.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_Price) / 100
            End Get
            Set(ByVal Value As Single)
                _Price = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property TriggerPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_TriggerPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _TriggerPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property MinFillAon() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_MinFillAon)
            End Get
            Set(ByVal Value As Integer)
                _MinFillAon = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' OpenClose at leg offset 74 is one ASCII character, so "1" becomes byte 49.
        ''' </summary>
        Public Property OpenClose() As String
            Get
                Return Byte2String(_OpenClose)
            End Get
            Set(ByVal Value As String)
                _OpenClose = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property CoverUnCover() As String
            Get
                Return Byte2String(_ConverUnCover)
            End Get
            Set(ByVal Value As String)
                _ConverUnCover = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property GiveUpFlag() As String
            Get
                Return Byte2String(_GiveUpFlag)
            End Get
            Set(ByVal Value As String)
                _GiveUpFlag = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_SPD_OE_REQUEST_NM
        ''' <summary>
        ''' Through offset 229 the spread request uses the same offsets as ORDER_ENTRY_REQUEST_NM,
        ''' with StartAlpha and EndAlpha at 48-51 in place of Reserved3. After that come PriceDiff
        ''' at 230, the two 78-byte legs at 234 and 312, and ClOrdID at 390, for 410 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offset 38, a single ASCII character.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ParticipantType() As Byte
        ''' <summary>
        ''' Offset 39, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Filler() As Byte
        ''' <summary>
        ''' Many fields in this structure are Public raw values with an underscore prefix. Their
        ''' matching properties do the byte swapping, and direct assignment skips it.
        ''' </summary>
        Public _CompetitorPeriod As Short
        ''' <summary>
        ''' Offsets 42-43, raw network order.
        ''' </summary>
        Public _SolicitorPeriod As Short
        ''' <summary>
        ''' Offset 44.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ModCxlBy() As Byte
        ''' <summary>
        ''' Offset 45, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Filler9() As Byte
        ''' <summary>
        ''' Offsets 46-47, raw.
        ''' </summary>
        Public _ReasonCode As Short
        ''' <summary>
        ''' Offsets 48-49.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _StartAlpha() As Byte
        ''' <summary>
        ''' Offsets 50-51.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _EndAlpha() As Byte
        ''' <summary>
        ''' Offsets 52-53, raw.
        ''' </summary>
        Public _Token As Short
        ''' <summary>
        ''' Offsets 54-81.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public CONTRACT_DESC2 As CONTRACT_DESC_NM
        ''' <summary>
        ''' Offsets 82-86.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _OpBrokerId() As Byte 'broker id for which the trade was entered
        ''' <summary>
        ''' Offset 87, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Fillerx() As Byte
        ''' <summary>
        ''' Offsets 88-90, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _FillerOptions() As Byte
        ''' <summary>
        ''' Offset 91, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Fillery() As Byte
        ''' <summary>
        ''' Offsets 92-93, raw.
        ''' </summary>
        Public _OrderType As Short
        ''' <summary>
        ''' Offsets 94-105.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _OrderNumber() As Byte 'broker order number
        ''' <summary>
        ''' Offsets 106-115.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AccountNumber() As Byte 'Account no of broker for which the trade was made
        ''' <summary>
        ''' Offsets 116-117, raw.
        ''' </summary>
        Public _BookType As Short
        ''' <summary>
        ''' Offsets 118-119, raw.
        ''' </summary>
        Public _BuySell As Short
        ''' <summary>
        ''' Offsets 120-123. Writing _DisclosedVol = 100 directly skips the swap, so on a
        ''' little-endian host the Volume-style getter would read 1677721600.
        ''' </summary>
        Public _DisclosedVol As Integer
        Public _DisclosedVolRemaining As Integer 'updated with every trade
        Public _TotalVolRemaining As Integer
        Public _Volume As Integer
        Public _VolumeFilledToday As Integer 'incremented with every trade
        ''' <summary>
        ''' Offsets 140-143, raw hundredths.
        ''' </summary>
        Public _Price As Integer
        Public _TriggerPrice As Integer
        Public _GoodTillDate As Integer
        Public _EntryDateTime As Integer
        Public _MinFillAon As Integer
        Public _LastModified As Integer
        ''' <summary>
        ''' Offsets 164-165.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_ORDER_FLAGS As ST_ORDER_FLAGS

        ''' <summary>
        ''' Offsets 166-167, raw.
        ''' </summary>
        Public _BranchID As Short
        ''' <summary>
        ''' Offsets 168-169, raw.
        ''' </summary>
        Public _TraderID As Short
        ''' <summary>
        ''' Offsets 170-174.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerID() As Byte
        ''' <summary>
        ''' Offsets 175-198.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public Remarks As OrderRemarks
        '--------------------------------------
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _OpenClose() As Byte
        ''' <summary>
        ''' Offsets 200-211.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Settlor() As Byte

        ''' <summary>
        ''' Offsets 212-213, raw.
        ''' </summary>
        Public _ProClient As Short
        ''' <summary>
        ''' This field is spelled _SettlmentPeriod, and its property SettlmentPeriod matches that
        ''' spelling.
        ''' </summary>
        Public _SettlmentPeriod As Short
        ''' <summary>
        ''' Offset 216.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ConverUnCover() As Byte
        ''' <summary>
        ''' Offset 217.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _GiveUpFlag() As Byte
        ''' <summary>
        ''' Offsets 218-220, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _cfiller_4_fut_use17() As Byte
        ''' <summary>
        ''' Offset 221, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _cfiller_4_fut_use18() As Byte 'bytes

        ''' <summary>
        ''' Offsets 222-229, a raw swapped Double bit pattern.
        ''' </summary>
        Public _NNFField As Long
        ''' <summary>
        ''' Offsets 230-233, raw.
        ''' </summary>
        Public _PriceDiff As Integer
        ''' <summary>
        ''' Each leg carries its own ST_ORDER_FLAGS and CONTRACT_DESC. The first leg's details sit
        ''' in the main body fields.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public Leg2SPD_SEC_INFO As SPD_SEC_INFO
        ''' <summary>
        ''' Offsets 312-389.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public Leg3SPD_SEC_INFO As SPD_SEC_INFO
        ''' <summary>
        ''' Offsets 390-409, the end of the layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClOrdID() As Byte

#Region "Properties"
        ''' <summary>
        ''' ParticipantType reads offset 38 through Byte2String.
        ''' </summary>
        Public Property ParticipantType() As String
            Get
                Return Byte2String(_ParticipantType)
            End Get
            Set(ByVal Value As String)
                _ParticipantType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' CompetitorPeriod swaps the public _CompetitorPeriod, so code should use either this
        ''' property or the raw field, not a mix of the two.
        ''' </summary>
        Public Property CompetitorPeriod() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_CompetitorPeriod)
            End Get
            Set(ByVal Value As Short)
                _CompetitorPeriod = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property SolicitorPeriod() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_SolicitorPeriod)
            End Get
            Set(ByVal Value As Short)
                _SolicitorPeriod = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property ModCxlBy() As String
            Get
                Return Byte2String(_ModCxlBy)
            End Get
            Set(ByVal Value As String)
                _ModCxlBy = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property ReasonCode() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_ReasonCode)
            End Get
            Set(ByVal Value As Short)
                _ReasonCode = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' StartAlpha reads offsets 48-49 through Byte2String.
        ''' </summary>
        Public Property StartAlpha() As String
            Get
                Return Byte2String(_StartAlpha)
            End Get
            Set(ByVal Value As String)
                ' Two characters are kept, so "A" becomes "A ".
                _StartAlpha = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        ''' <summary>
        ''' EndAlpha reads offsets 50-51 under the same two-character rule.
        ''' </summary>
        Public Property EndAlpha() As String
            Get
                Return Byte2String(_EndAlpha)
            End Get
            Set(ByVal Value As String)
                _EndAlpha = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        ''' <summary>
        ''' Token at offsets 52-53: wire bytes 00 2A read as 42.
        ''' </summary>
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' OpBrokerId reads offsets 82-86 through Byte2String.
        ''' </summary>
        Public Property OpBrokerId() As String
            Get
                Return Byte2String(_OpBrokerId)
            End Get
            Set(ByVal Value As String)
                _OpBrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property OrderType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_OrderType)
            End Get
            Set(ByVal Value As Short)
                _OrderType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OrderNumber() As String
            Get
                Return Byte2String(_OrderNumber)
            End Get
            Set(ByVal Value As String)
                _OrderNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property AccountNumber() As String
            Get
                Return Byte2String(_AccountNumber)
            End Get
            Set(ByVal Value As String)
                _AccountNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property BookType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BookType)
            End Get
            Set(ByVal Value As Short)
                _BookType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BuySell at offsets 118-119, swapped like the order-entry field.
        ''' </summary>
        Public Property BuySell() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BuySell)
            End Get
            Set(ByVal Value As Short)
                _BuySell = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedVol() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVol)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVol = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property DisclosedVolRemaining() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVolRemaining)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVolRemaining = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property TotalVolRemaining() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TotalVolRemaining)
            End Get
            Set(ByVal Value As Integer)
                _TotalVolRemaining = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Volume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Volume)
            End Get
            Set(ByVal Value As Integer)
                _Volume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property VolumeFilledToday() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VolumeFilledToday)
            End Get
            Set(ByVal Value As Integer)
                _VolumeFilledToday = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Price uses hundredths, so 2450.75 is stored as 245075. Assigning _Price directly skips
        ''' both the scaling and the swap.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_Price) / 100
            End Get
            Set(ByVal Value As Single)
                _Price = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property TriggerPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_TriggerPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _TriggerPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property GoodTillDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_GoodTillDate)
            End Get
            Set(ByVal Value As Integer)
                _GoodTillDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property EntryDateTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_EntryDateTime)
            End Get
            Set(ByVal Value As Integer)
                _EntryDateTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property MinFillAon() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_MinFillAon)
            End Get
            Set(ByVal Value As Integer)
                _MinFillAon = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property LastModified() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastModified)
            End Get
            Set(ByVal Value As Integer)
                _LastModified = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BranchID() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BranchID)
            End Get
            Set(ByVal Value As Short)
                _BranchID = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property TraderID() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TraderID)
            End Get
            Set(ByVal Value As Short)
                _TraderID = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BrokerID() As String
            Get
                Return Byte2String(_BrokerID)
            End Get
            Set(ByVal Value As String)
                _BrokerID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property OpenClose() As String
            Get
                Return Byte2String(_OpenClose)
            End Get
            Set(ByVal Value As String)
                _OpenClose = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property Settlor() As String
            Get
                Return Byte2String(_Settlor)
            End Get
            Set(ByVal Value As String)
                _Settlor = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property ProClient() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_ProClient)
            End Get
            Set(ByVal Value As Short)
                _ProClient = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' SettlmentPeriod swaps offsets 214-215.
        ''' </summary>
        Public Property SettlmentPeriod() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_SettlmentPeriod)
            End Get
            Set(ByVal Value As Short)
                _SettlmentPeriod = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property CoverUnCover() As String
            Get
                Return Byte2String(_ConverUnCover)
            End Get
            Set(ByVal Value As String)
                _ConverUnCover = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property GiveUpFlag() As String
            Get
                Return Byte2String(_GiveUpFlag)
            End Get
            Set(ByVal Value As String)
                _GiveUpFlag = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' NNFField decodes the Double bit pattern at offsets 222-229 into a Long.
        ''' </summary>
        Public Property NNFField() As Long
            Get
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_NNFField)))
            End Get
            Set(ByVal Value As Long)
                _NNFField = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property

        ''' <summary>
        ''' PriceDiff at offsets 230-233.
        ''' </summary>
        Public Property PriceDiff() As Integer
            Get
                ' PriceDiff is the raw integer with no division by 100.
                Return IPAddress.NetworkToHostOrder(_PriceDiff)
            End Get
            Set(ByVal Value As Integer)
                _PriceDiff = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property ClOrdID() As String
            Get
                Return Byte2String(_ClOrdID)
            End Get
            Set(ByVal Value As String)
                _ClOrdID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
#End Region
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
    Public Structure MS_TRADE_CONFIRM_NM 'pack(2)0Ch
        ''' <summary>
        ''' MS_TRADE_CONFIRM_NM carries three hidden pad bytes under Pack:=2. They sit at 141 (after
        ''' CounterBrokerId, before Token), 175 (after BookType, before NewVolume) and 217 (after
        ''' GiveUpTrade, before NNFID). The fields end at 245, so the layout is 246 bytes.
        ''' CharSet:=Ansi has no effect on the byte-array fields.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-49.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ResponseOrderNumber() As Byte
        ''' <summary>
        ''' Offsets 50-54.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
        ''' <summary>
        ''' Offset 55.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved() As Byte
        ''' <summary>
        ''' Offsets 56-57.
        ''' </summary>
        Private _TraderNumber As Short
        ''' <summary>
        ''' Offsets 58-67.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AccountNumber() As Byte
        ''' <summary>
        ''' Offsets 68-69.
        ''' </summary>
        Private _BuySell As Short
        ''' <summary>
        ''' Offsets 70-73.
        ''' </summary>
        Private _OriginalVolume As Integer
        ''' <summary>
        ''' Offsets 74-77.
        ''' </summary>
        Private _DisclosedVolume As Integer
        ''' <summary>
        ''' Offsets 78-81.
        ''' </summary>
        Private _RemainingVolume As Integer 'for active orders
        ''' <summary>
        ''' Offsets 82-85.
        ''' </summary>
        Private _DisclosedVolumeRemaining As Integer
        ''' <summary>
        ''' Price here is the raw integer. Do not apply the /100 scaling used by the order-entry
        ''' Price properties.
        ''' </summary>
        Private _Price As Integer 'in paise
        ''' <summary>
        ''' Offsets 90-91.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_ORDER_FLAGS As ST_ORDER_FLAGS
        ''' <summary>
        ''' Offsets 92-95.
        ''' </summary>
        Private _GoodTillDate As Integer
        ''' <summary>
        ''' Offsets 96-105.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _FillNumber() As Byte
        ''' <summary>
        ''' Offsets 106-109.
        ''' </summary>
        Private _FillQuantity As Integer
        ''' <summary>
        ''' Offsets 110-113.
        ''' </summary>
        Private _FillPrice As Integer
        ''' <summary>
        ''' Offsets 114-117.
        ''' </summary>
        Private _VolumeFilledToday As Integer 'incremented with every trade
        ''' <summary>
        ''' Offsets 118-119.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _ActivityType() As Byte
        ''' <summary>
        ''' Offsets 120-123.
        ''' </summary>
        Private _ActivityTime As Integer
        ''' <summary>
        ''' Offsets 124-135.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _CounterTraderOrderNumber() As Byte
        ''' <summary>
        ''' Offsets 136-140.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _CounterBrokerId() As Byte
        ''' <summary>
        ''' Offsets 142-143, after the hidden pad byte at 141.
        ''' </summary>
        Private _Token As Short
        ''' <summary>
        ''' Offsets 144-171.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public CONTRACT_DESC As CONTRACT_DESC_NM
        '--------------------------------------
        Public OpenClose As Byte  'Byte open 1 ,CLOSE=2
        ''' <summary>
        ''' Offset 173, a raw byte.
        ''' </summary>
        Public OldOpenClose As Byte
        ''' <summary>
        ''' Offset 174, a single raw byte here, whereas the order-entry layouts carry BookType as a
        ''' two-byte Short.
        ''' </summary>
        Public BookType As Byte
        ''' <summary>
        ''' Offsets 176-179, after the hidden pad byte at 175.
        ''' </summary>
        Private _NewVolume As Integer
        ''' <summary>
        ''' Offsets 180-189.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _OldAccountNumber() As Byte
        ''' <summary>
        ''' Offsets 190-201.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _Participant() As Byte
        ''' <summary>
        ''' Offsets 202-213.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _OldParticipant() As Byte
        Public CoverUncover As Byte   'cover 1 UNCOVER 2
        ''' <summary>
        ''' Offset 215, a raw byte.
        ''' </summary>
        Public OldCoverUncover As Byte
        Public GiveUpTrade As Byte   'giveup 1 nogiveup 2

        ''' <summary>
        ''' Offsets 218-225, after the hidden pad byte at 217.
        ''' </summary>
        Private _NNFID As Long
        ''' <summary>
        ''' Offsets 226-245.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ClOrdID() As Byte

#Region "Properties"
        ''' <summary>
        ''' ResponseOrderNumber reads twelve bytes through Byte2String.
        ''' </summary>
        Public Property ResponseOrderNumber() As String
            Get
                Return Byte2String(_ResponseOrderNumber)
            End Get
            Set(ByVal Value As String)
                _ResponseOrderNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property BrokerId() As String
            Get
                Return Byte2String(_BrokerId)
            End Get
            Set(ByVal Value As String)
                _BrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' TraderNumber at offsets 56-57.
        ''' </summary>
        Public Property TraderNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TraderNumber)
            End Get
            Set(ByVal Value As Short)
                _TraderNumber = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property AccountNumber() As String
            Get
                Return Byte2String(_AccountNumber)
            End Get
            Set(ByVal Value As String)
                _AccountNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property BuySell() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BuySell)
            End Get
            Set(ByVal Value As Short)
                _BuySell = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' OriginalVolume at offsets 70-73.
        ''' </summary>
        Public Property OriginalVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_OriginalVolume)
            End Get
            Set(ByVal Value As Integer)
                _OriginalVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVolume)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property RemainingVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_RemainingVolume)
            End Get
            Set(ByVal Value As Integer)
                _RemainingVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedVolumeRemaining() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DisclosedVolumeRemaining)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVolumeRemaining = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Price() As Integer
            Get
                ' The wire value is returned unscaled. Callers that compare it with
                ' ORDER_ENTRY_REQUEST_NM.Price must divide by 100 first.
                Return IPAddress.NetworkToHostOrder(_Price)
            End Get
            Set(ByVal Value As Integer)
                _Price = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property GoodTillDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_GoodTillDate)
            End Get
            Set(ByVal Value As Integer)
                _GoodTillDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property FillNumber() As String
            Get
                Return Byte2String(_FillNumber)
            End Get
            Set(ByVal Value As String)
                _FillNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property FillQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_FillQuantity)
            End Get
            Set(ByVal Value As Integer)
                _FillQuantity = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' FillPrice is returned unscaled, like Price in this structure.
        ''' </summary>
        Public Property FillPrice() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_FillPrice)
            End Get
            Set(ByVal Value As Integer)
                _FillPrice = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property VolumeFilledToday() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VolumeFilledToday)
            End Get
            Set(ByVal Value As Integer)
                _VolumeFilledToday = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' ActivityType reads two bytes through Byte2String.
        ''' </summary>
        Public Property ActivityType() As String
            Get
                Return Byte2String(_ActivityType)
            End Get
            Set(ByVal Value As String)
                _ActivityType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        ''' <summary>
        ''' ActivityTime at offsets 120-123 is raw; no time conversion is done.
        ''' </summary>
        Public Property ActivityTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ActivityTime)
            End Get
            Set(ByVal Value As Integer)
                _ActivityTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property CounterTraderOrderNumber() As String
            Get
                Return Byte2String(_CounterTraderOrderNumber)
            End Get
            Set(ByVal Value As String)
                _CounterTraderOrderNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property CounterBrokerId() As String
            Get
                Return Byte2String(_CounterBrokerId)
            End Get
            Set(ByVal Value As String)
                _CounterBrokerId = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' Token at offsets 142-143.
        ''' </summary>
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' NewVolume at offsets 176-179.
        ''' </summary>
        Public Property NewVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_NewVolume)
            End Get
            Set(ByVal Value As Integer)
                _NewVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OldAccountNumber() As String
            Get
                Return Byte2String(_OldAccountNumber)
            End Get
            Set(ByVal Value As String)
                _OldAccountNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property Participant() As String
            Get
                Return Byte2String(_Participant)
            End Get
            Set(ByVal Value As String)
                _Participant = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property OldParticipant() As String
            Get
                Return Byte2String(_OldParticipant)
            End Get
            Set(ByVal Value As String)
                _OldParticipant = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' Unlike NNFField in the order-entry layouts, NNFID is swapped as a plain 64-bit integer,
        ''' with no Double bit-pattern step. The two must not be copied into each other through
        ''' their properties.
        ''' </summary>
        Public Property NNFID() As Long
            Get
                ' Wire bytes 00 00 00 00 00 00 03 E8 read as 1000, whereas NNFField would read the
                ' same bytes as a Double bit pattern.
                Return IPAddress.NetworkToHostOrder(_NNFID)
            End Get
            Set(ByVal Value As Long)
                _NNFID = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property ClOrdID() As String
            Get
                Return Byte2String(_ClOrdID)
            End Get
            Set(ByVal Value As String)
                _ClOrdID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
#End Region

    End Structure
    '------------End of Property Declerations-----------------
    '***************************************************BROKER TO BROKER MESSAGING STRUCTURE******************************
    '**************************BROKER/SUBBROKER TO BROKER/SUBBROKER******************************************************
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_TRADER_INT_MSG_NM 'pack(2)
        ''' <summary>
        ''' TraderId is at 38, the reserved bytes at 40-43, BroadCastMessageLength at 44 and the
        ''' 239-byte message at 46-284. Pack:=2 rounds the 285 bytes up to an even size.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-39.
        ''' </summary>
        Private _TraderId As Short
        ''' <summary>
        ''' Offsets 40-42.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _Reserved1() As Byte
        ''' <summary>
        ''' Offset 43.
        ''' </summary>
        Public Reserved2 As Byte
        ''' <summary>
        ''' Offsets 44-45.
        ''' </summary>
        Private _BroadCastMessageLength As Short
        ''' <summary>
        ''' Offsets 46-284.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=239)> Private _BroadCastMessage() As Byte

#Region "Properties"
        ''' <summary>
        ''' TraderId at offsets 38-39.
        ''' </summary>
        Public Property TraderId() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TraderId)
            End Get
            Set(ByVal Value As Short)
                _TraderId = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BroadCastMessageLength is a plain swapped Short at offsets 44-45.
        ''' </summary>
        Public Property BroadCastMessageLength() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BroadCastMessageLength)
            End Get
            Set(ByVal Value As Short)
                _BroadCastMessageLength = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' The getter does not look at BroadCastMessageLength, and the setter does not update it.
        ''' Set the length alongside the text.
        ''' </summary>
        Public Property BroadCastMessage() As String
            Get
                ' Trailing spaces added by the setter are removed, so a short message reads back
                ' at its own length.
                Return Trim(System.Text.Encoding.ASCII.GetString(_BroadCastMessage))
            End Get
            Set(ByVal Value As String)
                ' Text beyond 239 characters is cut off.
                _BroadCastMessage = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(240).Remove(239))
            End Set
        End Property


#End Region '------------End of Property Declerations-----------------


    End Structure

    ''' <summary>
    ''' ST_ORDER_FLAGS is two raw bytes with no byte swapping. _Byte1 holds AON 1, IOC 2, GTC 4, Day
    ''' 8, MIT 16, SL 32, Market 64 and ATO 128. _Byte2 uses only 8 to 128, and bits 1, 2 and 4 have
    ''' no property. For example, _Byte1 = 34 reads as IOC and SL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_ORDER_FLAGS
        ''' <summary>
        ''' Offset 0 of the flags. Under Pack:=1 in ORDER_ENTRY_REQUEST_NM that is message offset
        ''' 164. Writing _Byte1 = 8 sets Day alone.
        ''' </summary>
        Public _Byte1 As Byte
        ''' <summary>
        ''' Offset 1. _Byte2 = 48 reads as Modified and Traded (16 + 32).
        ''' </summary>
        Public _Byte2 As Byte

#Region "Properties"
        ''' <summary>
        ''' Each getter tests one bit with And. _Byte1 = 3 reads as AON and IOC.
        ''' </summary>
        Public Property AON() As Boolean
            Get
                Return (_Byte1 And 1) <> 0
            End Get
            Set(ByVal Value As Boolean)
                ' Each setter passes the same mask its getter tests. Convert2Byte decides how the
                ' other bits of the byte are kept.
                _Byte1 = Convert2Byte(_Byte1, 1, Value)
            End Set
        End Property
        Public Property IOC() As Boolean
            Get
                Return (_Byte1 And 2) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 2, Value)
            End Set
        End Property
        Public Property GTC() As Boolean
            Get
                Return (_Byte1 And 4) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 4, Value)
            End Set
        End Property
        Public Property Day() As Boolean
            Get
                Return (_Byte1 And 8) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 8, Value)
            End Set
        End Property
        Public Property MIT() As Boolean
            Get
                Return (_Byte1 And 16) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 16, Value)
            End Set
        End Property
        Public Property SL() As Boolean
            Get
                Return (_Byte1 And 32) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 32, Value)
            End Set
        End Property
        Public Property Market() As Boolean
            Get
                Return (_Byte1 And 64) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 64, Value)
            End Set
        End Property
        Public Property ATO() As Boolean
            Get
                Return (_Byte1 And 128) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 128, Value)
            End Set
        End Property
        ''' <summary>
        ''' Frozen tests bit 8 of _Byte2, so _Byte2 = 8 reads as Frozen only.
        ''' </summary>
        Public Property Frozen() As Boolean
            Get
                Return (_Byte2 And 8) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 8, Value)
            End Set
        End Property
        Public Property Modified() As Boolean
            Get
                Return (_Byte2 And 16) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 16, Value)
            End Set
        End Property
        Public Property Traded() As Boolean
            Get
                Return (_Byte2 And 32) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 32, Value)
            End Set
        End Property
        Public Property MatchedInd() As Boolean
            Get
                Return (_Byte2 And 64) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 64, Value)
            End Set
        End Property
        Public Property MF() As Boolean
            Get
                Return (_Byte2 And 128) <> 0
            End Get
            Set(ByVal Value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 128, Value)
            End Set
        End Property
#End Region
    End Structure

    ''' <summary>
    ''' These indicators are read-only, so they can only be filled by marshalling. The test "= 1"
    ''' for bit &amp;H1 gives the same answer as "&lt;&gt; 0" because the mask is 1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_STOCK_ELIGIBLE_INDICATORS

        ''' <summary>
        ''' Offset 0 of the indicator block, which is message offset 96 in MS_SYSTEM_INFO_DATA_NM.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte 'BIT 1 ALL OR NONE IND BIT 2 MINIMUM FILL IND BIT 3 BOOK MERGED
        ''' <summary>
        ''' Offset 1, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte
#Region "Properties"
        ''' <summary>
        ''' _Reserved1 = 3 reads as AON and Minimum_Fill.
        ''' </summary>
        Public ReadOnly Property AON() As Boolean
            Get
                Return (_Reserved1 And &H1) = 1
            End Get
        End Property
        Public ReadOnly Property Minimum_Fill() As Boolean
            Get
                Return (_Reserved1 And &H2) <> 0
            End Get
        End Property
        Public ReadOnly Property Books_Merged() As Boolean
            Get
                Return (_Reserved1 And &H4) <> 0
            End Get
        End Property
#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
     Public Structure ST_BROKER_ELIGIBILITY_PER_MARKET
        ''' <summary>
        ''' Public raw bytes. Normal 1, Oddlot 2, Spot 4 and Auction 8 are read from _Reserved1
        ''' only.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Public _Reserved1 As Byte  'BIT 1 NORMAL MKT 2 ODDLOT MKT 3 SPOT BIT 4 AUCTION
        ''' <summary>
        ''' Offset 1. No property reads it.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Public _Reserved2 As Byte
#Region "Properties"
        ''' <summary>
        ''' _Reserved1 = 5 reads as Normal_market and Spot_market.
        ''' </summary>
        Public ReadOnly Property Normal_market() As Boolean
            Get
                Return (_Reserved1 And &H1) = 1
            End Get
        End Property
        Public ReadOnly Property Oddlot_market() As Boolean
            Get
                Return (_Reserved1 And &H2) <> 0
            End Get
        End Property
        Public ReadOnly Property Spot_market() As Boolean
            Get
                Return (_Reserved1 And &H4) <> 0
            End Get
        End Property
        Public ReadOnly Property Auction_market() As Boolean
            Get
                Return (_Reserved1 And &H8) <> 0
            End Get
        End Property

#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
      Public Structure SECURITY_ELIGIBILITY_PER_MARKET_NM
        ''' <summary>
        ''' Offset 0 of the 3-byte entry.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte
        ''' <summary>
        ''' Offsets 1-2. Pack:=1 lets this Short start on an odd offset. With no property it stays
        ''' in network order, so wire bytes 00 01 show as 256 on a little-endian host.
        ''' </summary>
        Public Status As Short
#Region "Properties"

        ''' <summary>
        ''' Eligibility reads mask 1 of _Reserved1, so _Reserved1 = 1 gives True.
        ''' </summary>
        Public ReadOnly Property Eligibility() As Boolean
            Get
                Return (_Reserved1 And &H1) = 1
            End Get
        End Property
#End Region
    End Structure

    '******************************END OF COMMON STRUCTURES USED IN 904 and BCAST Structures*********************************
    '********************************MS_BCAST_ONLY_MBP_NCDEX**********************************************
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
     Public Structure MS_BCAST_ONLY_MBP_NCDEX
        ''' <summary>
        ''' Both record slots are always marshalled, whatever NoOfRecords says. The packet is the
        ''' 46-byte header, 2 count bytes and 2 records of 212 bytes, 472 in all.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NCDEX
        ''' <summary>
        ''' Offsets 46-47.
        ''' </summary>
        Private _NoOfRecords As Short
        ''' <summary>
        ''' Offsets 48-471. A New instance leaves Data as Nothing, so building one requires a
        ''' two-element array. Data(0).Token = 5 changes the element in place, while For Each gives
        ''' copies.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public Data() As INTERACTIVE_ONLY_MBP_DATA_NCDEX

#Region "Properties"
        ''' <summary>
        ''' NoOfRecords: wire bytes 00 01 read as 1, meaning only Data(0) is covered by the count.
        ''' </summary>
        Public Property NoOfRecords() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NoOfRecords)
            End Get
            Set(ByVal Value As Short)
                _NoOfRecords = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
      Public Structure INTERACTIVE_ONLY_MBP_DATA_NCDEX
        ''' <summary>
        ''' A depth record is 212 bytes. RecordBuffer takes offsets 54-173 as 10 entries of 12
        ''' bytes, TotalBuyQuantity and TotalSellQuantity sit at 178 and 186, and the four day
        ''' prices occupy 196-211.
        ''' </summary>
        Private _Token As Short
        ''' <summary>
        ''' Offsets 2-3.
        ''' </summary>
        Private _BookType As Short
        ''' <summary>
        ''' Offsets 4-5.
        ''' </summary>
        Private _TradingStatus As Short
        ''' <summary>
        ''' Offsets 6-9.
        ''' </summary>
        Private _VolumeTradedToday As Integer
        ''' <summary>
        ''' Offsets 10-13.
        ''' </summary>
        Private _LastTradedPrice As Integer
        ''' <summary>
        ''' Under Pack:=2, this 1-byte array at record offset 14 is followed by a hidden pad byte at
        ''' 15, so the next Integer starts at 16. Taking the byte array out, or changing Pack, moves
        ''' every later field.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _NetChangeIndicator() As Byte
        ''' <summary>
        ''' Offsets 16-19.
        ''' </summary>
        Private _NetPriceChangeFromClosingPrice As Integer
        ''' <summary>
        ''' Offsets 20-23.
        ''' </summary>
        Private _LastTradeQuantity As Integer
        ''' <summary>
        ''' Offsets 24-27.
        ''' </summary>
        Private _LastTradeTime As Integer
        ''' <summary>
        ''' Offsets 28-31.
        ''' </summary>
        Private _AverageTradePrice As Integer
        ''' <summary>
        ''' Offsets 32-33.
        ''' </summary>
        Private _AuctionNumber As Short
        ''' <summary>
        ''' Offsets 34-35.
        ''' </summary>
        Private _AuctionStatus As Short
        ''' <summary>
        ''' Offsets 36-37.
        ''' </summary>
        Private _InitiatorType As Short
        ''' <summary>
        ''' Offsets 38-41.
        ''' </summary>
        Private _InitiatorPrice As Integer
        ''' <summary>
        ''' Offsets 42-45.
        ''' </summary>
        Private _InitiatorQuantity As Integer
        ''' <summary>
        ''' Offsets 46-49.
        ''' </summary>
        Private _AuctionPrice As Integer
        ''' <summary>
        ''' Offsets 50-53.
        ''' </summary>
        Private _AuctionQuantity As Integer
        ''' <summary>
        ''' Offsets 54-173. Each element is an MBP_INFORMATION_NCDEX.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public RecordBuffer() As MBP_INFORMATION_NCDEX
        ''' <summary>
        ''' Offsets 174-175.
        ''' </summary>
        Private _BbTotalBuyFlag As Short
        ''' <summary>
        ''' Offsets 176-177.
        ''' </summary>
        Private _BbTotalSellFlag As Short
        ''' <summary>
        ''' Offsets 178-185.
        ''' </summary>
        Private _TotalBuyQuantity As Long
        ''' <summary>
        ''' Offsets 186-193.
        ''' </summary>
        Private _TotalSellQuantity As Long
        ''' <summary>
        ''' Offsets 194-195.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_INDICATOR As ST_INDICATOR_NCDEX
        ''' <summary>
        ''' Offsets 196-199.
        ''' </summary>
        Private _ClosingPrice As Integer
        ''' <summary>
        ''' Offsets 200-203.
        ''' </summary>
        Private _OpenPrice As Integer
        ''' <summary>
        ''' Offsets 204-207.
        ''' </summary>
        Private _HighPrice As Integer
        ''' <summary>
        ''' Offsets 208-211.
        ''' </summary>
        Private _LowPrice As Integer

#Region "Properties"
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BookType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BookType)
            End Get
            Set(ByVal Value As Short)
                _BookType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property TradingStatus() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_TradingStatus)
            End Get
            Set(ByVal Value As Short)
                _TradingStatus = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property VolumeTradedToday() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_VolumeTradedToday)
            End Get
            Set(ByVal Value As Integer)
                _VolumeTradedToday = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' LastTradedPrice: wire value 123450 reads as 1234.5.
        ''' </summary>
        Public Property LastTradedPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_LastTradedPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _LastTradedPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        ''' <summary>
        ''' NetChangeIndicator returns its one byte as trimmed text, so a space comes back empty.
        ''' </summary>
        Public Property NetChangeIndicator() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NetChangeIndicator))
            End Get
            Set(ByVal Value As String)
                _NetChangeIndicator = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Negative changes work the same way: -12.5 is sent as -1250.
        ''' </summary>
        Public Property NetPriceChangeFromClosingPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_NetPriceChangeFromClosingPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _NetPriceChangeFromClosingPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property LastTradeQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastTradeQuantity)
            End Get
            Set(ByVal Value As Integer)
                _LastTradeQuantity = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property LastTradeTime() As Date
            Get
                ' LastTradeTime is read as a Date through SecondsFrom1980ToDt. The ticker record
                ' further down exposes its LastTradeTime as a raw Integer.
                Return SecondsFrom1980ToDt(IPAddress.NetworkToHostOrder(_LastTradeTime))
            End Get
            Set(ByVal Value As Date)
                _LastTradeTime = IPAddress.HostToNetworkOrder(SecondsFrom1980(Value))
            End Set
        End Property
        ''' <summary>
        ''' AverageTradePrice at offsets 28-31 is in hundredths.
        ''' </summary>
        Public Property AverageTradePrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_AverageTradePrice) / 100
            End Get
            Set(ByVal Value As Single)
                _AverageTradePrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property AuctionNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionNumber)
            End Get
            Set(ByVal Value As Short)
                _AuctionNumber = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property AuctionStatus() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionStatus)
            End Get
            Set(ByVal Value As Short)
                _AuctionStatus = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property InitiatorType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorType)
            End Get
            Set(ByVal Value As Short)
                _InitiatorType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' InitiatorPrice at offsets 38-41 is in hundredths.
        ''' </summary>
        Public Property InitiatorPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _InitiatorPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property InitiatorQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_InitiatorQuantity)
            End Get
            Set(ByVal Value As Integer)
                _InitiatorQuantity = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property AuctionPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _AuctionPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property AuctionQuantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_AuctionQuantity)
            End Get
            Set(ByVal Value As Integer)
                _AuctionQuantity = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BbTotalBuyFlag() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BbTotalBuyFlag)
            End Get
            Set(ByVal Value As Short)
                _BbTotalBuyFlag = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BbTotalSellFlag() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BbTotalSellFlag)
            End Get
            Set(ByVal Value As Short)
                _BbTotalSellFlag = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property TotalBuyQuantity() As Long
            Get
                ' Total quantities carry Double bit patterns, decoded the same way as
                ' SequenceNumber.
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_TotalBuyQuantity)))
            End Get
            Set(ByVal Value As Long)
                _TotalBuyQuantity = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        Public Property TotalSellQuantity() As Long
            Get
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_TotalSellQuantity)))
            End Get
            Set(ByVal Value As Long)
                _TotalSellQuantity = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property

        ''' <summary>
        ''' ClosingPrice at offsets 196-199 is in hundredths.
        ''' </summary>
        Public Property ClosingPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_ClosingPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _ClosingPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property OpenPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_OpenPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _OpenPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property HighPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_HighPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _HighPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property LowPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_LowPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _LowPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MBP_INFORMATION_NCDEX 'pack(2)
        ''' <summary>
        ''' Each depth level is 12 bytes: Quantity, Price in hundredths, NoOfOrders, BbBuySellFlag.
        ''' </summary>
        Private _Quantity As Integer
        ''' <summary>
        ''' Offsets 4-7, in hundredths.
        ''' </summary>
        Private _Price As Integer
        ''' <summary>
        ''' Offsets 8-9.
        ''' </summary>
        Private _NoOfOrders As Short
        ''' <summary>
        ''' Offsets 10-11.
        ''' </summary>
        Private _BbBuySellFlag As Short
#Region "Properties"
        ''' <summary>
        ''' Quantity at offsets 0-3: wire bytes 00 00 01 F4 read as 500.
        ''' </summary>
        Public Property Quantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Quantity)
            End Get
            Set(ByVal Value As Integer)
                _Quantity = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Price: 150050 reads as 1500.5.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_Price) / 100
            End Get
            Set(ByVal Value As Single)
                _Price = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property NoOfOrders() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NoOfOrders)
            End Get
            Set(ByVal Value As Short)
                _NoOfOrders = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BbBuySellFlag() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BbBuySellFlag)
            End Get
            Set(ByVal Value As Short)
                _BbBuySellFlag = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' The indicator masks are LastTradeMore 1, LastTradeLess 2, Buy 4, Sell 8 and Reserved1 16.
    ''' These are raw bytes, read-only.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_INDICATOR_NCDEX
        ''' <summary>
        ''' Offset 0 of the indicator block, which is record offset 194 in
        ''' INTERACTIVE_ONLY_MBP_DATA_NCDEX.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte
        ''' <summary>
        ''' Offset 1, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte

#Region "Properties"
        ''' <summary>
        ''' _Reserved1 = 0x12 reads as LastTradeLess and Reserved1.
        ''' </summary>
        Public ReadOnly Property LastTradeMore() As Boolean
            Get
                Return (_Reserved1 And &H1) = 1
            End Get
        End Property
        Public ReadOnly Property LastTradeLess() As Boolean
            Get
                Return (_Reserved1 And &H2) <> 0
            End Get
        End Property
        Public ReadOnly Property Buy() As Boolean
            Get
                Return (_Reserved1 And &H4) <> 0
            End Get
        End Property
        Public ReadOnly Property Sell() As Boolean
            Get
                Return (_Reserved1 And &H8) <> 0
            End Get
        End Property
        Public ReadOnly Property Reserved1() As Boolean
            Get
                Return (_Reserved1 And &H10) <> 0
            End Get
        End Property

#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_TICKER_TRADE_DATA_NCDEX
        ''' <summary>
        ''' All 16 ticker slots of 28 bytes are always marshalled, 448 bytes, so the packet is
        ''' 46+2+448 = 496 bytes. NoOfRecords is only a count field.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NCDEX
        ''' <summary>
        ''' Offsets 46-47.
        ''' </summary>
        Private _NoofRecords As Short
        ''' <summary>
        ''' Offsets 48-495. Sixteen elements are always marshalled.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)> Public ST_TICKER_INDEX_INFO() As ST_TICKER_INDEX_INFO_NCDEX      'ST_TICKER_INDEX_INFO

#Region "Properties"

        ''' <summary>
        ''' NoOfRecords: wire bytes 00 03 read as 3, covering elements 0-2.
        ''' </summary>
        Public Property NoOfRecords() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NoofRecords)
            End Get
            Set(ByVal Value As Short)
                _NoofRecords = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region

    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_TICKER_INDEX_INFO_NCDEX 'pack(2)
        ''' <summary>
        ''' A ticker record is eight fields in 28 bytes. FillPrice is scaled by 100, while the
        ''' open-interest figures and LastTradeTime are raw.
        ''' </summary>
        Private _Token As Short
        ''' <summary>
        ''' Offsets 2-3.
        ''' </summary>
        Private _MarketType As Short
        ''' <summary>
        ''' Offsets 4-7.
        ''' </summary>
        Private _FillPrice As Integer
        ''' <summary>
        ''' Offsets 8-11.
        ''' </summary>
        Private _FillVolume As Integer
        ''' <summary>
        ''' Offsets 12-15.
        ''' </summary>
        Private _OpenInterest As Integer
        ''' <summary>
        ''' Offsets 16-19.
        ''' </summary>
        Private _DayHiOI As Integer
        ''' <summary>
        ''' Offsets 20-23.
        ''' </summary>
        Private _DayLoOI As Integer
        ''' <summary>
        ''' Offsets 24-27.
        ''' </summary>
        Private _LastTradeTime As Integer 'last trade staken on index value
#Region "Properties"
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property MarketType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal Value As Short)
                _MarketType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' FillPrice: wire value 99950 reads as 999.5.
        ''' </summary>
        Public Property FillPrice() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_FillPrice) / 100
            End Get
            Set(ByVal Value As Single)
                _FillPrice = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property
        Public Property FillVolume() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_FillVolume)
            End Get
            Set(ByVal Value As Integer)
                _FillVolume = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OpenInterest() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_OpenInterest)
            End Get
            Set(ByVal Value As Integer)
                _OpenInterest = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DayHiOI() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DayHiOI)
            End Get
            Set(ByVal Value As Integer)
                _DayHiOI = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DayLoOI() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DayLoOI)
            End Get
            Set(ByVal Value As Integer)
                _DayLoOI = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' LastTradeTime is a raw Integer here; no SecondsFrom1980 conversion is applied.
        ''' </summary>
        Public Property LastTradeTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastTradeTime)
            End Get
            Set(ByVal Value As Integer)
                _LastTradeTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_BCAST_MESSAGE_NCDEX
        ''' <summary>
        ''' BranchNumber is at 46, BrokerNumber at 48, ActionCode at 53, Reserved at 56-79, the
        ''' destination at 80, the length at 82 and the message at 84-322.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NCDEX
        ''' <summary>
        ''' Offsets 46-47.
        ''' </summary>
        Private _BranchNumber As Short
        ''' <summary>
        ''' Offsets 48-52.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerNumber() As Byte
        ''' <summary>
        ''' Offsets 53-55.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Private _ActionCode() As Byte
        ''' <summary>
        ''' Offsets 56-79.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=24)> Private _Reserved() As Byte
        ''' <summary>
        ''' Offsets 80-81.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_BCAST_DESTINATION As ST_BCAST_DESTINATION_NCDEX
        ''' <summary>
        ''' Offsets 82-83.
        ''' </summary>
        Private _BroadcastMessageLength As Short
        ''' <summary>
        ''' Offsets 84-322.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=239)> Private _BroadcastMessage() As Byte

#Region "Properties"
        Public Property BranchNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BranchNumber)
            End Get
            Set(ByVal Value As Short)
                _BranchNumber = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BrokerNumber returns trimmed text from offsets 48-52.
        ''' </summary>
        Public Property BrokerNumber() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerNumber))
            End Get
            Set(ByVal Value As String)
                ' BrokerNumber takes 5 characters and ActionCode takes 3. Longer text is cut.
                _BrokerNumber = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property ActionCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ActionCode))
            End Get
            Set(ByVal Value As String)
                _ActionCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(4).Remove(3))
            End Set
        End Property
        ''' <summary>
        ''' Reserved returns the 24 bytes at offsets 56-79 as trimmed text.
        ''' </summary>
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal Value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(25).Remove(24))
            End Set
        End Property
        ''' <summary>
        ''' BroadcastMessageLength at offsets 82-83.
        ''' </summary>
        Public Property BroadcastMessageLength() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_BroadcastMessageLength)
            End Get
            Set(ByVal Value As Short)
                _BroadcastMessageLength = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' BroadcastMessage does not read or update the length field; set the two together.
        ''' </summary>
        Public Property BroadcastMessage() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BroadcastMessage))
            End Get
            Set(ByVal Value As String)
                _BroadcastMessage = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(240).Remove(239))
            End Set
        End Property

#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_BCAST_VCT_MSGS 'pack(2)  BCAST MESSAGE ISSUE 1 OF NCDEX
        ''' <summary>
        ''' Token is at 46, the 34-byte SEC_INFO_NM at 48, MarketType at 82, the destination at 84,
        ''' the length at 86 and the message at 88.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NCDEX
        ''' <summary>
        ''' Offsets 46-47.
        ''' </summary>
        Private _Token As Short
        ''' <summary>
        ''' Offsets 48-81.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_SEC_INFO_NM As SEC_INFO_NM
        ''' <summary>
        ''' Offsets 82-83.
        ''' </summary>
        Private _MarketType As Short
        ''' <summary>
        ''' Offsets 84-85.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_BCAST_DESTINATION As ST_BCAST_DESTINATION_NCDEX
        ''' <summary>
        ''' Offsets 86-87.
        ''' </summary>
        Private _BroadcastMessageLength As Short
        ''' <summary>
        ''' Offsets 88-326.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=239)> Private _BroadcastMessage() As Byte

#Region "Properties"
        Public Property BranchNumber() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' MarketType at offsets 82-83.
        ''' </summary>
        Public Property MarketType() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal Value As Short)
                _MarketType = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure SEC_INFO_NM 'pack(1)
        ''' <summary>
        ''' SEC_INFO_NM is 34 bytes: InstrumentName 0, Symbol 6, Series 16, ExpiryDate 18,
        ''' StrikePrice 22, OptionType 26 (6 bytes, unlike the 2 in CONTRACT_DESC_NM), CALevel 32.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _InstrumentName() As Byte
        ''' <summary>
        ''' Offsets 6-15.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte
        ''' <summary>
        ''' Offsets 16-17.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Series() As Byte
        ''' <summary>
        ''' Offsets 18-21.
        ''' </summary>
        Private _ExpiryDate As Integer   ' /* Expiry date in Julian form */
        ''' <summary>
        ''' Offsets 22-25.
        ''' </summary>
        Private _StrikePrice As Integer
        ''' <summary>
        ''' Offsets 26-31.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _OptionType() As Byte
        ''' <summary>
        ''' Offsets 32-33.
        ''' </summary>
        Private _CALevel As Short '--------------------

#Region "Properties"
        ''' <summary>
        ''' InstrumentName returns trimmed ASCII from offsets 0-5.
        ''' </summary>
        Public Property InstrumentName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_InstrumentName))
            End Get
            Set(ByVal Value As String)
                _InstrumentName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(7).Remove(6))
            End Set
        End Property
        Public Property Symbol() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Symbol))
            End Get
            Set(ByVal Value As String)
                _Symbol = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' Series returns two trimmed characters from offsets 16-17.
        ''' </summary>
        Public Property Series() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Series))
            End Get
            Set(ByVal Value As String)
                _Series = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property ExpiryDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ExpiryDate)
            End Get
            Set(ByVal Value As Integer)
                _ExpiryDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property StrikePrice() As Integer
            Get
                ' StrikePrice here is the raw integer. CONTRACT_DESC_NM.StrikePrice divides the
                ' same kind of value by 100.
                Return IPAddress.NetworkToHostOrder(_StrikePrice)
            End Get
            Set(ByVal Value As Integer)
                _StrikePrice = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OptionType() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OptionType))
            End Get
            Set(ByVal Value As String)
                ' Six characters are kept here, unlike the two kept by
                ' CONTRACT_DESC_NM.OptionType.
                _OptionType = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(7).Remove(6))
            End Set
        End Property

        Public Property CALevel() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_CALevel)
            End Get
            Set(ByVal Value As Short)
                _CALevel = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure ST_BCAST_DESTINATION_NCDEX
        ''' <summary>
        ''' Both bytes are private and have no setters, so the destination flags can only come from
        ''' marshalled bytes. Everything here is read from _Reserved1.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte 'BIT 0 TRADER WORKSTATION BIT 1 CONTROLL WORKSTATION BIT 3 TANDUM WORKSTATION BIT 4 JOURNALING REQUIRED
        ''' <summary>
        ''' Offset 1, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte

#Region "Properties"
        ''' <summary>
        ''' _Reserved1 = 9 reads as Trader_Workstation and JournalingRequired.
        ''' </summary>
        Public ReadOnly Property Trader_Workstation() As Boolean
            Get
                Return (_Reserved1 And &H1) = 1
            End Get
        End Property
        Public ReadOnly Property Control_Workstation() As Boolean
            Get
                Return (_Reserved1 And &H2) <> 0
            End Get
        End Property
        ''' <summary>
        ''' Tandem reads mask 4 of _Reserved1.
        ''' </summary>
        Public ReadOnly Property Tandem() As Boolean
            Get
                Return (_Reserved1 And &H4) <> 0
            End Get
        End Property
        Public ReadOnly Property JournalingRequired() As Boolean
            Get
                Return (_Reserved1 And &H8) <> 0
            End Get
        End Property
        Public ReadOnly Property Reserved1() As Boolean
            Get
                Return (_Reserved1 And &H10) <> 0
            End Get
        End Property

#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BCAST_DATA
        ''' <summary>
        ''' BCAST_DATA always marshals 6 index slots of 66 bytes after the 2-byte count, 398 bytes
        ''' in all.
        ''' </summary>
        Private _NoofRecords As Short
        ''' <summary>
        ''' Offsets 2-397. Six elements are always marshalled.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Public stINDICES_DETAIL_CLASS() As INDICES_DETAIL_CLASS
#Region "Properties"
        ''' <summary>
        ''' NoOfRecords: wire bytes 00 02 read as 2.
        ''' </summary>
        Public Property NoOfRecords() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NoofRecords)
            End Get
            Set(ByVal Value As Short)
                _NoofRecords = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure INDICES_DETAIL_CLASS
        ''' <summary>
        ''' The 15-byte name is followed by a hidden pad byte under Pack:=2. The ten Integers run
        ''' from 16 to 55, the capitalisation from 56 to 63 and the two single bytes from 64 to 65,
        ''' 66 bytes per record.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _index_name() As Byte
        ''' <summary>
        ''' These are Public raw integers in network order. Use the matching properties to get
        ''' host-order values.
        ''' </summary>
        Public _index_value As Integer
        ''' <summary>
        ''' Offsets 20-23.
        ''' </summary>
        Public _high_index_value As Integer
        ''' <summary>
        ''' Offsets 24-27.
        ''' </summary>
        Public _low_index_value As Integer
        ''' <summary>
        ''' Offsets 28-31.
        ''' </summary>
        Public _opening_index As Integer
        ''' <summary>
        ''' Offsets 32-35.
        ''' </summary>
        Public _closing_index As Integer
        ''' <summary>
        ''' Offsets 36-39.
        ''' </summary>
        Public _percent_change As Integer
        ''' <summary>
        ''' Offsets 40-43.
        ''' </summary>
        Public _yearly_high_index As Integer
        ''' <summary>
        ''' Offsets 44-47.
        ''' </summary>
        Public _yearly_low_index As Integer
        ''' <summary>
        ''' Offsets 48-51.
        ''' </summary>
        Public _no_of_upmoves As Integer
        ''' <summary>
        ''' Offsets 52-55.
        ''' </summary>
        Public _no_of_downmovs As Integer
        ''' <summary>
        ''' Offsets 56-63.
        ''' </summary>
        Private _market_capitalisation As Long
        ''' <summary>
        ''' Offset 64.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _net_change_indicator() As Byte '1= index value has moved up and 2= down
        ''' <summary>
        ''' Offset 65.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _byte_filler() As Byte

#Region "Properties"
        ''' <summary>
        ''' index_name returns trimmed text from offsets 0-14.
        ''' </summary>
        Public Property index_name() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_index_name))
            End Get
            Set(ByVal Value As String)
                _index_name = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(15))
            End Set
        End Property

        ''' <summary>
        ''' index_value at offsets 16-19 is returned as a raw integer with no scaling.
        ''' </summary>
        Public Property index_value() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_index_value)
            End Get
            Set(ByVal Value As Integer)
                _index_value = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property high_index_value() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_high_index_value)
            End Get
            Set(ByVal Value As Integer)
                _high_index_value = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property low_index_value() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_low_index_value)
            End Get
            Set(ByVal Value As Integer)
                _low_index_value = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property opening_index() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_opening_index)
            End Get
            Set(ByVal Value As Integer)
                _opening_index = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property closing_index() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_closing_index)
            End Get
            Set(ByVal Value As Integer)
                _closing_index = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' percent_change is returned raw.
        ''' </summary>
        Public Property percent_change() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_percent_change)
            End Get
            Set(ByVal Value As Integer)
                _percent_change = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property yearly_high_index() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_yearly_high_index)
            End Get
            Set(ByVal Value As Integer)
                _yearly_high_index = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property yearly_low_index() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_yearly_low_index)
            End Get
            Set(ByVal Value As Integer)
                _yearly_low_index = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        ''' <summary>
        ''' no_of_upmoves at offsets 48-51.
        ''' </summary>
        Public Property no_of_upmoves() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_no_of_upmoves)
            End Get
            Set(ByVal Value As Integer)
                _no_of_upmoves = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property no_of_downmovs() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_no_of_downmovs)
            End Get
            Set(ByVal Value As Integer)
                _no_of_downmovs = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property market_capitalisation() As Long
            Get
                ' Market capitalisation carries a Double bit pattern and is rounded by CLng on
                ' read.
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_market_capitalisation)))
            End Get
            Set(ByVal Value As Long)
                _market_capitalisation = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        Public Property net_change_indicator() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_net_change_indicator))
            End Get
            Set(ByVal Value As String)
                _net_change_indicator = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property byte_filler() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_byte_filler))
            End Get
            Set(ByVal Value As String)
                _byte_filler = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
#End Region

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
      Public Structure sAssetOI
        ''' <summary>
        ''' Each entry is 6 bytes, a Short token and an Integer, with no padding.
        ''' </summary>
        Private _Token As Short
        ''' <summary>
        ''' Offsets 2-5.
        ''' </summary>
        Private _OpenInt As Integer
#Region "Properties"
        ''' <summary>
        ''' Token: wire bytes 00 2A read as 42.
        ''' </summary>
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' OpenInt at offsets 2-5.
        ''' </summary>
        Public Property OpenInt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_OpenInt)
            End Get
            Set(ByVal Value As Integer)
                _OpenInt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
   Public Structure ST_ELIGIBLITY_INDICATORS_NM
        ''' <summary>
        ''' Participate_In_Market_Index is mask 1, AON 2 and MinFill 4, read-only from _Reserved1.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte 'BIT 0 PARTICIPATE IN MARKET INDEX 1 =AON 1 BIT 2 MINIMUM FILL 1
        ''' <summary>
        ''' Offset 1, with no property.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte

#Region "Properties"
        ''' <summary>
        ''' _Reserved1 = 6 reads as AON and MinFill.
        ''' </summary>
        Public ReadOnly Property Participate_In_Market_Index() As Boolean
            Get
                Return (_Reserved1 And &H1) = 1
            End Get
        End Property
        Public ReadOnly Property AON() As Boolean
            Get
                Return (_Reserved1 And &H2) <> 0
            End Get
        End Property
        Public ReadOnly Property MinFill() As Boolean
            Get
                Return (_Reserved1 And &H4) <> 0
            End Get
        End Property

#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ST_PURPOSE
        ''' <summary>
        ''' In _Reserved1, Dividend through Ex_Allowed use masks 1 to 128 in property order. In
        ''' _Reserved2, Ex_Rejection_Allowed through Is_Corporate_Adjusted use 1 to 8. All of them
        ''' are read-only.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte 'BIT 0 DIVIDEND 1 BIT 2 RIGHTS 3 BIT 4 BONUS BIT 5 INTEREST 6 BIT 7 AGM
        ''' <summary>
        ''' Offset 1.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte
#Region "Properties"
        ''' <summary>
        ''' _Reserved1 = 0x81 reads as Dividend and Ex_Allowed.
        ''' </summary>
        Public ReadOnly Property Dividend() As Boolean
            Get
                Return (_Reserved1 And &H1) = 1
            End Get
        End Property
        Public ReadOnly Property Rights() As Boolean
            Get
                Return (_Reserved1 And &H2) <> 0
            End Get
        End Property
        Public ReadOnly Property Bonus() As Boolean
            Get
                Return (_Reserved1 And &H4) <> 0
            End Get
        End Property
        Public ReadOnly Property Interest() As Boolean
            Get
                Return (_Reserved1 And &H8) <> 0
            End Get
        End Property
        Public ReadOnly Property AGM() As Boolean
            Get
                Return (_Reserved1 And &H10) <> 0
            End Get
        End Property
        Public ReadOnly Property EGM() As Boolean
            Get
                Return (_Reserved1 And &H20) <> 0
            End Get
        End Property
        Public ReadOnly Property Exercise_Style() As Boolean
            Get
                Return (_Reserved1 And &H40) <> 0
            End Get
        End Property
        Public ReadOnly Property Ex_Allowed() As Boolean
            Get
                Return (_Reserved1 And &H80) <> 0
            End Get
        End Property

        ''' <summary>
        ''' _Reserved2 = 6 reads as Pl_Allowed and Is_This_Asset.
        ''' </summary>
        Public ReadOnly Property Ex_Rejection_Allowed() As Boolean
            Get
                Return (_Reserved2 And &H1) = 1
            End Get
        End Property
        Public ReadOnly Property Pl_Allowed() As Boolean
            Get
                Return (_Reserved2 And &H2) <> 0
            End Get
        End Property
        Public ReadOnly Property Is_This_Asset() As Boolean
            Get
                Return (_Reserved2 And &H4) <> 0
            End Get
        End Property
        Public ReadOnly Property Is_Corporate_Adjusted() As Boolean
            Get
                Return (_Reserved2 And &H8) <> 0
            End Get
        End Property
#End Region
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure MS_SECURITY_UPDATE_INFO_NM
        ''' <summary>
        ''' The security update is 340 bytes under Pack:=1. Key offsets: Token 46, SEC_INFO_NM 48,
        ''' IssueCapital 84, the eligibility entries 112-123, Name 154, ListingDt 180, eligibility
        ''' indicators 216, OldToken 234, purpose flags 262, DelFlag 268, Remark 269, BasePrice 294,
        ''' DelLotQty 336.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NCDEX
        ''' <summary>
        ''' Offsets 46-47.
        ''' </summary>
        Private _Token As Short
        ''' <summary>
        ''' Offsets 48-81.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public oSEC_INFO_NM As SEC_INFO_NM
        ''' <summary>
        ''' Offsets 82-83.
        ''' </summary>
        Private _Perm2Trade As Short
        ''' <summary>
        ''' Offsets 84-91.
        ''' </summary>
        Private _IssueCapital As Long
        ''' <summary>
        ''' Offsets 92-95.
        ''' </summary>
        Private _WarningQty As Integer
        ''' <summary>
        ''' Offsets 96-99.
        ''' </summary>
        Private _FreezeQty As Integer
        ''' <summary>
        ''' Offsets 100-111.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _CreditRating() As Byte
        ''' <summary>
        ''' Four 3-byte entries take 12 bytes here because the entry type is packed to 1.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private SEC_ELG_MKT() As SECURITY_ELIGIBILITY_PER_MARKET_NM
        ''' <summary>
        ''' Offsets 124-125.
        ''' </summary>
        Private _IssueRate As Short
        ''' <summary>
        ''' Offsets 126-129.
        ''' </summary>
        Private _IssueStDt As Integer
        ''' <summary>
        ''' Offsets 130-133.
        ''' </summary>
        Private _IntPayDt As Integer
        ''' <summary>
        ''' Offsets 134-137.
        ''' </summary>
        Private _IssueMatPeriod As Integer
        ''' <summary>
        ''' Offsets 138-141.
        ''' </summary>
        Private _MgnPerc As Integer
        ''' <summary>
        ''' Offsets 142-145.
        ''' </summary>
        Private _MinLotQty As Integer
        ''' <summary>
        ''' Offsets 146-149.
        ''' </summary>
        Private _BoardLotQty As Integer
        ''' <summary>
        ''' Offsets 150-153.
        ''' </summary>
        Private _TickSize As Integer
        ''' <summary>
        ''' Offsets 154-178.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _Name() As Byte
        ''' <summary>
        ''' Name (25) plus this single byte makes 26, which keeps ListingDt on an even offset.
        ''' DelFlag plus Remark does the same for BasePrice.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Reserved1() As Byte
        ''' <summary>
        ''' Offsets 180-183.
        ''' </summary>
        Private _ListingDt As Integer
        ''' <summary>
        ''' Offsets 184-187.
        ''' </summary>
        Private _ExpulsiongDt As Integer
        ''' <summary>
        ''' Offsets 188-191.
        ''' </summary>
        Private _ReAdmissionDt As Integer
        ''' <summary>
        ''' Offsets 192-195.
        ''' </summary>
        Private _RecordDt As Integer
        ''' <summary>
        ''' The price range and base price are returned as raw integers, not divided by 100.
        ''' </summary>
        Private _LowPriceRange As Integer
        ''' <summary>
        ''' Offsets 200-203.
        ''' </summary>
        Private _HighPriceRange As Integer
        ''' <summary>
        ''' Offsets 204-207.
        ''' </summary>
        Private _ExpiryDate As Integer
        ''' <summary>
        ''' Offsets 208-211.
        ''' </summary>
        Private _NoDelStDt As Integer
        ''' <summary>
        ''' Offsets 212-215.
        ''' </summary>
        Private _NoDelEndDt As Integer
        ';==================================================================
        <MarshalAs(UnmanagedType.Struct)> Public oST_ELIGIBLITY_INDICATORS As ST_ELIGIBLITY_INDICATORS_NM
        ''' <summary>
        ''' Offsets 218-221.
        ''' </summary>
        Private _BookCloStDt As Integer
        ''' <summary>
        ''' Offsets 222-225.
        ''' </summary>
        Private _BookCloEndDt As Integer
        ''' <summary>
        ''' Offsets 226-229.
        ''' </summary>
        Private _ExerStDt As Integer
        ''' <summary>
        ''' Offsets 230-233.
        ''' </summary>
        Private _ExerEndDt As Integer

        ''' <summary>
        ''' Offsets 234-235.
        ''' </summary>
        Private _OldToken As Short
        ''' <summary>
        ''' Offsets 236-241.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> Private _AssetInst() As Byte
        ''' <summary>
        ''' Offsets 242-251.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _AssetName() As Byte
        ''' <summary>
        ''' Offsets 252-253.
        ''' </summary>
        Private _AssetToken As Short
        ''' <summary>
        ''' Offsets 254-257.
        ''' </summary>
        Private _IntrinsicVal As Integer
        ''' <summary>
        ''' Offsets 258-261.
        ''' </summary>
        Private _ExtrinsicVal As Integer
        ';==================================================================

        <MarshalAs(UnmanagedType.Struct)> Public oST_Purpose As ST_PURPOSE
        ''' <summary>
        ''' Offsets 264-267.
        ''' </summary>
        Private _LocalUpdDtTm As Integer
        ''' <summary>
        ''' Offset 268.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _DelFlag() As Byte
        ''' <summary>
        ''' Offsets 269-293.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25)> Private _Remark() As Byte
        ''' <summary>
        ''' Offsets 294-297.
        ''' </summary>
        Private _BasePrice As Integer
        ''' <summary>
        ''' Offsets 298-307.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _PriceUnit() As Byte
        ''' <summary>
        ''' Offsets 308-317.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _QtyUnit() As Byte
        ''' <summary>
        ''' Offsets 318-321.
        ''' </summary>
        Private _PriceNum As Integer
        ''' <summary>
        ''' Offsets 322-325.
        ''' </summary>
        Private _PriceDen As Integer
        ''' <summary>
        ''' Offsets 326-335.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DelUnit() As Byte
        ''' <summary>
        ''' Offsets 336-339, the end of the layout.
        ''' </summary>
        Private _DelLotQty As Integer


#Region "Properties"
        ''' <summary>
        ''' Token: wire bytes 00 2A read as 42.
        ''' </summary>
        Public Property Token() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Short)
                _Token = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Perm2Trade() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Perm2Trade)
            End Get
            Set(ByVal Value As Short)
                ' Perm2Trade is stored as a plain swapped Short.
                _Perm2Trade = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property IssueCapital() As Long
            Get
                ' IssueCapital carries a Double bit pattern and rounds above 2^53.
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_IssueCapital)))
            End Get
            Set(ByVal Value As Long)
                _IssueCapital = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        Public Property WarningQty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_WarningQty)
            End Get
            Set(ByVal Value As Integer)
                _WarningQty = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property FreezeQty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_FreezeQty)
            End Get
            Set(ByVal Value As Integer)
                _FreezeQty = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' CreditRating returns trimmed text from offsets 100-111.
        ''' </summary>
        Public Property CreditRating() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_CreditRating))
            End Get
            Set(ByVal Value As String)
                _CreditRating = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property IssueRate() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_IssueRate)
            End Get
            Set(ByVal Value As Short)
                _IssueRate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property IssueStDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_IssueStDt)
            End Get
            Set(ByVal Value As Integer)
                _IssueStDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property IntPayDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_IntPayDt)
            End Get
            Set(ByVal Value As Integer)
                _IntPayDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property IssueMatPeriod() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_IssueMatPeriod)
            End Get
            Set(ByVal Value As Integer)
                _IssueMatPeriod = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property MgnPerc() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_MgnPerc)
            End Get
            Set(ByVal Value As Integer)
                _MgnPerc = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property MinLotQty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_MinLotQty)
            End Get
            Set(ByVal Value As Integer)
                _MinLotQty = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BoardLotQty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_BoardLotQty)
            End Get
            Set(ByVal Value As Integer)
                _BoardLotQty = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property TickSize() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TickSize)
            End Get
            Set(ByVal Value As Integer)
                _TickSize = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Name returns trimmed text from offsets 154-178.
        ''' </summary>
        Public Property Name() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Name))
            End Get
            Set(ByVal Value As String)
                _Name = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(26).Remove(25))
            End Set
        End Property

        Public Property ListingDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ListingDt)
            End Get
            Set(ByVal Value As Integer)
                _ListingDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property ExpulsiongDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ExpulsiongDt)
            End Get
            Set(ByVal Value As Integer)
                _ExpulsiongDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property ReAdmissionDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ReAdmissionDt)
            End Get
            Set(ByVal Value As Integer)
                _ReAdmissionDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property RecordDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_RecordDt)
            End Get
            Set(ByVal Value As Integer)
                _RecordDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' LowPriceRange at offsets 196-199.
        ''' </summary>
        Public Property LowPriceRange() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LowPriceRange)
            End Get
            Set(ByVal Value As Integer)
                _LowPriceRange = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property HighPriceRange() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_HighPriceRange)
            End Get
            Set(ByVal Value As Integer)
                _HighPriceRange = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property ExpiryDate() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ExpiryDate)
            End Get
            Set(ByVal Value As Integer)
                _ExpiryDate = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property NoDelStDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_NoDelStDt)
            End Get
            Set(ByVal Value As Integer)
                _NoDelStDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property NoDelEndDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_NoDelEndDt)
            End Get
            Set(ByVal Value As Integer)
                _NoDelEndDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property BookCloStDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_BookCloStDt)
            End Get
            Set(ByVal Value As Integer)
                _BookCloStDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property BookCloEndDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_BookCloEndDt)
            End Get
            Set(ByVal Value As Integer)
                _BookCloEndDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property ExerStDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ExerStDt)
            End Get
            Set(ByVal Value As Integer)
                _ExerStDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property ExerEndDt() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ExerEndDt)
            End Get
            Set(ByVal Value As Integer)
                _ExerEndDt = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OldToken() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_OldToken)
            End Get
            Set(ByVal Value As Short)
                _OldToken = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property AssetInst() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AssetInst))
            End Get
            Set(ByVal Value As String)
                _AssetInst = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(7).Remove(6))
            End Set
        End Property
        Public Property AssetName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AssetName))
            End Get
            Set(ByVal Value As String)
                _AssetName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property AssetToken() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_AssetToken)
            End Get
            Set(ByVal Value As Short)
                _AssetToken = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property IntrinsicVal() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_IntrinsicVal)
            End Get
            Set(ByVal Value As Integer)
                _IntrinsicVal = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property ExtrinsicVal() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ExtrinsicVal)
            End Get
            Set(ByVal Value As Integer)
                _ExtrinsicVal = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

        Public Property LocalUpdDtTm() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LocalUpdDtTm)
            End Get
            Set(ByVal Value As Integer)
                _LocalUpdDtTm = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' DelFlag returns its one byte as trimmed text.
        ''' </summary>
        Public Property DelFlag() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_DelFlag))
            End Get
            Set(ByVal Value As String)
                _DelFlag = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property Remark() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Remark))
            End Get
            Set(ByVal Value As String)
                _Remark = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(26).Remove(25))
            End Set
        End Property
        ''' <summary>
        ''' BasePrice at offsets 294-297.
        ''' </summary>
        Public Property BasePrice() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_BasePrice)
            End Get
            Set(ByVal Value As Integer)
                _BasePrice = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property PriceUnit() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_PriceUnit))
            End Get
            Set(ByVal Value As String)
                _PriceUnit = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property QtyUnit() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_QtyUnit))
            End Get
            Set(ByVal Value As String)
                _QtyUnit = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property PriceNum() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_PriceNum)
            End Get
            Set(ByVal Value As Integer)
                _PriceNum = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property PriceDen() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_PriceDen)
            End Get
            Set(ByVal Value As Integer)
                _PriceDen = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' DelLotQty at offsets 336-339.
        ''' </summary>
        Public Property DelLotQty() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_DelLotQty)
            End Get
            Set(ByVal Value As Integer)
                _DelLotQty = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DelUnit() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_DelUnit))
            End Get
            Set(ByVal Value As String)
                _DelUnit = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

#End Region
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
   Public Structure MS_BCAST_SPD_MBP_NCDEX
        ''' <summary>
        ''' Two spread records of 164 bytes are always marshalled after the count.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NCDEX
        ''' <summary>
        ''' Offsets 46-47.
        ''' </summary>
        Private _NoOfRecords As Short
        ''' <summary>
        ''' Offsets 48-375. Both records are always marshalled.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Public Data() As MS_SPD_MKT_INFO_NCDEX

#Region "Properties"
        ''' <summary>
        ''' NoOfRecords: wire bytes 00 01 read as 1.
        ''' </summary>
        Public Property NoOfRecords() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NoOfRecords)
            End Get
            Set(ByVal Value As Short)
                _NoOfRecords = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
#End Region

    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_SPD_MKT_INFO_NCDEX
        ''' <summary>
        ''' A spread record has Token1 0, Token2 2, the MBP counts at 4 and 6, the times and volume
        ''' at 8 and 12, TotTrdValue at 16, 10 levels of 10 bytes at 24-123, the price range Doubles
        ''' at 124 and 132, then six Integers to 163.
        ''' </summary>
        Private _Token1 As Short
        ''' <summary>
        ''' Offsets 2-3.
        ''' </summary>
        Private _Token2 As Short
        ''' <summary>
        ''' Offsets 4-5.
        ''' </summary>
        Private _MBPBuy As Short
        ''' <summary>
        ''' Offsets 6-7.
        ''' </summary>
        Private _MBPSell As Short
        ''' <summary>
        ''' Offsets 8-11.
        ''' </summary>
        Private _LastActiveTime As Integer
        ''' <summary>
        ''' Offsets 12-15.
        ''' </summary>
        Private _TradedVol As Integer
        ''' <summary>
        ''' Offsets 16-23.
        ''' </summary>
        Private _TotTrdValue As Long
        ''' <summary>
        ''' Offsets 24-123.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public RecordBuffer() As MBP_INFO_SPREAD_NCDEX
        ''' <summary>
        ''' The price range fields are Double bit patterns of 8 bytes each, unlike the Integer
        ''' ranges in MS_SECURITY_UPDATE_INFO_NM.
        ''' </summary>
        Private _LowPriceRange As Long
        ''' <summary>
        ''' Offsets 132-139.
        ''' </summary>
        Private _HighPriceRange As Long
        ''' <summary>
        ''' Offsets 140-143.
        ''' </summary>
        Private _LastUpdateTime As Integer
        ''' <summary>
        ''' The day prices in the spread record are raw integers. Only MBP_INFO_SPREAD_NCDEX.Price
        ''' is scaled by 100.
        ''' </summary>
        Private _HighPrice As Integer
        ''' <summary>
        ''' Offsets 148-151.
        ''' </summary>
        Private _LowPrice As Integer
        ''' <summary>
        ''' Offsets 152-155.
        ''' </summary>
        Private _OpenPrice As Integer
        ''' <summary>
        ''' Offsets 156-159.
        ''' </summary>
        Private _ClosingPrice As Integer
        ''' <summary>
        ''' Offsets 160-163.
        ''' </summary>
        Private _LastSpreadPrice As Integer

#Region "Properties"
        Public Property Token1() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token1)
            End Get
            Set(ByVal Value As Short)
                _Token1 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Token2() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_Token2)
            End Get
            Set(ByVal Value As Short)
                _Token2 = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property MBPBuy() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MBPBuy)
            End Get
            Set(ByVal Value As Short)
                _MBPBuy = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property MBPSell() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_MBPSell)
            End Get
            Set(ByVal Value As Short)
                _MBPSell = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property LastActiveTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastActiveTime)
            End Get
            Set(ByVal Value As Integer)
                _LastActiveTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property TradedVol() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_TradedVol)
            End Get
            Set(ByVal Value As Integer)
                _TradedVol = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' TotTrdValue decodes the Double bit pattern at offsets 16-23.
        ''' </summary>
        Public Property TotTrdValue() As Long
            Get
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_TotTrdValue)))
            End Get
            Set(ByVal Value As Long)
                _TotTrdValue = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        ''' <summary>
        ''' LowPriceRange decodes the Double bit pattern at offsets 124-131.
        ''' </summary>
        Public Property LowPriceRange() As Long
            Get
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_LowPriceRange)))
            End Get
            Set(ByVal Value As Long)
                _LowPriceRange = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        Public Property HighPriceRange() As Long
            Get
                Return CLng(BitConverter.Int64BitsToDouble(IPAddress.NetworkToHostOrder(_HighPriceRange)))
            End Get
            Set(ByVal Value As Long)
                _HighPriceRange = IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(Value))
            End Set
        End Property
        Public Property LastUpdateTime() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastUpdateTime)
            End Get
            Set(ByVal Value As Integer)
                _LastUpdateTime = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property HighPrice() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_HighPrice)
            End Get
            Set(ByVal Value As Integer)
                _HighPrice = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property LowPrice() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LowPrice)
            End Get
            Set(ByVal Value As Integer)
                _LowPrice = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property OpenPrice() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_OpenPrice)
            End Get
            Set(ByVal Value As Integer)
                _OpenPrice = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property ClosingPrice() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_ClosingPrice)
            End Get
            Set(ByVal Value As Integer)
                _ClosingPrice = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property LastSpreadPrice() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_LastSpreadPrice)
            End Get
            Set(ByVal Value As Integer)
                _LastSpreadPrice = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property

#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MBP_INFO_SPREAD_NCDEX
        ''' <summary>
        ''' Each level is 10 bytes with the order count first. MBP_INFORMATION_NCDEX puts the count
        ''' after quantity and price, so the two level types cannot be swapped.
        ''' </summary>
        Private _NoOfOrders As Short
        ''' <summary>
        ''' Offsets 2-5.
        ''' </summary>
        Private _Quantity As Integer
        ''' <summary>
        ''' Offsets 6-9.
        ''' </summary>
        Private _Price As Integer
#Region "Properties"
        Public Property NoOfOrders() As Short
            Get
                Return IPAddress.NetworkToHostOrder(_NoOfOrders)
            End Get
            Set(ByVal Value As Short)
                _NoOfOrders = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Quantity() As Integer
            Get
                Return IPAddress.NetworkToHostOrder(_Quantity)
            End Get
            Set(ByVal Value As Integer)
                _Quantity = IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Price: 150050 reads as 1500.5.
        ''' </summary>
        Public Property Price() As Single
            Get
                Return IPAddress.NetworkToHostOrder(_Price) / 100
            End Get
            Set(ByVal Value As Single)
                _Price = IPAddress.HostToNetworkOrder(CInt(Value * 100))
            End Set
        End Property

#End Region
    End Structure
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure BCAST_INDICES_CLASS
        ''' <summary>
        ''' The indices broadcast is the 46-byte header plus 398 bytes of index data, 444 in all.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NCDEX
        ''' <summary>
        ''' Offsets 46-443.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public stBCAST_DATA As BCAST_DATA
        'BROADCAST STRUCTURE TO BE USED FOR GETTING INDICES INFORMATION
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure CM_ASSET_OI
        ''' <summary>
        ''' There is no count field; all 79 entries of 6 bytes are always marshalled, 46+474 = 520
        ''' bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public BCAST_HEADER As BCAST_HEADER_NCDEX
        ''' <summary>
        ''' Offsets 46-519.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=79)> Public data() As sAssetOI
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MESSAGE_DATA_NM
        ''' <summary>
        ''' The header is followed by 436 raw body bytes, 474 in all. The body stays in wire byte
        ''' order, with no conversion.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-473.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=436)> Public Data() As Byte
    End Structure
    'to request system info body data information not followed by body data
    'e.g. msgclass 2
    <StructLayout(LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_SYSTEM_INFO_REQ_NM 'pack(2)
        ''' <summary>
        ''' The header plus one Integer makes 42 bytes. LastUpdatePortfolioTime has no property, so
        ''' assign it through IPAddress.HostToNetworkOrder yourself.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NM
        ''' <summary>
        ''' Offsets 38-41.
        ''' </summary>
        Public LastUpdatePortfolioTime As Integer
    End Structure

End Module
