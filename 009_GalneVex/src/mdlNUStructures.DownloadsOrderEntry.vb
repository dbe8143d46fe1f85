' Maps fixed-layout binary messages onto .NET structures so the interop marshaler can convert them
' to and from raw bytes. The sequential layout, pack of 2 and ByValArray sizes fix where each
' field sits and how wide it is. Numeric properties keep their private backing fields in network
' (big-endian) byte order: setters swap on write and getters swap back on read, so a marshaled
' structure's bytes are already in wire order. Text properties fill fixed-width ASCII byte arrays
' to exactly their declared size with trailing spaces. Most messages put a shared header structure
' first and nest smaller blocks such as market status, asset details, contract description and
' order flags.
Option Explicit On
Imports ClassLibrary.mdlCommon

Imports System.Runtime.InteropServices

Partial Public Module mdlNUStructures


#Region "London Structures"

    '---MARHEADER
    Partial Public Structure MS_SYSTEM_INFO_DATA_NU
        ''' <summary>
        ''' Every property in this structure reads and writes its backing field through the same
        ''' byte-order swap, so the field holds the big-endian form and the property exposes the
        ''' host form; on a little-endian host, setting 10 (&amp;H000A) stores the Short whose
        ''' in-memory value is &amp;H0A00, that is 2560.
        ''' </summary>
        Public Property VolumeFreezePercent() As Short
            Get
                ' NetworkToHostOrder is the same swap as HostToNetworkOrder on a little-endian
                ' host and does nothing on a big-endian one, so a set followed by a get always
                ' returns the value that was set.
                Return System.Net.IPAddress.NetworkToHostOrder(_VolumeFreezePercent)
            End Get
            Set(ByVal Value As Short)
                _VolumeFreezePercent = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property SnapQuoteTime() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_SnapQuoteTime)
            End Get
            Set(ByVal Value As Short)
                _SnapQuoteTime = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property Reserved() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Reserved)
            End Get
            Set(ByVal Value As Short)
                _Reserved = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' The Integer overload reverses all four bytes, so host 100 (&amp;H00000064) is held as
        ''' &amp;H64000000 on a little-endian host.
        ''' </summary>
        Public Property BoardLotQuantity() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_BoardLotQuantity)
            End Get
            Set(ByVal Value As Integer)
                _BoardLotQuantity = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property TickSize() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TickSize)
            End Get
            Set(ByVal Value As Integer)
                _TickSize = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property MaximumGtcDays() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MaximumGtcDays)
            End Get
            Set(ByVal Value As Short)
                _MaximumGtcDays = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Public Property DisclosedQuantityPercentAllowed() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_DisclosedQuantityPercentAllowed)
            End Get
            Set(ByVal Value As Short)
                _DisclosedQuantityPercentAllowed = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Comes back as the raw swapped integer with no scaling; any decimal meaning must be
        ''' applied by the caller.
        ''' </summary>
        Public Property RiskFreeInterestRate() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_RiskFreeInterestRate)
            End Get
            Set(ByVal Value As Integer)
                _RiskFreeInterestRate = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Four consecutive big-endian Short status values, 8 bytes in all; the update message below
    ''' embeds this block three times, so resizing it moves every field that follows those blocks.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure ST_MARKET_STATUS_NU
        ''' <summary>
        ''' Each private backing field is declared just before its property, and that declaration
        ''' order (Normal, Oddlot, Spot, Auction) is the marshaled order.
        ''' </summary>
        Private _Normal As Int16
        Public Property Normal() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Normal)
            End Get
            Set(ByVal Value As Short)
                _Normal = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _Oddlot As Int16
        Public Property Oddlot() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Oddlot)
            End Get
            Set(ByVal Value As Short)
                _Oddlot = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _Spot As Int16
        Public Property Spot() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Spot)
            End Get
            Set(ByVal Value As Short)
                _Spot = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _Auction As Int16
        Public Property Auction() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Auction)
            End Get
            Set(ByVal Value As Short)
                _Auction = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Two-byte block whose first byte is a set of bit flags; the properties are read-only, so the
    ''' bits are filled only by marshaling raw bytes into the structure.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure ST_STOCK_ELIGIBLE_INDICATORS_NU
        ''' <summary>
        ''' U1 keeps each flag byte as exactly one unmanaged byte.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved1 As Byte
        Public ReadOnly Property AON() As Boolean
            Get
                ' Bit 0 gives AON, bit 1 Minimum_Fill and bit 2 Books_Merged; a byte of &H5 reads
                ' as True, False, True. Comparing with 1 here gives the same result as comparing
                ' with the mask, because the mask is &H1.
                Return ((_Reserved1 And &H1) = 1)
            End Get
        End Property
        Public ReadOnly Property Minimum_Fill() As Boolean
            Get
                Return ((_Reserved1 And &H2) = &H2)
            End Get
        End Property
        Public ReadOnly Property Books_Merged() As Boolean
            Get
                Return ((_Reserved1 And &H4) = &H4)
            End Get
        End Property
        ''' <summary>
        ''' The second byte only pads the block to two bytes and is not read by any property.
        ''' </summary>
        <MarshalAs(UnmanagedType.U1)> Private _Reserved2 As Byte
    End Structure

    '---- UPDATE_LOCALDB
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure MS_UPDATE_LOCAL_DATABASE_NU
        ''' <summary>
        ''' The shared header comes first, so this message starts with the same bytes as every other
        ''' message that embeds it.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        ''' <summary>
        ''' The four update times are kept as plain Int32 values; they are only swapped to host
        ''' order and never turned into dates here.
        ''' </summary>
        Private _LastUpdateSecurityTime As Int32
        Public Property LastUpdateSecurityTime() As Int32
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_LastUpdateSecurityTime)
            End Get
            Set(ByVal Value As Int32)
                _LastUpdateSecurityTime = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _LastUpdateParticipantTime As Int32
        Public Property LastUpdateParticipantTime() As Int32
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_LastUpdateParticipantTime)
            End Get
            Set(ByVal Value As Int32)
                _LastUpdateParticipantTime = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _LastUpdateInstrumentTime As Int32
        Public Property LastUpdateInstrumentTime() As Int32
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_LastUpdateInstrumentTime)
            End Get
            Set(ByVal Value As Int32)
                _LastUpdateInstrumentTime = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _LastUpdateIndexTime As Int32
        Public Property LastUpdateIndexTime() As Int32
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_LastUpdateIndexTime)
            End Get
            Set(ByVal Value As Int32)
                _LastUpdateIndexTime = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' One-byte text field; it must be assigned before it is read or marshaled, because a
        ''' default structure leaves the array as Nothing.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _RequestForOpenOrders As Byte()
        Public Property RequestForOpenOrders() As String
            Get
                ' GetString throws on a Nothing array, so reading a default-constructed structure
                ' fails until the field is set or filled by marshaling; Trim removes the trailing
                ' spaces the setter added.
                Return Trim(System.Text.Encoding.ASCII.GetString(_RequestForOpenOrders))
            End Get
            Set(ByVal Value As String)
                ' PadRight(2) is needed because String.Remove(1) throws unless the string is
                ' longer than one character; with it, "" becomes " " and "YES" becomes "Y". A
                ' Nothing value throws on PadRight.
                _RequestForOpenOrders = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal Value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Three market status blocks with the same layout follow in this fixed order, 24 bytes
        ''' together.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_MARKET_STATUS As ST_MARKET_STATUS_NU
        <MarshalAs(UnmanagedType.Struct)> Public ST_EX_MARKET_STATUS As ST_MARKET_STATUS_NU
        <MarshalAs(UnmanagedType.Struct)> Public ST_PL_MARKET_STATUS As ST_MARKET_STATUS_NU
    End Structure

    ''' <summary>
    ''' The header plus two reserved bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure UPDATE_LDB_HEADER_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal Value As String)
                ' The same padding rule at width 2: PadRight(3) guarantees Remove(2) has something
                ' to remove, and the result is always exactly two characters.
                _Reserved = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A 436-byte text payload follows its own inner header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure UPDATE_LDB_DATA_NU
        <MarshalAs(UnmanagedType.Struct)> Public InnerHeader As MSG_HDR_NU
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=436)> Private _Data As Byte()
        Public Property Data() As String
            Get
                ' VB Trim removes spaces only, so if the received bytes are padded with zero bytes
                ' instead of spaces, those characters stay in the returned string.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Data))
            End Get
            Set(ByVal Value As String)
                ' Longer strings are cut to 436 characters and shorter ones filled with spaces; a
                ' 10-character string becomes those 10 characters plus 426 spaces.
                _Data = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(437).Remove(436))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A record count followed by one inline asset record; the layout has room for a single
    ''' ASSET_DETAILS whatever NoOfRecords holds.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure MS_DOWNLOAD_ASSET_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        Private _NoOfRecords As Int16
        Public Property NoOfRecords() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_NoOfRecords)
            End Get
            Set(ByVal Value As Short)
                _NoOfRecords = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.Struct)> Public ASSET_DETAILS As ASSET_DETAILS_NU
    End Structure

    ''' <summary>
    ''' Asset record of 10 + 1 + 4 text bytes followed by two big-endian Int32 values; with pack 2
    ''' the 15 text bytes are followed by one padding byte, so Token starts at offset 16 and
    ''' Multiplier at 20.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure ASSET_DETAILS_NU
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Private _AssetName As Byte()
        Public Property AssetName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_AssetName))
            End Get
            Set(ByVal Value As String)
                ' "ABC" is stored as "ABC" plus seven spaces, and anything past ten characters is
                ' dropped.
                _AssetName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Precision As Byte()
        ''' <summary>
        ''' Precision stays a one-character string and is not parsed as a number here.
        ''' </summary>
        Public Property Precision() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Precision))
            End Get
            Set(ByVal Value As String)
                _Precision = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=4)> Private _Filler As Byte()
        Public Property Filler() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Filler))
            End Get
            Set(ByVal Value As String)
                _Filler = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(5).Remove(4))
            End Set
        End Property
        Private _Token As Int32
        ''' <summary>
        ''' Stored big-endian like every other numeric field; the getter returns the host-order
        ''' value.
        ''' </summary>
        Public Property Token() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Token)
            End Get
            Set(ByVal Value As Integer)
                _Token = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _Multiplier As Int32
        Public Property Multiplier() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Multiplier)
            End Get
            Set(ByVal Value As Integer)
                _Multiplier = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The same layout as UPDATE_LDB_HEADER_NU, a header plus two reserved bytes; only the type
    ''' differs.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure UPDATE_LOCALDB_TRAILER_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal Value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A header followed by a single eight-byte sequence value.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure MS_MESSAGE_DOWNLOAD_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        Private _SequenceNumber As Int64
        Public Property SequenceNumber() As Long
            Get
                ' The reverse of the setter: swap back to host order, reinterpret the 64 bits as a
                ' Double, then CLng rounds it to a whole number.
                Return CLng(System.BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_SequenceNumber)))
            End Get
            Set(ByVal Value As Long)
                ' The wire value is the IEEE Double bit pattern of the number, not the integer
                ' itself: 1 is stored as the bits of 1.0 (&H3FF0000000000000), byte-swapped.
                ' Values beyond 2^53 lose low digits in CDbl and do not round-trip exactly.
                _SequenceNumber = System.Net.IPAddress.HostToNetworkOrder(System.BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A header, a big-endian user id, then 145 reserved bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure SIGNOFF_OUT_NU
        <MarshalAs(UnmanagedType.Struct)> Public MSG_HDR As MSG_HDR_NU
        Private _UserId As Int32
        Public Property UserId() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_UserId)
            End Get
            Set(ByVal Value As Integer)
                _UserId = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' This field has no property, so nothing in this structure fills it; the marshaler expects
        ''' a 145-byte array when writing it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=145)> Private Reserved As Byte()
    End Structure


    ''' <summary>
    ''' Order entry request laid out in wire order. With pack 2, Int32 and Int64 fields are aligned
    ''' only to 2-byte boundaries, and each ByValArray takes exactly its sizeconst bytes inline, so
    ''' reordering, adding or resizing any field moves every later offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> Public Structure ORDER_ENTRY_REQUEST_NU
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NU

        ''' <summary>
        ''' Text getters in this structure read through Byte2String from mdlCommon instead of the
        ''' Trim(GetString) form used elsewhere in this module; setters keep the same
        ''' pad-then-Remove rule that produces exactly sizeconst bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _ParticipantType As Byte()
        Public Property ParticipantType() As String
            Get
                Return Byte2String(_ParticipantType)
            End Get
            Set(ByVal value As String)
                _ParticipantType = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved1 As Byte()
        Public Property Reserved1() As String
            Get
                Return Byte2String(_Reserved1)
            End Get
            Set(ByVal value As String)
                _Reserved1 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' The two periods are big-endian Shorts at 2 and 4 bytes past the header, after the two
        ''' one-byte fields.
        ''' </summary>
        Private _CompetitorPeriod As Int16
        Public Property CompetitorPeriod() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_CompetitorPeriod)
            End Get
            Set(ByVal Value As Short)
                _CompetitorPeriod = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _SolicitorPeriod As Int16
        Public Property SolicitorPeriod() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_SolicitorPeriod)
            End Get
            Set(ByVal Value As Short)
                _SolicitorPeriod = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _ModCxlBy As Byte()
        Public Property ModCxlBy() As String
            Get
                Return Byte2String(_ModCxlBy)
            End Get
            Set(ByVal value As String)
                _ModCxlBy = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved2 As Byte()
        Public Property Reserved2() As String
            Get
                Return Byte2String(_Reserved2)
            End Get
            Set(ByVal value As String)
                _Reserved2 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' ReasonCode sits 8 bytes past the header, after ModCxlBy and Reserved2.
        ''' </summary>
        Private _ReasonCode As Int16
        Public Property ReasonCode() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_ReasonCode)
            End Get
            Set(ByVal Value As Short)
                _ReasonCode = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=4)> Private _Reserved3 As Byte()
        ''' <summary>
        ''' Four bytes: PadRight(5).Remove(4), so any input yields exactly four characters.
        ''' </summary>
        Public Property Reserved3() As String
            Get
                Return Byte2String(_Reserved3)
            End Get
            Set(ByVal value As String)
                _Reserved3 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(5).Remove(4))
            End Set
        End Property

        ''' <summary>
        ''' 14 bytes past the header; pack 2 lets this Int32 sit on a 2-byte boundary, with no
        ''' padding inserted before it.
        ''' </summary>
        Private _TokenNo As Int32
        Public Property TokenNo() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TokenNo)
            End Get
            Set(ByVal Value As Integer)
                _TokenNo = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' The contract description block is embedded inline right after TokenNo, and its full size
        ''' counts toward this structure's size.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public CONTRACT_DESC As CONTRACT_DESC_NU
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5)> Private _CounterPartyBrokerId As Byte()
        Public Property CounterPartyBrokerId() As String
            Get
                Return Byte2String(_CounterPartyBrokerId)
            End Get
            Set(ByVal value As String)
                ' A broker id of "12" is sent as "12" plus three spaces, and "1234567" is cut to
                ' "12345".
                _CounterPartyBrokerId = System.Text.Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved4 As Byte()
        Public Property Reserved4() As String
            Get
                Return Byte2String(_Reserved4)
            End Get
            Set(ByVal value As String)
                _Reserved4 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _Reserved5 As Byte()
        Public Property Reserved5() As String
            Get
                Return Byte2String(_Reserved5)
            End Get
            Set(ByVal value As String)
                _Reserved5 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _CloseoutFlag As Byte()
        Public Property CloseoutFlag() As String
            Get
                Return Byte2String(_CloseoutFlag)
            End Get
            Set(ByVal value As String)
                _CloseoutFlag = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Reserved6 As Byte()
        Public Property Reserved6() As String
            Get
                Return Byte2String(_Reserved6)
            End Get
            Set(ByVal value As String)
                _Reserved6 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Order type, book type, buy/sell and the other Short codes are passed through as numbers;
        ''' no value is checked here.
        ''' </summary>
        Private _OrderType As Int16
        Public Property OrderType() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_OrderType)
            End Get
            Set(ByVal Value As Short)
                _OrderType = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Uses the same Double-bit encoding as SequenceNumber, so order numbers are sent as IEEE
        ''' Double bits, not as a plain Int64.
        ''' </summary>
        Private _OrderNumber As Int64
        Public Property OrderNumber() As Long
            Get
                Return CLng(System.BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_OrderNumber)))
            End Get
            Set(ByVal Value As Long)
                ' Order numbers above 2^53 cannot be held exactly by CDbl, so the value read back
                ' can differ from the one set.
                _OrderNumber = System.Net.IPAddress.HostToNetworkOrder(System.BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Private _AccountNumber As Byte()
        Public Property AccountNumber() As String
            Get
                Return Byte2String(_AccountNumber)
            End Get
            Set(ByVal value As String)
                ' The account number is fixed at ten characters: shorter values are space-filled
                ' and longer ones cut.
                _AccountNumber = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Private _BookType As Int16
        Public Property BookType() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_BookType)
            End Get
            Set(ByVal Value As Short)
                _BookType = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _BuySell As Int16
        Public Property BuySell() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_BuySell)
            End Get
            Set(ByVal Value As Short)
                _BuySell = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' The disclosed, remaining, total and filled volumes are independent big-endian Int32
        ''' fields; this structure does not enforce any relation among them.
        ''' </summary>
        Private _DisclosedVol As Int32
        Public Property DisclosedVol() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_DisclosedVol)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVol = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _DisclosedVolRemaining As Int32
        Public Property DisclosedVolRemaining() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_DisclosedVolRemaining)
            End Get
            Set(ByVal Value As Integer)
                _DisclosedVolRemaining = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _TotalVolRemaining As Int32
        Public Property TotalVolRemaining() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TotalVolRemaining)
            End Get
            Set(ByVal Value As Integer)
                _TotalVolRemaining = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _Volume As Int32
        Public Property Volume() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Volume)
            End Get
            Set(ByVal Value As Integer)
                _Volume = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _VolumeFilledToday As Int32
        Public Property VolumeFilledToday() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_VolumeFilledToday)
            End Get
            Set(ByVal Value As Integer)
                _VolumeFilledToday = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Prices are held as Int32 counts of ten-millionths.
        ''' </summary>
        Private _Price As Int32
        Public Property Price() As Single
            Get
                ' Divides the host-order integer by 10,000,000 and narrows to Single, which keeps
                ' about seven significant digits, so 123456000 reads back as approximately
                ' 12.3456.
                Return CSng(System.Net.IPAddress.NetworkToHostOrder(_Price) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                ' Rounds to 4 decimals (banker's rounding at midpoints), then scales by
                ' 10,000,000: 12.3456 becomes 123456000. CInt throws OverflowException once the
                ' product passes Int32 limits, that is for prices above about 214.748 or below
                ' about -214.748.
                _Price = System.Net.IPAddress.HostToNetworkOrder(CInt(Math.Round(Value, 4) * 10000000))
            End Set
        End Property
        Private _TriggerPrice As Int32
        Public Property TriggerPrice() As Single
            Get
                Return CSng(System.Net.IPAddress.NetworkToHostOrder(_TriggerPrice) / 10000000.0)
            End Get
            Set(ByVal Value As Single)
                ' Same scaling, rounding and overflow range as Price.
                _TriggerPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(Math.Round(Value, 4) * 10000000))
            End Set
        End Property
        ''' <summary>
        ''' GoodTillDate, EntryDateTime and LastModified are plain Int32 values that are only
        ''' byte-swapped, never converted to dates.
        ''' </summary>
        Private _GoodTillDate As Int32
        Public Property GoodTillDate() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_GoodTillDate)
            End Get
            Set(ByVal Value As Integer)
                _GoodTillDate = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _EntryDateTime As Int32
        Public Property EntryDateTime() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_EntryDateTime)
            End Get
            Set(ByVal Value As Integer)
                _EntryDateTime = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' Swapped like the other Int32 fields; a zero here is passed through unchanged.
        ''' </summary>
        Private _MinFillAON As Int32
        Public Property MinFillAON() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MinFillAON)
            End Get
            Set(ByVal Value As Integer)
                _MinFillAON = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _LastModified As Int32
        Public Property LastModified() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_LastModified)
            End Get
            Set(ByVal Value As Integer)
                _LastModified = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' The order flags block is embedded inline between LastModified and BranchId.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public ST_ORDER_FLAGS As ST_ORDER_FLAGS_NU
        Private _BranchId As Int16
        Public Property BranchId() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_BranchId)
            End Get
            Set(ByVal Value As Short)
                _BranchId = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _TraderId As Int16
        Public Property TraderId() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TraderId)
            End Get
            Set(ByVal Value As Short)
                _TraderId = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5)> Private _BrokerId As Byte()
        Public Property BrokerId() As String
            Get
                Return Byte2String(_BrokerId)
            End Get
            Set(ByVal value As String)
                _BrokerId = System.Text.Encoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' Twenty-four filler bytes, always written as exactly 24 characters.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=24)> Private _Filler As Byte()
        Public Property Filler() As String
            Get
                Return Byte2String(_Filler)
            End Get
            Set(ByVal value As String)
                _Filler = System.Text.Encoding.ASCII.GetBytes(value.PadRight(25).Remove(24))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Open_Close As Byte()
        Public Property Open_Close() As String
            Get
                Return Byte2String(_Open_Close)
            End Get
            Set(ByVal value As String)
                _Open_Close = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Twelve characters, filled with spaces or cut like the other text fields.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=12)> Private _Settlor As Byte()
        Public Property Settlor() As String
            Get
                Return Byte2String(_Settlor)
            End Get
            Set(ByVal value As String)
                _Settlor = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' ProClient and SettlementPeriod are big-endian Shorts that follow the 12-byte Settlor
        ''' field directly.
        ''' </summary>
        Private _ProClient As Int16
        Public Property ProClient() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_ProClient)
            End Get
            Set(ByVal Value As Short)
                _ProClient = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _SettlementPeriod As Int16
        Public Property SettlementPeriod() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_SettlementPeriod)
            End Get
            Set(ByVal Value As Short)
                _SettlementPeriod = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _Cover_Uncover As Byte()
        Public Property Cover_Uncover() As String
            Get
                Return Byte2String(_Cover_Uncover)
            End Get
            Set(ByVal value As String)
                _Cover_Uncover = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1)> Private _GiveupFlag As Byte()
        Public Property GiveupFlag() As String
            Get
                Return Byte2String(_GiveupFlag)
            End Get
            Set(ByVal value As String)
                _GiveupFlag = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Byte-swapped Int32 placed before the two eight-byte fields that end the structure.
        ''' </summary>
        Private _REFERENCE As Int32
        Public Property REFERENCE() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_REFERENCE)
            End Get
            Set(ByVal Value As Integer)
                _REFERENCE = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        Private _NnfField As Int64
        ''' <summary>
        ''' Same Double-bit encoding and 2^53 precision limit as OrderNumber.
        ''' </summary>
        Public Property NNFField() As Long
            Get
                Return CLng(System.BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_NnfField)))
            End Get
            Set(ByVal Value As Long)
                _NnfField = System.Net.IPAddress.HostToNetworkOrder(System.BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property
        Private _MktReplay As Int64
        ''' <summary>
        ''' The last field of the request, stored the same way as NNFField.
        ''' </summary>
        Public Property MktReplay() As Long
            Get
                Return CLng(System.BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_MktReplay)))
            End Get
            Set(ByVal Value As Long)
                _MktReplay = System.Net.IPAddress.HostToNetworkOrder(System.BitConverter.DoubleToInt64Bits(CDbl(Value)))
            End Set
        End Property
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=2)> Partial Public Structure CONTRACT_DESC_NU
        ''' <summary>
        ''' A contract description of 6 + 10 text bytes, so ExpiryDate starts at offset 16 without
        ''' padding.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=6)> Private _InstrumentName As Byte()
        Public Property InstrumentName() As String
            Get
                Return Byte2String(_InstrumentName)
            End Get
            Set(ByVal value As String)
                _InstrumentName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(7).Remove(6))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=10)> Private _Symbol As Byte()
        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal value As String)
                ' The symbol is always ten characters on the wire: shorter values are space-filled
                ' and longer ones cut.
                _Symbol = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property
        Private _ExpiryDate As Int32
        ''' <summary>
        ''' A big-endian Int32 passed through as a number, with no date conversion.
        ''' </summary>
        Public Property ExpiryDate() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_ExpiryDate)
            End Get
            Set(ByVal Value As Integer)
                _ExpiryDate = System.Net.IPAddress.HostToNetworkOrder(Value)
            End Set
        End Property
        ''' <summary>
        ''' These fields follow ExpiryDate in order, at offsets 20 (StrikePrice), 24 (OptionType, 2
        ''' bytes) and 26 (CALevel), giving a 28-byte block.
        ''' </summary>
        Private _StrikePrice As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> Private _OptionType As Byte()
        Private _CALevel As Int16
    End Structure

#End Region

End Module
