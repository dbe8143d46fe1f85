Imports ClassLibrary.mdlCommon

Partial Public Module mdlNUStructures
  '------------------------------------------------------------------------------
  ' Header that is embedded in structs.
  '-------------------------------------------------------------------------------
  <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
  Public Structure MSG_HDR_NU
    '********** Variables corresponding to NeutrinoHeader
    'Character array to store cd_api_tcode 
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Private _iApiTcode() As Byte

    ''' <summary>
    ''' The private fields' declaration order is the wire order. With Pack:=2 this header needs no
    ''' padding and is 38 bytes: tcode at 0, func id at 1, LogTime at 2, AlphaChar at 6,
    ''' TransactionCode at 8, ErrorCode at 10, timestamps at 12, 20 and 28, MessageLength at 36.
    ''' Reordering or resizing a field moves every later offset.
    ''' </summary>
    Public Property iApiTCode As String
      Get
        Return Byte2String(_iApiTcode)
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        ' String.Remove(n) throws when n is not below the length, so the value is padded to one
        ' more than the field width first. Short input is then filled with spaces and long input
        ' is cut without warning. The result is always exactly 1 character, matching SizeConst. A
        ' Nothing value throws on PadRight.
        tmp = value.PadRight(2)
        ' ASCII.GetBytes gives one byte per character and turns non-ASCII characters into '?', so
        ' the array length always equals SizeConst.
        _iApiTcode = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property

    'Character array to store ind_api_fname
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Private _iApiFuncId() As Byte 'field valid for cr_ip only

    Public Property iApiFuncId As String
      Get
        Return Byte2String(_iApiFuncId)
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _iApiFuncId = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property

    'Long variable to store batch_time
    Private _LogTime As Int32

    Public Property LogTime As Int32
      Get
        Return Net.IPAddress.NetworkToHostOrder(_LogTime)
      End Get
      Set(ByVal value As Int32)
        ' The field keeps network order. On a little-endian host, 1 is stored as the Int32 value
        ' 16777216, whose memory bytes are 00 00 00 01.
        _LogTime = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Character array to store iAlphaChar
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> Private _AlphaChar() As Byte

    Public Property AlphaChar As String
      Get
        Return Byte2String(_AlphaChar)
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(3)
        _AlphaChar = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(2))
      End Set
    End Property

    'short variable to store l_transaction_code
    Private _TransactionCode As Short

    Public Property TransactionCode As TransactionCode
      Get
        ' TransactionCode sits at offset 8 here and in BCAST_HEADER_NU, so the code can be read
        ' before knowing which header arrived. It is 16 bits on the wire, so only codes that fit
        ' in a Short can be carried.
        Return Net.IPAddress.NetworkToHostOrder(_TransactionCode)
      End Get
      Set(ByVal value As TransactionCode)
        _TransactionCode = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'short variable to store l_error_code
    Private _ErrorCode As Short

    Public Property ErrorCode As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_ErrorCode)
      End Get
      Set(ByVal value As Short)
        ' On a little-endian host, 1 is stored as 256, whose memory bytes are 00 01.
        _ErrorCode = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Character variable to store LTime( time received from mds interface )
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> Private _Timestamp() As Byte

    Public Property Timestamp As String
      Get
        Return Byte2String(_Timestamp)
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        ' "12:30" becomes "12:30" plus 4 spaces (9 characters) after PadRight(9), and Remove(8)
        ' keeps 8 characters: "12:30" plus 3 spaces. "123456789A" is cut to "12345678".
        tmp = value.PadRight(9)
        _Timestamp = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(8))
      End Set
    End Property

    'Character variable to store UTime( time received from mds interface )
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> Private _TimeStamp1() As Byte

    Public Property TimeStamp1 As String
      Get
        Return Byte2String(_TimeStamp1)
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(9)
        _TimeStamp1 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(8))
      End Set
    End Property

    'Char Array to store Line sequence No
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> Private _TimeStamp2() As Byte

    Public Property TimeStamp2 As String
      Get
        Return Byte2String(_TimeStamp2)
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(9)
        _TimeStamp2 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(8))
      End Set
    End Property

    'short variable to store l_message_len
    Private _MessageLength As Short

    Public Property MessageLength As Short
      Get
        ' MessageLength is the last two bytes of the 38-byte header, at offset 36 as in
        ' BCAST_HEADER_NU.
        Return Net.IPAddress.NetworkToHostOrder(_MessageLength)
      End Get
      Set(ByVal value As Short)
        _MessageLength = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

  End Structure

  ' Description : Market Watch Header Structure
  ' Trans code is a short both in the msg hdr and bcast hdr
  <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
  Public Structure BCAST_HEADER_NU
    'Character array to store cd_api_tcode 
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved1() As Byte

    ''' <summary>
    ''' This broadcast header is also 38 bytes: Reserved1 at 0, Reserved2 at 1, LogTime at 2,
    ''' AlphaChar at 6, TransCode at 8, ErrorCode at 10, BCSeqNo at 12, Reserved3 at 16, Reserved4
    ''' at 17, TimeStamp2 at 20, _Filler2 at 28, MessageLength at 36.
    ''' </summary>
    Public Property Reserved1 As String
      Get
        ' Trim removes spaces only, so NUL bytes in the field stay in the string. Reading before
        ' the array is set or unmarshalled throws, because GetString rejects Nothing.
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved1))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _Reserved1 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property

    'Character array to store ind_api_fname
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved2() As Byte 'field valid for cr_ip only

    Public Property Reserved2 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved2))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _Reserved2 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property

    'Long variable to store batch_time
    Private _LogTime As Int32

    Public Property LogTime As DateTime
      Get
        ' The bytes are swapped before SecondsFrom1980ToDt, and the setter swaps after
        ' SecondsFrom1980. Doing the conversion on the swapped value gives a wrong time.
        Return SecondsFrom1980ToDt(Net.IPAddress.NetworkToHostOrder(_LogTime))
      End Get
      Set(ByVal value As DateTime)
        _LogTime = Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
      End Set
    End Property

    'Character array to store iAlphaChar
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=2)> Private _AlphaChar() As Byte

    Public Property AlphaChar As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_AlphaChar))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(3)
        _AlphaChar = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(2))
      End Set
    End Property

    'short variable to store l_transaction_code
    Private _TransCode As Short

    Public Property TransCode As TransactionCode
      Get
        Return Net.IPAddress.NetworkToHostOrder(_TransCode)
      End Get
      Set(ByVal value As TransactionCode)
        _TransCode = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'short variable to store l_error_code
    Private _ErrorCode As Short

    Public Property ErrorCode As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_ErrorCode)
      End Get
      Set(ByVal value As Short)
        _ErrorCode = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Unsigned int variable to store BC Seq no
    Private _BCSeqNo As Int32

    Public Property BCSeqNo As Int32
      Get
        ' The field is a signed Int32, so a wire value of 0x80000000 or more reads as a negative
        ' number.
        Return Net.IPAddress.NetworkToHostOrder(_BCSeqNo)
      End Get
      Set(ByVal value As Int32)
        _BCSeqNo = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    ''' <summary>
    ''' Reserved3 (1 byte) and Reserved4 (3 bytes) together fill offsets 16 to 19, which keeps
    ''' TimeStamp2 at 20.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved3() As Byte
    Public Property Reserved3 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved3))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _Reserved3 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property

    'Character array to store reserved field
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=3)> Private _Reserved4() As Byte 'field valid for cr_ip only

    Public Property Reserved4 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved4))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(4)
        _Reserved4 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(3))
      End Set
    End Property

    'Char Array to store Line sequence No
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> Private _TimeStamp2() As Byte

    Public Property TimeStamp2 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_TimeStamp2))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(9)
        _TimeStamp2 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(8))
      End Set
    End Property

    'Character array to store filler2
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> _
    Private _Filler2() As Byte 'field valid for cr_ip only

    'short variable to store l_message_len
    Private _MessageLength As Short

    ''' <summary>
    ''' MessageLength follows the 8-byte _Filler2 gap at 28, which has no property and is never set
    ''' here. It must stay so MessageLength remains at offset 36.
    ''' </summary>
    Public Property MessageLength As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_MessageLength)
      End Get
      Set(ByVal value As Short)
        _MessageLength = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property
  End Structure


  ''' <summary>
  ''' This struct is 180 bytes: the header at 0 to 37, Key at 38 to 51, ErrorMessage at 52 to 179.
  ''' </summary>
  <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
  Public Structure MS_ERROR_RESPONSE_NU
    '********** Variables corresponding to Message_Header
    'Broadcast header info
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public MSG_HDR As MSG_HDR_NU
    'Character array to store key
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=14)> Private _Key() As Byte
    Public Property Key As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Key))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(15)
        _Key = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(14))
      End Set
    End Property

    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=128)> Private _ErrorMessage() As Byte

    Public Property ErrorMessage As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_ErrorMessage))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        ' A message longer than 128 characters is cut to 128. The getter trims only spaces.
        tmp = value.PadRight(129)
        _ErrorMessage = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(128))
      End Set
    End Property

  End Structure
  '------------------------------------------------------------------------------
  ' Sign on structure.
  '------------------------------------------------------------------------------
  <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
  Public Structure MS_SIGNON_NU
    ''' <summary>
    ''' This struct is 210 bytes with no padding. After the header come UserId at 38, Password at
    ''' 40, NewPassword at 48, TraderName at 56, LastPasswordChangeDate at 82, BrokerId at 86,
    ''' Reserved1 at 91, BranchId at 92, VersionNumber at 94, Batch2StartTime at 98,
    ''' HostSwitchContext at 102, Colour at 103, Reserved2 at 153, UserType at 154, SequenceNumber
    ''' at 156, WsClassName at 164, BrokerStatus at 178, ShowIndex at 179, eligibility at 180,
    ''' MemberType at 182, ClearingStatus at 184 and BrokerName at 185.
    ''' </summary>
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public MSG_HDR As MSG_HDR_NU

    Private _UserId As Short

    Public Property UserId As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_UserId)
      End Get
      Set(ByVal value As Short)
        _UserId = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Character array to store password
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> Private _Password() As Byte
    Public Property Password As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Password))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        ' A password longer than 8 characters is sent as its first 8 only. "secret" goes out as
        ' "secret" plus 2 spaces.
        tmp = value.PadRight(9)
        _Password = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(8))
      End Set
    End Property

    'Character array to store cNewpassword
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> Private _NewPassword() As Byte

    Public Property NewPassword As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_NewPassword))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(9)
        _NewPassword = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(8))
      End Set
    End Property

    'Character array to store cTraderName
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=26)> Private _TraderName() As Byte

    Public Property TraderName As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_TraderName))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(27)
        _TraderName = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(26))
      End Set
    End Property

    'Long variable to store LC_lastpasswordchangedate
    Private _LastPasswordChangeDate As Int32

    Public Property LastPasswordChangeDate As Int32
      Get
        Return Net.IPAddress.NetworkToHostOrder(_LastPasswordChangeDate)
      End Get
      Set(ByVal value As Int32)
        _LastPasswordChangeDate = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Character array to store cBrokerId
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> Private _BrokerId() As Byte

    Public Property BrokerId As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerId))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(6)
        _BrokerId = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(5))
      End Set
    End Property
    'NCF000254723 FIX START
    'Reserved field for Neo
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
    Private _Reserved1() As Byte

    ''' <summary>
    ''' This one byte at offset 91 brings BranchId back to the even offset 92 after the 5-byte
    ''' BrokerId.
    ''' </summary>
    Public Property Reserved1 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved1))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _Reserved1 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property
    ' NCF000254723 FIX END
    'Short variable to store Unique id of broker branch
    Private _BranchId As Short

    Public Property BranchId As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_BranchId)
      End Get
      Set(ByVal value As Short)
        _BranchId = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Version number field in the sign-on structure to indicate changes by exchange
    Private _VersionNumber As Int32

    Public Property VersionNumber As Int32
      Get
        Return Net.IPAddress.NetworkToHostOrder(_VersionNumber)
      End Get
      Set(ByVal value As Int32)
        _VersionNumber = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'In replay, it is used for start time
    Private _Batch2StartTime As Int32
    Public Property Batch2StartTime As Int32
      Get
        Return Net.IPAddress.NetworkToHostOrder(_Batch2StartTime)
      End Get
      Set(ByVal value As Int32)
        _Batch2StartTime = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property
    ''' <summary>
    ''' This is a single raw byte at 102 with no byte swap or text conversion. Colour follows
    ''' directly at 103, since byte arrays need no alignment.
    ''' </summary>
    Public HostSwitchContext As Byte
    'COL
    'Char array to store super group color
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=50)> Private _Colour() As Byte

    Public Property Colour As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Colour))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(51)
        _Colour = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(50))
      End Set
    End Property
    'Reserved field
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved2() As Byte

    ''' <summary>
    ''' This one byte at 153 puts UserType on the even offset 154.
    ''' </summary>
    Public Property Reserved2 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved2))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _Reserved2 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property

    'USER TYPE
    'Short variable to store user type
    Private _UserType As Short

    Public Property UserType As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_UserType)
      End Get
      Set(ByVal value As Short)
        _UserType = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Long variable to store sequence no
    Private _SequenceNumber As Long

    Public Property SequenceNumber As Long
      Get
        ' The 8 bytes hold the bit pattern of a Double in network order, not an Int64 count. The
        ' getter must swap first, then reinterpret the bits as a Double, then CLng. CLng rounds a
        ' .5 fraction to the nearest even whole number.
        Return CLng(BitConverter.Int64BitsToDouble(Net.IPAddress.NetworkToHostOrder(_SequenceNumber)))
      End Get
      Set(ByVal value As Long)
        ' The value becomes a Double before its bits are swapped, so 5 goes out as bytes 40 14 00
        ' 00 00 00 00 00. Whole numbers round-trip exactly only up to 2^53 (9007199254740992);
        ' larger ones lose their lowest digits.
        _SequenceNumber = Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(value)))
      End Set
    End Property

    'Character array to store workstation classname
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=14)> Private _WsClassName() As Byte

    Public Property WsClassName As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_WsClassName))
      End Get
      Set(ByVal value As String)
        Dim tmp As String 'NCF000254723 FIX START
        tmp = value.PadRight(15)
        _WsClassName = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(14))
      End Set 'NCF000254723 FIX END
    End Property

    'char broker_status
    'Char Array to store broker status 
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Private _BrokerStatus() As Byte

    Public Property BrokerStatus As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerStatus))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _BrokerStatus = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property

    'Character array to store Show Index
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Private _ShowIndex() As Byte

    Public Property ShowIndex As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_ShowIndex))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _ShowIndex = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property

    'NCF000254723 FIX START
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public ST_BROKER_ELIGIBILITY_PER_MKT As ST_BROKER_ELIGIBILITY_PER_MKT_NU 'NCF000254723 FIX END

    'Short variable to store Member type
    Private _MemberType As Short

    ''' <summary>
    ''' MemberType sits at 182, behind the 2-byte eligibility block at 180. SIGN_ON_REQUEST_OUT_NU
    ''' has MemberType at 180 instead.
    ''' </summary>
    Public Property MemberType As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_MemberType)
      End Get
      Set(ByVal value As Short)
        _MemberType = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Character array to store Clearing status
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
    Private _ClearingStatus() As Byte

    Public Property ClearingStatus As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_ClearingStatus))
      End Get
      Set(ByVal value As String)
        Dim tmp As String 'NCF000254723 FIX START
        tmp = value.PadRight(2)
        _ClearingStatus = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set 'NCF000254723 FIX END
    End Property

    'NCF - Broker pos is sent only if the broker has position
    'Character array to store cBrokerName
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> _
    Private _BrokerName() As Byte

    ' BROOL - Sign on returns broker pos
    Public Property BrokerName As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerName))
      End Get
      Set(ByVal value As String)
        Dim tmp As String 'NCF000254723 FIX START
        tmp = value.PadRight(26)
        _BrokerName = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(25))
      End Set 'NCF000254723 FIX END
    End Property
  End Structure
  ' Sign on response structure
  ' Changes : 
  ' NCF000254723 Added Broker eligibility for auction market field.
  '------------------------------------------------------------------------------
  <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
  Public Structure SIGN_ON_REQUEST_OUT_NU
    ''' <summary>
    ''' This struct is also 210 bytes and matches MS_SIGNON_NU byte for byte up to offset 179. From
    ''' there MemberType is at 180, ClearingStatus at 182, BrokerName at 183 to 207 and the
    ''' eligibility block at 208 to 209. Bytes of one must not be read as the other past offset 179.
    ''' </summary>
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public ST_HEADER As MSG_HDR_NU
    Private _UserId As Short

    Public Property UserId As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_UserId)
      End Get
      Set(ByVal value As Short)
        _UserId = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Character array to store password
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> _
    Private _Password() As Byte

    Public Property Password As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Password))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(9)
        _Password = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(8))
      End Set
    End Property

    'Character array to store cNewpassword
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=8)> _
    Private _NewPassword() As Byte

    Public Property NewPassword As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_NewPassword))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(9)
        _NewPassword = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(8))
      End Set
    End Property

    'Character array to store cTraderName
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=26)> _
    Private _TraderName() As Byte

    Public Property TraderName As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_TraderName))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(27)
        _TraderName = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(26))
      End Set
    End Property

    'Long variable to store LC_lastpasswordchangedate
    Private _LastPasswordChangeDate As Int32

    Public Property LastPasswordChangeDate As Int32
      Get
        Return Net.IPAddress.NetworkToHostOrder(_LastPasswordChangeDate)
      End Get
      Set(ByVal value As Int32)
        _LastPasswordChangeDate = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Character array to store cBrokerId
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
    Private _BrokerId() As Byte

    Public Property BrokerId As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerId))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(6)
        _BrokerId = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(5))
      End Set
    End Property

    'NCF000254723 FIX START
    'Reserved field 
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
    Private _Reserved1() As Byte

    Public Property Reserved1 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved1))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _Reserved1 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property 'NCF000254723 FIX END

    'Short variable to store Unique id of broker branch
    Private _BranchId As Short

    Public Property BranchId As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_BranchId)
      End Get
      Set(ByVal value As Short)
        _BranchId = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Long variable to store version number which has changed by addition of instrumental matrix
    Private _VersionNumber As Int32

    Public Property VersionNumber As Int32
      Get
        Return Net.IPAddress.NetworkToHostOrder(_VersionNumber)
      End Get
      Set(ByVal value As Int32)
        _VersionNumber = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Long variable to store end time, certain batches / time
    Private _EndTime As Int32

    ''' <summary>
    ''' EndTime occupies offset 98, where MS_SIGNON_NU holds Batch2StartTime.
    ''' </summary>
    Public Property EndTime As Int32
      Get
        Return Net.IPAddress.NetworkToHostOrder(_EndTime)
      End Get
      Set(ByVal value As Int32)
        _EndTime = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Reserved field in the sign-on structure
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
    Private _Reserved2() As Byte

    Public Property Reserved2 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved2))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _Reserved2 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property
    'COL
    'Char array to store super group color
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=50)> _
    Private _colour() As Byte

    Public Property colour As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_colour))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(51)
        _colour = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(50))
      End Set
    End Property

    'Reserved field
    <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
    Private _Reserved3() As Byte

    Public Property Reserved3 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved3))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(2)
        _Reserved3 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(1))
      End Set
    End Property

    'USER TYPE
    'Short variable to store user type
    Private _UserType As Short

    Public Property UserType As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_UserType)
      End Get
      Set(ByVal value As Short)
        _UserType = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Long variable to store sequence no
    Private _SequenceNumber As Long

    Public Property SequenceNumber As Long
      Get
        ' This uses the same Double-in-network-order encoding as MS_SIGNON_NU.SequenceNumber:
        ' swap, then reinterpret as Double, then CLng.
        Return CLng(BitConverter.Int64BitsToDouble(Net.IPAddress.NetworkToHostOrder(_SequenceNumber)))
      End Get
      Set(ByVal value As Long)
        ' 5 is written as bytes 40 14 00 00 00 00 00 00; whole numbers are exact only up to 2^53.
        _SequenceNumber = Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CDbl(value)))
      End Set
    End Property
    'Character array reserved
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=14)> _
    Private _Reserved4() As Byte

    Public Property Reserved4 As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved4))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(15)
        _Reserved4 = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(14))
      End Set
    End Property
    'Char Array broker_status included from sign-on 
    'user
    Public BrokerStatus As Byte
    'Char Array showIndex included from sign-on response
    'user
    Public ShowIndex As Byte

    'Short variable to store Member type
    Private _MemberType As Short

    ''' <summary>
    ''' BrokerStatus and ShowIndex above are raw single bytes, not text, so no trim or ASCII
    ''' conversion applies to them.
    ''' </summary>
    Public Property MemberType As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_MemberType)
      End Get
      Set(ByVal value As Short)
        _MemberType = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property
    'Added after LC warrants project
    Public ClearingStatus As Byte

    ' BROOL - Sign on returns broker pos
    'Character array to store cBrokerName
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> _
    Private _BrokerName() As Byte

    Public Property BrokerName As String
      Get
        Return Trim(System.Text.Encoding.ASCII.GetString(_BrokerName))
      End Get
      Set(ByVal value As String)
        Dim tmp As String
        tmp = value.PadRight(26)
        _BrokerName = System.Text.Encoding.ASCII.GetBytes(tmp.Remove(25))
      End Set
    End Property
    ' NCF000254723 FIX START
    'Use to indicate Broker Eligiblity for each market
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public ST_BROKER_ELIGIBILITY_PER_MKT As ST_BROKER_ELIGIBILITY_PER_MKT_NU
    ' NCF000254723 FIX END
  End Structure
  '--------------------------------NCF000254723 FIX START---------------------------------------------------------------
  ' Description: Broker eligibility for each market, one bit per market in the first reserved byte
  '------------------------------------------------------------------------------
  <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
  Public Structure ST_BROKER_ELIGIBILITY_PER_MKT_NU
    'Used to store eligibilty for each market
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U1)> _
    Private _Reserved1 As Byte
    'Used to store eligibilty for Normal Market
    Public ReadOnly Property Normal_market As Boolean
      Get
        ' Only the low four bits are read: 1 is normal, 2 odd lot, 4 spot, 8 auction. 0x0B gives
        ' normal, odd lot and auction true and spot false. There is no setter, so a default
        ' instance reports every market false.
        Return (_Reserved1 And &H1) = &H1
      End Get
    End Property
    'Used to store eligibilty for Odd Lot Market
    Public ReadOnly Property Oddlot_market As Boolean
      Get
        Return (_Reserved1 And &H2) = &H2
      End Get
    End Property
    'Used to store eligibilty for Spot Market
    Public ReadOnly Property Spot_market As Boolean
      Get
        Return (_Reserved1 And &H4) = &H4
      End Get
    End Property
    'Used to store eligibilty for Auction market
    Public ReadOnly Property Auction_market As Boolean
      Get
        Return (_Reserved1 And &H8) = &H8
      End Get
    End Property
    'Reserved field
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U1)> _
    Private _Reserved2 As Byte
  End Structure
  '--------------------------------NCF000254723 FIX END---------------------------------------------------------------

  '--------------------------------------------------------------------------------
  ' Description: This structure used as request message to get the market status
  ' ------------------------------------------------------------------------------
  <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
  Public Structure MS_SYSTEM_INFO_REQ_NU

    '********** Variables corresponding to Message_Header
    'Broadcast header info
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public MSG_HDR As MSG_HDR_NU

    'Long to store last portfolio update time
    Private _LastUpdatePortfolioTime As Int32

    ''' <summary>
    ''' The request is the 38-byte header plus this Int32 at offset 38, 42 bytes in all.
    ''' </summary>
    Public Property LastUpdatePortfolioTime As Int32
      Get
        Return Net.IPAddress.NetworkToHostOrder(_LastUpdatePortfolioTime)
      End Get
      Set(ByVal value As Int32)
        _LastUpdatePortfolioTime = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

  End Structure

  <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
  Partial Public Structure MS_SYSTEM_INFO_DATA_NU
    '********** Variables corresponding to Message_Header
    'Broadcast header info
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public MSG_HDR As MSG_HDR_NU

    'Structure to store normal market status
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public ST_MARKET_STATUS As ST_MARKET_STATUS_NU

    'Structure to store ex-market status
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public ST_EX_MARKET_STATUS As ST_MARKET_STATUS_NU

    'Structure to store pl-market status
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public ST_PL_MARKET_STATUS As ST_MARKET_STATUS_NU

    'Byte variable to Update portfolio
    Public UpdatePortfolio As Byte

    'Long variable to store market index
    Private _MarketIndex As Int32

    ''' <summary>
    ''' Pack:=2 aligns this Int32 to an even offset. If UpdatePortfolio ends on an odd offset, one
    ''' padding byte is inserted before MarketIndex.
    ''' </summary>
    Public Property MarketIndex As Int32
      Get
        Return Net.IPAddress.NetworkToHostOrder(_MarketIndex)
      End Get
      Set(ByVal value As Int32)
        _MarketIndex = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Short variable to store Default settlement period for Normal Market
    Private _DefaultSettlementPeriodN As Short

    Public Property DefaultSettlementPeriodN As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_DefaultSettlementPeriodN)
      End Get
      Set(ByVal value As Short)
        _DefaultSettlementPeriodN = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Short variable to store Default settlement period for Spot market 
    Private _DefaultSettlementPeriodS As Short

    Public Property DefaultSettlementPeriodS As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_DefaultSettlementPeriodS)
      End Get
      Set(ByVal value As Short)
        _DefaultSettlementPeriodS = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Short variable to store Default settlement period for Auction market
    Private _DefaultSettlementPeriodA As Short

    Public Property DefaultSettlementPeriodA As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_DefaultSettlementPeriodA)
      End Get
      Set(ByVal value As Short)
        _DefaultSettlementPeriodA = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Short variable to store Competitor period
    Private _CompetitorPeriod As Short

    Public Property CompetitorPeriod As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_CompetitorPeriod)
      End Get
      Set(ByVal value As Short)
        _CompetitorPeriod = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property

    'Short variable to store Solicitor period
    Private _SolicitorPeriod As Short

    Public Property SolicitorPeriod As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_SolicitorPeriod)
      End Get
      Set(ByVal value As Short)
        _SolicitorPeriod = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property
    'NCF000254723 FIX START
    'Short variable to store warning percent 
    Private _WarningPercent As Short

    Public Property WarningPercent As Short
      Get
        Return Net.IPAddress.NetworkToHostOrder(_WarningPercent)
      End Get
      Set(ByVal value As Short)
        _WarningPercent = Net.IPAddress.HostToNetworkOrder(value)
      End Set
    End Property
    'Short variable to store Volume freeze percent 
    Private _VolumeFreezePercent As Short 'NCF000254723 FIX END

    'short variable to store ‘time to send snap quotes’
    Private _SnapQuoteTime As Short

    'Reserved variable to store reserved field
    Private _Reserved As Short

    '********** Long variable to store board lot quantity
    Private _BoardLotQuantity As Int32

    'Long variable to store tick size (5495)
    Private _TickSize As Int32

    'short variable to store Maximum Gtc days
    Private _MaximumGtcDays As Short

    ''' <summary>
    ''' The Short and Int32 fields above without properties keep the network byte order as received.
    ''' Any code reading them must swap them as the properties do.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> _
    Public ST_STOCK_ELIGIBLE_INDICATORS As ST_STOCK_ELIGIBLE_INDICATORS_NU  'NCF000254723 FIX START

    'Short variable to store disclosed quantity percent
    Private _DisclosedQuantityPercentAllowed As Short

    Private _RiskFreeInterestRate As Int32 'NCF000254723 FIX END

  End Structure

End Module
