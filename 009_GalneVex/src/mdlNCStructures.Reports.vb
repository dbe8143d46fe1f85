' Defines fixed-layout structures for report and broadcast messages, compiled only when the
' conditional constant NIT equals 1, as part of the partial module mdlNCStructures. Each structure
' holds its private fields in wire form: big-endian integers, fixed-width ASCII byte arrays, and
' prices as whole hundredths. Public properties convert to and from .NET values on every get and
' set, so nothing is decoded ahead of time. Outer report structures embed a message header, a
' record count and one or more nested record structures inline, so one marshalled block fills the
' whole tree. No state is shared between structures, and no call order is needed beyond filling a
' byte array before reading it.
#If NIT = 1 Then
Imports ClassLibrary.mdlCommon
Partial Public Module mdlNCStructures


#Region "Contract Note Generation Structures - Defined in the structure specifications"

#Region "Broadcast Master Structures"

    ''' <summary>
    ''' Two single-byte fields with no padding between them, so this structure is two bytes wide
    ''' wherever it is embedded.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)>
    Public Structure BROADCAST_DESTINATION_NC

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)>
        Private _Reserved1 As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)>
        Private _Reserved2 As Byte


        ''' <summary>
        ''' Reads bit 0 of the first byte. For example, &amp;H3 gives True and &amp;H2 gives False.
        ''' The property has no setter, so the value comes from marshalled bytes or the default
        ''' zero, which reads as False.
        ''' </summary>
        Public ReadOnly Property TraderWs() As Boolean
            Get
                Return ((_Reserved1 And &H1) = &H1)
            End Get
        End Property

        ''' <summary>
        ''' Yields "True" or "False" from the bit test, not the raw byte.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return TraderWs.ToString
        End Function
    End Structure

    ''' <summary>
    ''' Fields marshal in declaration order with alignment capped at two bytes, so moving, adding or
    ''' resizing a field shifts every offset after it. A single-byte field followed by a Short or
    ''' Int32 is padded up to the next even offset when needed.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)>
    Public Structure MS_RP_HDR_NC


        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)>
        Public MsgHeader As BCAST_HEADER_NC
        ''' <summary>
        ''' ByValArray with SizeConst 1 means exactly one byte on the wire. The MsgType setter
        ''' always produces a one-byte array, which keeps this length.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _MsgType() As Byte
        ''' <summary>
        ''' Holds a seconds count in network byte order. The ReportDate property is the only shown
        ''' code that swaps and converts it.
        ''' </summary>
        Private _ReportDate As Int32
        Private _UserType As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=5)> _
        Private _BrokerId() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> _
        Private _BrokerName() As Byte
        Private _TraderNumber As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=26)> _
        Private _TraderName() As Byte

        ''' <summary>
        ''' A one-character code. Reading trims it, so a space byte comes back as an empty string.
        ''' </summary>
        Public Property MsgType() As String
            Get
                ' ASCII-decodes the byte array, then VB Trim strips leading and trailing spaces
                ' but not NUL bytes. If the array was never set or marshalled it is Nothing, and
                ' GetString throws ArgumentNullException.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_MsgType))
            End Get
            Set(ByVal value As String)
                ' PadRight(2).Remove(1) always yields exactly one character. "" becomes " ", and
                ' "AB" becomes "A", so the array length always matches SizeConst. A Nothing value
                ' throws on PadRight.
                _MsgType = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property ReportDate() As Date
            Get
                ' The byte swap must come before the date conversion. Converting the raw field
                ' directly would treat the reversed bytes as the seconds count.
                Return SecondsFrom1980ToDt(System.Net.IPAddress.NetworkToHostOrder(_ReportDate))
            End Get
            Set(ByVal value As Date)
                ' Reverse of the getter: the date goes through SecondsFrom1980 first, then the
                ' result is swapped to network order for storage.
                _ReportDate = System.Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

        ''' <summary>
        ''' NetworkToHostOrder swaps the two bytes on a little-endian host. Wire bytes 00 05 read as
        ''' 5.
        ''' </summary>
        Public Property UserType() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_UserType)
            End Get
            Set(ByVal value As Short)
                _UserType = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Fixed five-byte field, read and written with the same pad-and-truncate rule as the other
        ''' strings.
        ''' </summary>
        Public Property BrokerId() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_BrokerId))
            End Get
            Set(ByVal value As String)
                ' Example: "AB" pads to "AB    " (six chars), and Remove(5) leaves "AB   ", which
                ' is five bytes. "ABCDEFG" is already longer than six, so only Remove applies and
                ' gives "ABCDE". Characters outside ASCII are encoded as "?".
                _BrokerId = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(6).Remove(5))
            End Set
        End Property

        Public Property BrokerName() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_BrokerName))
            End Get
            Set(ByVal value As String)
                ' Forces exactly 25 characters. Longer names are cut silently, not rejected.
                _BrokerName = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property

        Public Property TraderNumber() As Short
            Get
                ' Same Short byte swap as UserType. Assigning the result in the setter stores the
                ' swapped form.
                Return System.Net.IPAddress.NetworkToHostOrder(_TraderNumber)
            End Get
            Set(ByVal value As Short)
                _TraderNumber = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property TraderName() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_TraderName))
            End Get
            Set(ByVal value As String)
                ' Forces exactly 26 characters, matching the 26-byte array. A 30-character name
                ' keeps only its first 26.
                _TraderName = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(27).Remove(26))
            End Set
        End Property
    End Structure

