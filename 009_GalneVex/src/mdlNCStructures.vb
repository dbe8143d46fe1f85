' Defines fixed-layout binary message structures that are marshaled to and from a byte stream.
' There is a 40-byte message header (MSG_HDR_NC), a broadcast header, and request and reply bodies
' that embed the header as their first field. Each multi-byte numeric field is kept privately in
' network (big-endian) byte order, and the public properties swap bytes with
' IPAddress.NetworkToHostOrder and HostToNetworkOrder on every get and set, so callers work in
' host order while the stored bytes stay ready for the wire. Text fields are fixed-size ASCII byte
' arrays whose setters pad with spaces and cut to the exact width, and date fields hold a seconds
' count converted by the SecondsFrom1980 helpers. Array fields start as Nothing in a new
' structure, so each must be set through its property or filled by unmarshaling before it is read.
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Text
Imports ClassLibrary.mdlCommon

Partial Public Module mdlNCStructures
    ''' <summary>
    ''' Sequential layout with Pack 2 places the fields back to back. The offsets are _Reserved 0-3,
    ''' _LogTime 4-7, _AlphaChar 8-9, transaction code 10-11, error code 12-13, _TimeStamp 14-21,
    ''' the three timestamp parts 22-29, _TimeStamp2 30-37 and _MessageLength 38-39, for 40 bytes in
    ''' all. Changing any field's type, order or SizeConst shifts every later offset and the size of
    ''' each message that embeds this header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Structure MSG_HDR_NC

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _Reserved() As Byte
        ''' <summary>
        ''' This public raw field holds the byte-swapped seconds value. Assigning it directly skips
        ''' the order conversion that LogTime performs, so write it through the property unless the
        ''' value is already in network order.
        ''' </summary>
        Public _LogTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _AlphaChar() As Byte
        Private _TransactionCode As Short
        Private _ErrorCode As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _TimeStamp() As Byte

        ' can be reprsented using the following least significant bytes
        Private _TimeStamp1 As Short
        ''' <summary>
        ''' Under sequential layout these parts do not overlay _TimeStamp. _TimeStamp1 sits at
        ''' 22-23, _TimeStamp1a at 24-27 and _TimeStamp1b at 28-29, so they add eight bytes of their
        ''' own ahead of _TimeStamp2.
        ''' </summary>
        Private _TimeStamp1a As Integer
        Private _TimeStamp1b As Short

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _TimeStamp2() As Byte
        Private _MessageLength As Short
        Public Property Reserved() As String
            Get
                Return Byte2String(_Reserved)
            End Get
            Set(ByVal value As String)
                ' Padding to one more than the field width before Remove keeps Remove from
                ' throwing on short input, and it always yields exactly 4 characters. For example,
                ' "AB" becomes "AB   " and then "AB  ", while "ABCDEF" is cut to "ABCD". Non-ASCII
                ' characters encode as "?", and a Nothing value throws NullReferenceException.
                _Reserved = Encoding.ASCII.GetBytes(value.PadRight(5).Remove(4))
            End Set
        End Property
        Public Property LogTime() As Date
            Get
                ' The stored Integer is first swapped back to host order and then passed to
                ' SecondsFrom1980ToDt to become a Date. The setter runs the same two steps in
                ' reverse order.
                Return SecondsFrom1980ToDt(Net.IPAddress.NetworkToHostOrder(_LogTime))
            End Get
            Set(ByVal value As Date)
                _LogTime = Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property
        Public Property AlphaChar() As String
            Get
                Return Byte2String(_AlphaChar)
            End Get
            Set(ByVal value As String)
                ' Same pad-then-cut rule with width 2: "7" is stored as the bytes of "7 ", and
                ' "ABC" as "AB".
                _AlphaChar = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        ''' <summary>
        ''' Only the first alpha byte is read. When it is above &amp;H30, the ASCII code of "0", it
        ''' is treated as a digit character and its one-character string is converted to the number,
        ''' so byte &amp;H33 gives 3. Otherwise the raw byte value is returned, so byte 2 gives 2.
        ''' </summary>
        Public ReadOnly Property NoofStream() As Integer
            Get
                ' in earlier no of stream = totalno of sjelf + active streams
                'but now it is only  streams on the machine
                If (_AlphaChar(0) > &H30) Then
                    Return String.Concat(Chr(_AlphaChar(0)), String.Empty)
                Else
                    Return _AlphaChar(0)
                End If
            End Get
        End Property
        Public WriteOnly Property StreamNo() As Integer
            Set(ByVal value As Integer)
                ' Asc takes the code of the first character of the decimal text, so 5 is stored as
                ' &H35 and NoofStream reads it back as 5. For 12, only "1" (&H31) is kept. The
                ' second alpha byte is left unchanged. _AlphaChar must already be allocated, by
                ' AlphaChar or by unmarshaling, or indexing it throws NullReferenceException.
                _AlphaChar(0) = Asc(value.ToString)
            End Set
        End Property

        'new Property to get the current stream No --FOR DR-PLAN only , 
        'fields splitted as TimeStamp and Timestamp2
        'we added new Timestamp2 fields which is equal to 64 bit and total length of stream sequenceno
        Public ReadOnly Property CurrStreamNo() As Integer
            Get
                ' Returns the last of the eight _TimeStamp2 bytes as a value from 0 to 255. When
                ' the array is Nothing or too short, the exception is swallowed and Nothing
                ' converts to 0.
                Try
                    Return _TimeStamp2(7)
                Catch ex As Exception : Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The 16-bit value is swapped to host order and cast to the TransactionCode enumeration.
        ''' On set, CShort throws OverflowException if the enumeration value does not fit in a
        ''' Short.
        ''' </summary>
        Public Property TransactionCode() As TransactionCode
            Get
                Return CType(Net.IPAddress.NetworkToHostOrder(_TransactionCode), TransactionCode)
            End Get
            Set(ByVal value As TransactionCode)
                _TransactionCode = Net.IPAddress.HostToNetworkOrder(CShort(value))
            End Set
        End Property
        Public Property ErrorCode() As Short
            Get
                ' Example: an error code of 16 (&H0010) is held as the bytes 00 10 and read back
                ' as 16.
                Return Net.IPAddress.NetworkToHostOrder(_ErrorCode)
            End Get
            Set(ByVal value As Short)
                _ErrorCode = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property TimeStamp() As String
            Get
                Return Byte2String(_TimeStamp)
            End Get
            Set(ByVal value As String)
                ' Text is padded and cut to exactly 8 ASCII characters. This writes offsets 14 to
                ' 21, which are separate from the bytes behind CurrSeqNo and CurrSeqNo1.
                _TimeStamp = Encoding.ASCII.GetBytes(value.PadRight(9).Remove(8))
            End Set
        End Property
        ''' <summary>
        ''' Reads and writes the 32-bit _TimeStamp1a at offsets 24-27 in network order, so a value
        ''' of 1 is stored as the bytes 00 00 00 01.
        ''' </summary>
        Public Property CurrSeqNo() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_TimeStamp1a)
            End Get
            Set(ByVal value As Integer)
                _TimeStamp1a = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        'the rightmost byte of timestamp1 is inused
        Public Property CurrSeqNo1() As Short
            Get
                ' Reads and writes the 16-bit _TimeStamp1b at offsets 28-29, so a value of 1 is
                ' stored as the bytes 00 01.
                Return IPAddress.NetworkToHostOrder(_TimeStamp1b)
            End Get
            Set(ByVal value As Short)
                _TimeStamp1b = IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property TimeStamp2() As String
            Get
                Return Byte2String(_TimeStamp2)
            End Get
            Set(ByVal value As String)
                ' Setting this replaces all 8 bytes, including the byte at index 7 that
                ' CurrStreamNo returns.
                _TimeStamp2 = Encoding.ASCII.GetBytes(value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property MessageLength() As Short
            Get
                ' A host value of 40 (&H0028) is held as the bytes 00 28.
                Return Net.IPAddress.NetworkToHostOrder(_MessageLength)
            End Get
            Set(ByVal value As Short)
                _MessageLength = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property


    End Structure
    ''' <summary>
    ''' Eight _Junk bytes come first, so this header is 48 bytes. The offsets are _Reserved1 8-11,
    ''' _LogTime 12-15, _AlphaChar 16-17, _TransCode 18-19, _ErrorCode 20-21, _BCSeqNo 22-25,
    ''' _Reserved2 26-29, _TimeStamp2 30-37, _Filler2 38-45 and _MessageLength 46-47. Its text
    ''' getters decode with Encoding.ASCII.GetString and Trim rather than Byte2String.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Structure BCAST_HEADER_NC

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _Junk() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _Reserved1() As Byte
        Private _LogTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _AlphaChar() As Byte
        Private _TransCode As Short
        Private _ErrorCode As Short
        Private _BCSeqNo As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)> Private _Reserved2() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _TimeStamp2() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _Filler2() As Byte
        Private _MessageLength As Short

        Public Property Reserved1() As String
            Get
                ' VB Trim removes only spaces, so "AB  " reads back as "AB", but zero bytes
                ' received in the field stay in the returned string.
                Return Trim(Encoding.ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal value As String)
                _Reserved1 = Encoding.ASCII.GetBytes(value.PadRight(5).Remove(4))
            End Set
        End Property
        Public Property LogTime() As Date
            Get
                Return SecondsFrom1980ToDt(Net.IPAddress.NetworkToHostOrder(_LogTime))
            End Get
            Set(ByVal value As Date)
                ' The Date is converted to seconds by SecondsFrom1980 before the swap. The getter
                ' reverses both steps, as in MSG_HDR_NC.
                _LogTime = Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property
        Public Property AlphaChar() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_AlphaChar))
            End Get
            Set(ByVal value As String)
                _AlphaChar = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property TransCode() As TransactionCode
            Get
                Return CType(Net.IPAddress.NetworkToHostOrder(_TransCode), TransactionCode)
            End Get
            Set(ByVal value As TransactionCode)
                _TransCode = Net.IPAddress.HostToNetworkOrder(CShort(value))
            End Set
        End Property
        Public Property ErrorCode() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_ErrorCode)
            End Get
            Set(ByVal value As Short)
                _ErrorCode = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property BCSeqNo() As Integer
            Get
                ' The broadcast sequence number is a 32-bit field at offsets 22-25. A value of 258
                ' (&H102) is stored as 00 00 01 02.
                Return Net.IPAddress.NetworkToHostOrder(_BCSeqNo)
            End Get
            Set(ByVal value As Integer)
                _BCSeqNo = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property TimeStamp2() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TimeStamp2))
            End Get
            Set(ByVal value As String)
                _TimeStamp2 = Encoding.ASCII.GetBytes(value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property Filler2() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Filler2))
            End Get
            Set(ByVal value As String)
                ' Width 8, using the same pad-then-cut rule as TimeStamp2.
                _Filler2 = Encoding.ASCII.GetBytes(value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property MessageLength() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_MessageLength)
            End Get
            Set(ByVal value As Short)
                _MessageLength = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Builds one comma-separated line in field order, with LogTime formatted as dd-MMM-yy
        ''' HH:mm:ss. Every getter runs, so each array except _Junk must be allocated, or GetString
        ''' throws ArgumentNullException.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim Sb As New StringBuilder
            '"Junk,Reserved11,LogTime,AlphaChar,TransCode,ErrorCode,BCSeqNo,TimeStamp2,Filler2,MessageLength"
            Sb.Append(CObj(_Junk)).Append(",").Append(Reserved1).Append(",").Append(LogTime.ToString("dd-MMM-yy HH:mm:ss")).Append(",")
            ' The transaction code is appended as its numeric Short value, not the enumeration
            ' name. ErrorCode and BCSeqNo come out of their getters already in host order.
            Sb.Append(AlphaChar).Append(",").Append(CShort(TransCode)).Append(",").Append(ErrorCode).Append(",").Append(BCSeqNo).Append(",")
            Sb.Append(TimeStamp2).Append(",").Append(Filler2).Append(",").Append(MessageLength)
            Return Sb.ToString
        End Function


    End Structure
    ''' <summary>
    ''' The header occupies offsets 0-39, SEC_INFO 40-51 and the 128-byte message 52-179, for 180
    ''' bytes. Both embedded structures are marshaled inline, so their layouts fix the message
    ''' offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Structure ERROR_RESPONSE_NC
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
        <MarshalAs(UnmanagedType.Struct)> Public SEC_INFO As SEC_INFO_NC
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> _
        Private _ErrorMessage() As Byte
        Public Property ErrorMessage() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ErrorMessage))
            End Get
            Set(ByVal value As String)
                ' Width 128: longer text keeps its first 128 characters, and shorter text is
                ' padded with spaces.
                _ErrorMessage = Encoding.ASCII.GetBytes(value.PadRight(129).Remove(128))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Twelve bytes of text only, with no numeric fields, so nothing here is byte-swapped.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Structure SEC_INFO_NC

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _Symbol() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Series() As Byte

        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal value As String)
                ' Width 10: "ABC" is stored as "ABC" followed by seven spaces, and longer symbols
                ' keep their first ten characters.
                _Symbol = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property Series() As String
            Get
                Return Byte2String(_Series)
            End Get
            Set(ByVal value As String)
                _Series = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        'Symbol(10),Series(2)
        Public Overrides Function ToString() As String
            Dim Sb As New StringBuilder
            ' Produces "symbol,series" from the two Byte2String results.
            Sb.Append(Symbol).Append(",").Append(Series)
            Return Sb.ToString
        End Function
    End Structure
    ''' <summary>
    ''' The header occupies 0-39, _UserId 40-43, passwords 44-59, _TraderName 60-85 and the date
    ''' 86-89. After those come _BrokerId 90-94, Reserved1 95, _BranchId 96-97, _VersionNumber
    ''' 98-101, _Reserved2 102-157, _UserType 158-159, _SequenceNumber 160-167 and
    ''' _WorkstationNumber 168-181. The message ends with the status bytes 182-183, eligibility
    ''' 184-185 and _BrokerName 186-211, for 212 bytes. Pack 2 lets the 8-byte sequence field sit at
    ''' 160 without further alignment.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Structure SIGNON_IN_NC

        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
        Private _UserId As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _Password() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _NewPassword() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Private _TraderName() As Byte
        ''' <summary>
        ''' This public raw field holds a byte-swapped seconds count. Assign it through
        ''' LastPasswordChangeDateTime to get the conversion.
        ''' </summary>
        Public _LastPasswordChangeDateTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
        ''' <summary>
        ''' The single byte fills offset 95, between the 5-byte broker id and _BranchId at 96.
        ''' </summary>
        Public Reserved1 As Byte
        Private _BranchId As Short
        Private _VersionNumber As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=56)> Private _Reserved2() As Byte
        Private _UserType As Short
        Private _SequenceNumber As Long
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=14)> Private _WorkstationNumber() As Byte
        Public BrokerStatus As Byte
        Public ShowIndex As Byte
        <MarshalAs(UnmanagedType.Struct)> Public BrokerEligibilityPerMarket As BrokerEligibilityPerMarket_NC
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Private _BrokerName() As Byte
        Public Property UserId() As Integer
            Get
                ' The getter returns the full Integer id, as it was set.
                Return Net.IPAddress.NetworkToHostOrder(_UserId)
            End Get
            Set(ByVal value As Integer)
                _UserId = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property Password() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Password))
            End Get
            Set(ByVal value As String)
                ' Width 8: "abc" is stored with five trailing spaces and reads back trimmed as
                ' "abc", so any spaces the caller meant to keep at either end are lost.
                _Password = Encoding.ASCII.GetBytes(value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property NewPassword() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_NewPassword))
            End Get
            Set(ByVal value As String)
                _NewPassword = Encoding.ASCII.GetBytes(value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property TraderName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TraderName))
            End Get
            Set(ByVal value As String)
                ' Width 26: longer names keep their first 26 characters.
                _TraderName = Encoding.ASCII.GetBytes(value.PadRight(27).Remove(26))
            End Set
        End Property
        Public Property LastPasswordChangeDateTime() As Date
            Get
                Return SecondsFrom1980ToDt(Net.IPAddress.NetworkToHostOrder(_LastPasswordChangeDateTime))
            End Get
            Set(ByVal value As Date)
                _LastPasswordChangeDateTime = Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property
        Public Property BrokerId() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BrokerId))
            End Get
            Set(ByVal value As String)
                ' Width 5: "12" is stored as "12   ", and "123456" as "12345".
                _BrokerId = Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property Reserved2() As String
            Get
                ' Unlike the other text getters, this one does not Trim, so it returns all 56
                ' characters, including padding spaces written by the setter.
                Return Encoding.ASCII.GetString(_Reserved2)
            End Get
            Set(ByVal value As String)
                _Reserved2 = Encoding.ASCII.GetBytes(value.PadRight(57).Remove(56))
            End Set
        End Property
        Public Property BranchId() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_BranchId)
            End Get
            Set(ByVal value As Short)
                _BranchId = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property VersionNumber() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_VersionNumber)
            End Get
            Set(ByVal value As Integer)
                _VersionNumber = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property UserType() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_UserType)
            End Get
            Set(ByVal value As Short)
                _UserType = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property SequenceNumber() As Long
            Get
                ' The 8 bytes hold the bit pattern of a Double, not a plain Long. The getter swaps
                ' to host order, reinterprets the bits as a Double and converts to Long, and the
                ' setter does the reverse. For example, 1 becomes 1.0 with bits
                ' &H3FF0000000000000, stored as 3F F0 00 00 00 00 00 00. Magnitudes beyond 2^53
                ' may not survive the Double step exactly.
                Return CLng(BitConverter.Int64BitsToDouble(Net.IPAddress.NetworkToHostOrder(_SequenceNumber)))
            End Get
            Set(ByVal value As Long)
                _SequenceNumber = Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(value)))
            End Set
        End Property
        Public Property WorkstationNumber() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_WorkstationNumber))
            End Get
            Set(ByVal value As String)
                ' Width 14: the workstation text is padded or cut to 14 ASCII characters.
                _WorkstationNumber = Encoding.ASCII.GetBytes(value.PadRight(15).Remove(14))
            End Set
        End Property
        Public Property BrokerName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BrokerName))
            End Get
            Set(ByVal value As String)
                _BrokerName = Encoding.ASCII.GetBytes(value.PadRight(27).Remove(26))
            End Set
        End Property


    End Structure
    ''' <summary>
    ''' Two public flag bytes with Pack 1, 2 bytes in total. Bits 0-3 of the first byte flag the
    ''' four markets and bit 0 of the second byte flags pre-open. Flags are set by assigning the
    ''' bytes directly.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure BrokerEligibilityPerMarket_NC
        <MarshalAs(UnmanagedType.U1)> Public _Reserved1 As Byte
        <MarshalAs(UnmanagedType.U1)> Public _Reserved2 As Byte
        Public ReadOnly Property Normal_market() As Boolean
            Get
                ' Example: a first byte of &H5 makes Normal_market and Spot_market true and
                ' Oddlot_market and Auction_market false. Bits above &H8 are ignored.
                Return (_Reserved1 And &H1) = &H1
            End Get
        End Property
        Public ReadOnly Property Oddlot_market() As Boolean
            Get
                Return (_Reserved1 And &H2) = &H2
            End Get
        End Property
        Public ReadOnly Property Spot_market() As Boolean
            Get
                Return (_Reserved1 And &H4) = &H4
            End Get
        End Property
        Public ReadOnly Property Auction_market() As Boolean
            Get
                Return (_Reserved1 And &H8) = &H8
            End Get
        End Property
        Public ReadOnly Property PreOpen() As Boolean
            Get
                ' Only bit 0 of the second byte is read, so &H3 and &H1 both give True.
                Return (_Reserved2 And &H1) = &H1
            End Get
        End Property

    End Structure
    ''' <summary>
    ''' Mirrors SIGNON_IN_NC through _VersionNumber. Then _EndTime (4 bytes) plus the 52-byte
    ''' _Reserved2 take the request's 56 reserved bytes, and _Reserved3 and Reserved4 sit where the
    ''' workstation number and ShowIndex were. Both structures are therefore 212 bytes, with
    ''' matching offsets.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Structure SIGNON_OUT_NC

        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
        Private _UserId As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _Password() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Private _NewPassword() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Private _TraderName() As Byte
        Private _LastPasswordChangeDate As Integer

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5)> Private _BrokerId() As Byte
        Public Reserved1 As Byte
        Private _BranchId As Short
        Private _VersionNumber As Integer
        Private _EndTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=52)> Private _Reserved2() As Byte
        Private _UserType As Short
        Private _SequenceNumber As Long
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=14)> Private _Reserved3() As Byte
        Public BrokerStatus As Byte
        Public Reserved4 As Byte
        <MarshalAs(UnmanagedType.Struct)> Public BrokerEligibilityPerMarket As BrokerEligibilityPerMarket_NC
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26)> Private _BrokerName() As Byte
        Public Property UserId() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_UserId)
            End Get
            Set(ByVal value As Integer)
                _UserId = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property Password() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Password))
            End Get
            Set(ByVal value As String)
                _Password = Encoding.ASCII.GetBytes(value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property NewPassword() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_NewPassword))
            End Get
            Set(ByVal value As String)
                _NewPassword = Encoding.ASCII.GetBytes(value.PadRight(9).Remove(8))
            End Set
        End Property
        Public Property TraderName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TraderName))
            End Get
            Set(ByVal value As String)
                _TraderName = Encoding.ASCII.GetBytes(value.PadRight(27).Remove(26))
            End Set
        End Property

        Public Property LastPasswordChangeDate() As Date
            Get
                Return SecondsFrom1980ToDt(Net.IPAddress.NetworkToHostOrder(_LastPasswordChangeDate))
            End Get
            Set(ByVal value As Date)
                ' The Date is stored as a SecondsFrom1980 count in network order, the same
                ' encoding as the request's LastPasswordChangeDateTime.
                _LastPasswordChangeDate = Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property
        Public Property BrokerId() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BrokerId))
            End Get
            Set(ByVal value As String)
                _BrokerId = Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property
        Public Property BranchId() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_BranchId)
            End Get
            Set(ByVal value As Short)
                _BranchId = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property VersionNumber() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_VersionNumber)
            End Get
            Set(ByVal value As Integer)
                _VersionNumber = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property EndTime() As Date
            Get
                Return SecondsFrom1980ToDt(Net.IPAddress.NetworkToHostOrder(_EndTime))
            End Get
            Set(ByVal value As Date)
                ' EndTime uses the same seconds-since-1980 encoding as LogTime and sits at offsets
                ' 102-105.
                _EndTime = Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

        Public Property UserType() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_UserType)
            End Get
            Set(ByVal value As Short)
                _UserType = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property SequenceNumber() As Long
            Get
                ' Uses the same Double bit-pattern encoding as SIGNON_IN_NC.SequenceNumber, so a
                ' value set in one reads the same from the other's bytes.
                Return CLng(BitConverter.Int64BitsToDouble(Net.IPAddress.NetworkToHostOrder(_SequenceNumber)))
            End Get
            Set(ByVal value As Long)
                _SequenceNumber = Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(value)))
            End Set
        End Property
        Public Property BrokerName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BrokerName))
            End Get
            Set(ByVal value As String)
                _BrokerName = Encoding.ASCII.GetBytes(value.PadRight(27).Remove(26))
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' The header occupies 0-39 and MarketStatus 40-47. Then come _MarketIndex 48-51, seven Short
    ''' fields 52-65, _Reserved1 66-67, _TerminalIdleTime 68-69, _BoardLotQuantity 70-73, _TickSize
    ''' 74-77 and _MaximumGtcDays 78-79. The structure ends with the eligibility flags 80-81,
    ''' _DisclosedQuantityPercentAllowed 82-83 and _Reserved2 84-91, for 92 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Structure SYSTEM_INFORMATION_DATA_NC
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
        <MarshalAs(UnmanagedType.Struct)> Public MarketStatus As MarketStatus
        Private _MarketIndex As Integer
        Private _DefaultSettlementPeriodNormal As Short
        Private _DefaultSettlementPeriodSpot As Short
        Private _DefaultSettlementPeriodAuction As Short
        Private _CompetitorPeriod As Short
        Private _SolicitorPeriod As Short
        Private _WarningPercent As Short
        Private _VolumeFreezePercent As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> _
        Private _Reserved1() As Byte
        Private _TerminalIdleTime As Short
        Private _BoardLotQuantity As Integer
        ''' <summary>
        ''' Holds the tick size as an integer count of hundredths, converted by the TickSize
        ''' property.
        ''' </summary>
        Private _TickSize As Integer
        Private _MaximumGtcDays As Short
        <MarshalAs(UnmanagedType.Struct)> Public SECURITY_ELIGIBLE_INDICATORS As SECURITY_ELIGIBLE_INDICATORS_NC
        Private _DisclosedQuantityPercentAllowed As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> _
        Private _Reserved2() As Byte

        Public Property MarketIndex() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_MarketIndex)
            End Get
            Set(ByVal value As Integer)
                _MarketIndex = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property DefaultSettlementPeriodNormal() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_DefaultSettlementPeriodNormal)
            End Get
            Set(ByVal value As Short)
                _DefaultSettlementPeriodNormal = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property DefaultSettlementPeriodSpot() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_DefaultSettlementPeriodSpot)
            End Get
            Set(ByVal value As Short)
                _DefaultSettlementPeriodSpot = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property DefaultSettlementPeriodAuction() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_DefaultSettlementPeriodAuction)
            End Get
            Set(ByVal value As Short)
                _DefaultSettlementPeriodAuction = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property CompetitorPeriod() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_CompetitorPeriod)
            End Get
            Set(ByVal value As Short)
                _CompetitorPeriod = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property SolicitorPeriod() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_SolicitorPeriod)
            End Get
            Set(ByVal value As Short)
                _SolicitorPeriod = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property WarningPercent() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_WarningPercent)
            End Get
            Set(ByVal value As Short)
                _WarningPercent = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property VolumeFreezePercent() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_VolumeFreezePercent)
            End Get
            Set(ByVal value As Short)
                _VolumeFreezePercent = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property Reserved1() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal value As String)
                _Reserved1 = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property TerminalIdleTime() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_TerminalIdleTime)
            End Get
            Set(ByVal value As Short)
                _TerminalIdleTime = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property BoardLotQuantity() As Integer
            Get
                Return Net.IPAddress.NetworkToHostOrder(_BoardLotQuantity)
            End Get
            Set(ByVal value As Integer)
                _BoardLotQuantity = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property TickSize() As Single
            Get
                ' Hundredths are converted to units on read, so a stored 5 reads as 0.05, and
                ' setting 0.05 stores CInt(5) = 5. CInt rounds halves to even, so 0.125 becomes 12
                ' hundredths. Values above about 21474836 overflow the Integer and throw.
                Return Net.IPAddress.NetworkToHostOrder(_TickSize) / 100
            End Get
            Set(ByVal value As Single)
                _TickSize = Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
        Public Property MaximumGtcDays() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_MaximumGtcDays)
            End Get
            Set(ByVal value As Short)
                _MaximumGtcDays = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property DisclosedQuantityPercentAllowed() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_DisclosedQuantityPercentAllowed)
            End Get
            Set(ByVal value As Short)
                _DisclosedQuantityPercentAllowed = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property Reserved2() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal value As String)
                ' Width 8: the reserved text is padded or cut to 8 characters, and the getter
                ' trims spaces.
                _Reserved2 = Encoding.ASCII.GetBytes(value.PadRight(9).Remove(8))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Two flag bytes, at offsets 80-81 in SYSTEM_INFORMATION_DATA_NC. Both fields are private with
    ''' no setters, so they are filled only by unmarshaling. Only bits 0-2 of the first byte have
    ''' accessors.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Structure SECURITY_ELIGIBLE_INDICATORS_NC
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte

        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte

        Public ReadOnly Property AON() As Boolean
            Get
                ' Example: a first byte of &H3 makes AON and Minimum_Fill true and Books_Merged
                ' false.
                Return (_Reserved1 And &H1) = &H1
            End Get
        End Property
        Public ReadOnly Property Minimum_Fill() As Boolean
            Get
                Return (_Reserved1 And &H2) = &H2
            End Get
        End Property
        Public ReadOnly Property Books_Merged() As Boolean
            Get
                Return (_Reserved1 And &H4) = &H4
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' Four 16-bit market status values, 8 bytes, each kept in network order like the header
    ''' fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Structure MarketStatus
        Private _NormalMarketStatus As Short
        Private _OddLotMarketStatus As Short
        Private _SpotMarketStatus As Short
        Private _AuctionMarketStatus As Short
        Public Property NormalMarketStatus() As Short
            Get

                ' A status of 1 is held as the bytes 00 01 and read back as 1.
                Return Net.IPAddress.NetworkToHostOrder(_NormalMarketStatus)
            End Get
            Set(ByVal value As Short)
                _NormalMarketStatus = Net.IPAddress.HostToNetworkOrder(value)
            End Set

        End Property
        Public Property OddLotMarketStatus() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_OddLotMarketStatus)
            End Get
            Set(ByVal value As Short)
                _OddLotMarketStatus = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property SpotMarketStatus() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_SpotMarketStatus)
            End Get
            Set(ByVal value As Short)
                _SpotMarketStatus = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property AuctionMarketStatus() As Short
            Get
                Return Net.IPAddress.NetworkToHostOrder(_AuctionMarketStatus)
            End Get
            Set(ByVal value As Short)
                _AuctionMarketStatus = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure
End Module