#End Region

#Region "Market Views Structures"
    ''' <summary>
    ''' Market statistics report: broadcast header, one-byte type, one reserved byte, a Short count,
    ''' then a fixed block of statistics records.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure REPORT_MARKET_STATISTICS_NC


        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)>
        Public MsgHeader As BCAST_HEADER_NC
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _MsgType() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _Reserved() As Byte
        Private _NumberOfRecords As Short
        ''' <summary>
        ''' Always marshals as seven inline records, whatever NumberOfRecords holds. Any array
        ''' assigned here must have exactly seven elements to match SizeConst.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=7)> Public MARKET_STATISTICS_DATA() As MARKET_STATISTICS_DATA_NC

        Public Property MsgType() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_MsgType))
            End Get
            Set(ByVal value As String)
                _MsgType = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' A one-character filler exposed as a string. It uses the same one-byte pad-and-truncate
        ''' rule as MsgType.
        ''' </summary>
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' The count is a big-endian Short. Wire bytes 00 07 read as 7 on a little-endian host.
        ''' </summary>
        Public Property NumberOfRecords() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal value As Short)
                _NumberOfRecords = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One statistics record. The nested security block comes first, then market type and the
    ''' price, volume and value fields in wire order.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure MARKET_STATISTICS_DATA_NC


        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)>
        Public SEC_INFO As SEC_INFO_NC
        Private _MarketType As Short
        ''' <summary>
        ''' Price fields here hold integer hundredths in network byte order. The properties below
        ''' divide by 100 on read and multiply by 100 on write.
        ''' </summary>
        Private _OpenPrice As System.Int32
        Private _HighPrice As System.Int32
        Private _LowPrice As System.Int32
        Private _ClosingPrice As System.Int32
        Private _TotalQuantityTraded As System.Int32
        ''' <summary>
        ''' Eight bytes holding the network-order bit pattern of an IEEE double that counts
        ''' hundredths. It is not a plain integer; see TotalValueTraded.
        ''' </summary>
        Private _TotalValueTraded As System.Int64
        Private _PreviousClosePrice As System.Int32
        Private _FiftyTwoWeekHigh As System.Int32
        Private _FiftyTwoWeekLow As System.Int32
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=4)> _
        Private _CorporateActionIndicator() As Byte

        Public Property MarketType() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal value As Short)
                _MarketType = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        ''' <summary>
        ''' Read: swap to host order, then divide by 100. Wire value 12345 gives 123.45. VB "/"
        ''' produces a Double, which is narrowed to Single on return.
        ''' </summary>
        Public Property OpenPrice() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_OpenPrice) / 100
            End Get
            Set(ByVal value As Single)
                ' Write: multiply by 100 and round with CInt, which rounds halves to even, then
                ' swap. 123.45 becomes 12345. Values beyond about 21,474,836.47 in either
                ' direction overflow CInt and throw.
                _OpenPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property HighPrice() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_HighPrice) / 100
            End Get
            Set(ByVal value As Single)
                ' Same hundredths scaling and byte swap as OpenPrice.
                _HighPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property LowPrice() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_LowPrice) / 100
            End Get
            Set(ByVal value As Single)
                _LowPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property ClosingPrice() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_ClosingPrice) / 100
            End Get
            Set(ByVal value As Single)
                _ClosingPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Plain count: swapped but not scaled, unlike the price fields.
        ''' </summary>
        Public Property TotalQuantityTraded() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TotalQuantityTraded)
            End Get
            Set(ByVal value As Integer)
                _TotalQuantityTraded = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property TotalValueTraded() As Double
            Get
                ' Swap the 64-bit field to host order, reinterpret the bits as a Double, then
                ' divide by 100. A stored double of 123456.0 reads as 1234.56.
                Return BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_TotalValueTraded)) / 100
            End Get
            Set(ByVal value As Double)
                ' Multiply by 100 and round to a Long with CLng, which widens back to Double for
                ' DoubleToInt64Bits, then swap the bit pattern. 1234.56 becomes the bits of
                ' 123456.0 in network order.
                _TotalValueTraded = System.Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(CLng(value * 100)))
            End Set
        End Property

        Public Property PreviousClosePrice() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_PreviousClosePrice) / 100
            End Get
            Set(ByVal value As Single)
                ' Hundredths scaling with a byte swap, as for the other prices. Keeps the same
                ' Int32 overflow limit.
                _PreviousClosePrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property FiftyTwoWeekHigh() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_FiftyTwoWeekHigh) / 100
            End Get
            Set(ByVal value As Single)
                ' Hundredths scaling with a byte swap. 52-week values share the price encoding.
                _FiftyTwoWeekHigh = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property FiftyTwoWeekLow() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_FiftyTwoWeekLow) / 100
            End Get
            Set(ByVal value As Single)
                _FiftyTwoWeekLow = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' A four-byte ASCII field. Trimming means an all-space indicator reads as an empty string.
        ''' </summary>
        Public Property CorporateActionIndicator() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_CorporateActionIndicator))
            End Get
            Set(ByVal value As String)
                ' PadRight(5).Remove(4) forces exactly four characters. "X" becomes "X   ".
                _CorporateActionIndicator = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(5).Remove(4))
            End Set
        End Property

        ''' <summary>
        ''' Builds one comma-separated line of twelve values in field order: the nested security
        ''' text, market type, four prices, quantity, value, previous close, 52-week high and low,
        ''' then the indicator. Every value goes through its property, so prices appear as decoded
        ''' decimals rather than raw wire integers.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sb As New System.Text.StringBuilder

            sb.Append(SEC_INFO.ToString).Append(",").Append(MarketType).Append(",")
            sb.Append(OpenPrice).Append(",").Append(HighPrice).Append(",").Append(LowPrice).Append(",")
            sb.Append(ClosingPrice).Append(",").Append(TotalQuantityTraded).Append(",").Append(TotalValueTraded).Append(",")
            sb.Append(PreviousClosePrice).Append(",").Append(FiftyTwoWeekHigh).Append(",").Append(FiftyTwoWeekLow).Append(",")
            sb.Append(CorporateActionIndicator)

            Return sb.ToString
        End Function

    End Structure

#End Region

#Region "Trade Reporting Structures"
    ''' <summary>
    ''' Trailer record: header, one-byte type, an Int32 count, then one reserved byte. The count is
    ''' four bytes here, while the other reports use a Short.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)>
    Public Structure REPORT_TRAILER_NC


        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)>
        Public MsgHeader As BCAST_HEADER_NC
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _MsgType() As Byte
        ''' <summary>
        ''' Follows a single-byte field, so the two-byte packing may insert a padding byte before
        ''' it. Any change to MsgType's size moves this offset.
        ''' </summary>
        Private _NumberOfRecords As Int32
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _Reserved() As Byte

        Public Property MsgType() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_MsgType))
            End Get
            Set(ByVal value As String)
                _MsgType = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' Full 32-bit swap. Wire bytes 00 00 01 00 read as 256.
        ''' </summary>
        Public Property NumberOfRecords() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal value As Integer)
                _NumberOfRecords = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

    End Structure

#End Region

#Region "Market Watch & Index"
    ''' <summary>
    ''' Market index report: broadcast header, type, reserved byte, count, then one index record
    ''' inline rather than an array.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_RP_MARKET_INDEX_NC


        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)>
        Public MsgHeader As BCAST_HEADER_NC
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _MsgType() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _Reserved() As Byte
        Private _NumberOfRecords As Short
        ''' <summary>
        ''' A single embedded record. This structure carries exactly one index block whatever
        ''' NumberOfRecords holds.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public MKT_INDEX As MKT_INDEX_NC

        Public Property MsgType() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_MsgType))
            End Get
            Set(ByVal value As String)
                _MsgType = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property NumberOfRecords() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal value As Short)
                _NumberOfRecords = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' One index record: a 24-byte name followed by nine Int32 values, each stored as network-order
    ''' hundredths.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure MKT_INDEX_NC


        ''' <summary>
        ''' 24 is even, so no padding falls between the name and the first Int32.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=24)> _
        Private _IndName() As Byte
        Private _MktIndexPrevClose As Int32
        Private _MktIndexOpening As Int32
        Private _MktIndexHigh As Int32
        Private _MktIndexLow As Int32
        Private _MktIndexClosing As Int32
        ''' <summary>
        ''' The percentage also uses hundredths: a change of -1.5 is stored as -150.
        ''' </summary>
        Private _MktIndexPercent As Int32
        Private _MktIndexYrHi As Int32
        Private _MktIndexYrLo As Int32
        Private _MktIndexStart As Int32

        Public Property IndexName() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_IndName))
            End Get
            Set(ByVal value As String)
                ' Forces exactly 24 characters. Longer names are truncated, and shorter ones are
                ' space-padded, then trimmed again on read.
                _IndName = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(25).Remove(24))
            End Set
        End Property

        Public Property MktIndexPrevClose() As Single
            Get
                ' Swap, then divide by 100. Wire value 1850025 gives 18500.25.
                Return System.Net.IPAddress.NetworkToHostOrder(_MktIndexPrevClose) / 100
            End Get
            Set(ByVal value As Single)
                _MktIndexPrevClose = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property MktIndexOpening() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MktIndexOpening) / 100
            End Get
            Set(ByVal value As Single)
                _MktIndexOpening = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property MktIndexHigh() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MktIndexHigh) / 100
            End Get
            Set(ByVal value As Single)
                _MktIndexHigh = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property MktIndexLow() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MktIndexLow) / 100
            End Get
            Set(ByVal value As Single)
                _MktIndexLow = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property MktIndexClosing() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MktIndexClosing) / 100
            End Get
            Set(ByVal value As Single)
                _MktIndexClosing = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        ''' <summary>
        ''' Uses the same scale as the index levels. 0.75 percent is stored as 75 before the swap.
        ''' </summary>
        Public Property MktIndexPercent() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MktIndexPercent) / 100
            End Get
            Set(ByVal value As Single)
                _MktIndexPercent = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property MktIndexYrHi() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MktIndexYrHi) / 100
            End Get
            Set(ByVal value As Single)
                _MktIndexYrHi = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property MktIndexYrLo() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MktIndexYrLo) / 100
            End Get
            Set(ByVal value As Single)
                _MktIndexYrLo = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property MktIndexStart() As Single
            Get
                ' Hundredths scaling with a byte swap, as for the other index values.
                Return System.Net.IPAddress.NetworkToHostOrder(_MktIndexStart) / 100
            End Get
            Set(ByVal value As Single)
                _MktIndexStart = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property
    End Structure
#End Region

#Region "Order Reporting Structures"
    ''' <summary>
    ''' Order report: uses MSG_HDR_NC rather than the broadcast header, and carries branch fields, a
    ''' count and one embedded order record.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure REPORT_ORDER_DATA_NC


        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)>
        Public MsgHeader As MSG_HDR_NC
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _MsgType() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _Reserved() As Byte
        ''' <summary>
        ''' Comes after two single-byte fields, so it lands on an even offset when the header size
        ''' is even.
        ''' </summary>
        Private _BranchNumber As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> _
        Private _BranchName() As Byte
        Private _NumberOfRecords As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public REPORT_DATA As REPORT_DATA_NC


        Public Property MsgType() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_MsgType))
            End Get
            Set(ByVal value As String)
                _MsgType = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property


        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property BranchNumber() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_BranchNumber)
            End Get
            Set(ByVal value As Short)
                _BranchNumber = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property BranchName() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_BranchName))
            End Get
            Set(ByVal value As String)
                ' Forces 25 characters to match the 25-byte array.
                _BranchName = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property

        Public Property NumberOfRecords() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal value As Short)
                _NumberOfRecords = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One order record in wire order. Its private fields hold network-order integers, hundredth
    ''' prices, 1980-based seconds, fixed ASCII text and a flag byte, each decoded by the matching
    ''' property.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure REPORT_DATA_NC


        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)>
        Public SEC_INFO As SEC_INFO_NC
        Private _MarketType As Short
        ''' <summary>
        ''' Eight bytes holding the network-order bit pattern of a Double whose value is the order
        ''' number; see OrderNumber.
        ''' </summary>
        Private _OrderNumber As Long
        Private _TotalVolume As Int32
        Private _OutstandingVolume As Int32
        Private _DisclosedVolume As Int32
        Private _DisclosedRemainingVolume As Int32
        Private _LimitPrice As Int32
        Private _TriggerPrice As Int32
        ''' <summary>
        ''' An unscaled quantity, even though it sits among the price fields.
        ''' </summary>
        Private _MinFillAON As Int32
        ''' <summary>
        ''' Seconds in network byte order, converted through the same 1980-based helpers as
        ''' EntryDateTime.
        ''' </summary>
        Private _GoodTillDate As Int32
        ''' <summary>
        ''' The next three text fields are 10, 25 and 12 bytes. Each matches the width its setter
        ''' forces.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=10)> _
        Private _AccountNumber() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> _
        Private _Remarks() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=12)> _
        Private _Settlor() As Byte
        Private _EntryDateTime As Int32
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=26)> _
        Private _TraderName() As Byte
        Private _TraderNumber As Short
        ''' <summary>
        ''' This and the next three Shorts are raw codes in network order. The properties swap them
        ''' but give them no meaning.
        ''' </summary>
        Private _BuySell As Short
        Private _Activity As Short
        Private _ProCli As Short
        Private _ModCxlTraderId As Short
        ''' <summary>
        ''' Bit flags read by Reserved (bit 0), EnteredByControl (bit 1) and ModCxlByControl (bit
        ''' 2). No setter writes this byte.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)> _
        Private _Reserved As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _Reserved1() As Byte
        ''' <summary>
        ''' Nested flags structure, marshalled inline as the last field.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public ORDER_FLAGS As ST_ORDER_FLAGS_NC

        Public Property MarketType() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_MarketType)
            End Get
            Set(ByVal value As Short)
                _MarketType = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property OrderNumber() As Long
            Get
                ' Swap to host order, reinterpret the bits as a Double, then round back to a Long.
                ' Any whole number up to 2^53 round-trips exactly.
                Return CLng(BitConverter.Int64BitsToDouble(System.Net.IPAddress.NetworkToHostOrder(_OrderNumber)))
            End Get
            Set(ByVal value As Long)
                ' The Long widens to Double before DoubleToInt64Bits, so order numbers above 2^53
                ' lose their lowest digits when stored.
                _OrderNumber = System.Net.IPAddress.HostToNetworkOrder(BitConverter.DoubleToInt64Bits(value))
            End Set
        End Property

        Public Property TotalVolume() As Integer
            Get
                ' Swapped but not scaled. The same holds for the other three volume fields.
                Return System.Net.IPAddress.NetworkToHostOrder(_TotalVolume)
            End Get
            Set(ByVal value As Integer)
                _TotalVolume = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property OutstandingVolume() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_OutstandingVolume)
            End Get
            Set(ByVal value As Integer)
                _OutstandingVolume = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property DisclosedVolume() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_DisclosedVolume)
            End Get
            Set(ByVal value As Integer)
                _DisclosedVolume = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property DisclosedRemainingVolume() As Integer
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_DisclosedRemainingVolume)
            End Get
            Set(ByVal value As Integer)
                _DisclosedRemainingVolume = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property LimitPrice() As Single
            Get
                ' Hundredths: wire value 5025 gives 50.25. A zero on the wire reads as 0.
                Return System.Net.IPAddress.NetworkToHostOrder(_LimitPrice) / 100
            End Get
            Set(ByVal value As Single)
                _LimitPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property TriggerPrice() As Single
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TriggerPrice) / 100
            End Get
            Set(ByVal value As Single)
                ' CInt(value * 100) rounds, so 10.005 may store 1000 or 1001 depending on Single
                ' precision.
                _TriggerPrice = System.Net.IPAddress.HostToNetworkOrder(CInt(value * 100))
            End Set
        End Property

        Public Property MinFillAON() As Integer
            Get
                ' Swapped only. Unlike the prices, this value is not divided by 100.
                Return System.Net.IPAddress.NetworkToHostOrder(_MinFillAON)
            End Get
            Set(ByVal value As Integer)
                _MinFillAON = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property GoodTillDate() As Date
            Get
                ' Swap first, then convert the seconds to a Date, the same order as ReportDate.
                Return SecondsFrom1980ToDt(System.Net.IPAddress.NetworkToHostOrder(_GoodTillDate))
            End Get
            Set(ByVal value As Date)
                _GoodTillDate = System.Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

        Public Property AccountNumber() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_AccountNumber))
            End Get
            Set(ByVal value As String)
                ' Forces exactly ten characters: "12345" is stored as "12345" plus five spaces.
                _AccountNumber = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Remarks() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Remarks))
            End Get
            Set(ByVal value As String)
                ' Forces exactly 25 characters. Longer remarks are cut silently.
                _Remarks = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property

        Public Property Settlor() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Settlor))
            End Get
            Set(ByVal value As String)
                ' Forces exactly twelve characters to match the 12-byte array.
                _Settlor = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13).Remove(12))
            End Set
        End Property

        Public Property EntryDateTime() As Date
            Get
                ' Same swap-then-convert path as GoodTillDate.
                Return SecondsFrom1980ToDt(System.Net.IPAddress.NetworkToHostOrder(_EntryDateTime))
            End Get
            Set(ByVal value As Date)
                _EntryDateTime = System.Net.IPAddress.HostToNetworkOrder(SecondsFrom1980(value))
            End Set
        End Property

        Public Property TraderName() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_TraderName))
            End Get
            Set(ByVal value As String)
                ' Forces exactly 26 characters, the same width as the header's TraderName.
                _TraderName = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(27).Remove(26))
            End Set
        End Property

        Public Property TraderNumber() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_TraderNumber)
            End Get
            Set(ByVal value As Short)
                _TraderNumber = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property BuySell() As Short
            Get
                ' Returns the raw code after swapping. Interpreting it is left to callers.
                Return System.Net.IPAddress.NetworkToHostOrder(_BuySell)
            End Get
            Set(ByVal value As Short)
                _BuySell = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property Activity() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_Activity)
            End Get
            Set(ByVal value As Short)
                _Activity = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property ProCli() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_ProCli)
            End Get
            Set(ByVal value As Short)
                _ProCli = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property ModCxlTraderId() As Short
            Get
                ' Swapped Short, like TraderNumber.
                Return System.Net.IPAddress.NetworkToHostOrder(_ModCxlTraderId)
            End Get
            Set(ByVal value As Short)
                _ModCxlTraderId = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public ReadOnly Property Reserved() As Boolean
            Get
                ' Bit 0 of the flag byte. With &H6 this is False while the next two flags are
                ' True.
                Return ((_Reserved And &H1) = &H1)
            End Get
        End Property

        Public ReadOnly Property EnteredByControl() As Boolean
            Get
                ' Bit 1: &H2 or &H3 gives True.
                Return ((_Reserved And &H2) = &H2)
            End Get
        End Property

        Public ReadOnly Property ModCxlByControl() As Boolean
            Get
                ' Bit 2: &H4 gives True and &H3 gives False.
                Return ((_Reserved And &H4) = &H4)
            End Get
        End Property

        Public Property Reserved1() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal value As String)
                ' One-byte string, with the same pad-and-truncate rule as the other
                ' single-character fields.
                _Reserved1 = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

    End Structure
#End Region

#Region "Business Reporting"

    ''' <summary>
    ''' Trade detail report: the same header, branch and count layout as the order report, but it
    ''' embeds one TRADES_TODAY_REPORT_DATA_NC record instead of an order record.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure MS_RP_TRADE_DET_NC


        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)>
        Public MsgHeader As MSG_HDR_NC
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _MsgType() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> _
        Private _Reserved() As Byte
        Private _BranchNumber As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=25)> _
        Private _BranchName() As Byte
        Private _NumberOfRecords As Short
        ''' <summary>
        ''' A single inline record. Its size moves nothing before it but sets the total structure
        ''' size.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> Public TRADES_TODAY_REPORT_DATA As TRADES_TODAY_REPORT_DATA_NC

        Public Property MsgType() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_MsgType))
            End Get
            Set(ByVal value As String)
                _MsgType = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                ' Forces a single character. "" stores one space.
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        Public Property BranchNumber() As Short
            Get
                Return System.Net.IPAddress.NetworkToHostOrder(_BranchNumber)
            End Get
            Set(ByVal value As Short)
                _BranchNumber = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

        Public Property BranchName() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_BranchName))
            End Get
            Set(ByVal value As String)
                ' Forces 25 characters to match the 25-byte array.
                _BranchName = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26).Remove(25))
            End Set
        End Property

        Public Property NumberOfRecords() As Short
            Get
                ' Swapped Short. Wire bytes 00 01 read as 1.
                Return System.Net.IPAddress.NetworkToHostOrder(_NumberOfRecords)
            End Get
            Set(ByVal value As Short)
                _NumberOfRecords = System.Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
    End Structure

#End Region

#End Region

End Module
#End If
