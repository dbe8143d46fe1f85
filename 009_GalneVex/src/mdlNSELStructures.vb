Imports System.Text
Imports System.Runtime.InteropServices

''' <summary>
''' Every structure here is an image of the bytes on the wire. Pack 1 means no padding is added, so
''' field order and field types alone fix each byte offset. Reordering, retyping or inserting a
''' field moves every later field of that message.
''' </summary>
Public Module mdlNSELStructures
    ''' <summary>
    ''' The enum is backed by Short, so each code is written as two bytes and has to fit in -32768
    ''' to 32767. Each member has an explicit value, so members can be reordered without effect, but
    ''' changing a value changes what goes on the wire.
    ''' </summary>
    Public Enum NSELMsgCodes As Short
        ''' <summary>
        ''' AppHookupReq and AppHookupRes, 101 and 102, are the smallest codes in the enum. Request
        ''' and reply codes here are often adjacent or a fixed step apart. Nothing in the enum links
        ''' a request to its reply, so any such pairing has to be kept by the code that reads these
        ''' values.
        ''' </summary>
        AppHookupReq = 101
        AppHookupRes = 102
        ''' <summary>
        ''' Every value in the enum is distinct, so a received code matches at most one member name.
        ''' A new member that reuses an existing value would leave that value with two names.
        ''' </summary>
        Invalid_Message = 1000

        ''' <summary>
        ''' The logon and logoff codes are 5001, 5002, 5004 and 5005. No member has the value 5003.
        ''' </summary>
        Logon_Request = 5001
        SuccessfulFailure_Logon_Response = 5002
        ''' <summary>
        ''' SystemInformationDownload (4100) and BCASTInfo (4200) are declared among the logon codes
        ''' but fall outside that block numerically. Members are grouped by topic rather than sorted
        ''' by value, so finding a free value means checking the whole enum.
        ''' </summary>
        SystemInformationDownload = 4100
        BCASTInfo = 4200
        ''' <summary>
        ''' StopLossTradeConf is declared here, but its value 8025 lies in the trade block, between
        ''' Trade_Modification_Acceptance (8020) and Delivery_Instruction_Entry_Request_ (8030).
        ''' </summary>
        StopLossTradeConf = 8025
        Logoff_Request_ = 5004
        Logoff_Response = 5005
        ''' <summary>
        ''' Change_of_Daily_Price_Range_Notification (4175) and DPR_CHANGE (31067) are separate
        ''' codes with separate names, and the module has a layout for each header kind.
        ''' </summary>
        Change_of_Daily_Price_Range_Notification = 4175
        ''' <summary>
        ''' The order codes step by 25: entry is 7500, 7525 and 7550, modification 7575, 7600 and
        ''' 7625, and cancellation 7650, 7675 and 7700. A new code placed in this range must avoid
        ''' these multiples.
        ''' </summary>
        Order_Entry_Request = 7500
        Order_Entry_Confirmation = 7525
        Order_Entry_Rejection = 7550
        Order_Modification_Request_ = 7575
        Order_Modification_Confirmation = 7600
        Order_Modification_Rejection = 7625
        Order_Cancellation_Request_ = 7650
        Order_Cancellation_Confirmation = 7675
        Order_Cancellation_Rejection = 7700
        ''' <summary>
        ''' The trade download codes are 8000 and 8002. The doubled and trailing underscores in
        ''' these names are part of the identifiers and must be spelled exactly wherever the members
        ''' are referenced.
        ''' </summary>
        Trade_Download__Notification = 8000
        Spread_Trade_Download__Notification = 8002
        ''' <summary>
        ''' The trade modification codes step by 5, from 8005 to 8020.
        ''' </summary>
        Trade_Modification_Request_ = 8005
        Trade_Modification_Confirmation = 8010
        Trade_Modification_Rejection = 8015
        Trade_Modification_Acceptance = 8020
        ''' <summary>
        ''' The delivery instruction codes run consecutively from 8030 to 8038 and then jump to 8040
        ''' for acceptance. No member has the value 8039.
        ''' </summary>
        Delivery_Instruction_Entry_Request_ = 8030
        Delivery_Instruction_Entry_Confirmation = 8031
        Delivery_Instruction_Entry_Rejection = 8032
        Delivery_Instruction_Modification_Request = 8033
        Delivery_Instruction_Modification_Confirmation = 8034
        Delivery_Instruction_Modification_Rejection = 8035
        Delivery_Instruction_Cancel_Request = 8036
        Delivery_Instruction_Cancellation_Confirmation = 8037
        Delivery_Instruction_Cancellation_Rejection = 8038
        Delivery_Instruction_Acceptance = 8040
        ''' <summary>
        ''' The resubmit codes also step by 5: 8500, 8505 and 8510.
        ''' </summary>
        Resubmit_for_Approval_Request_ = 8500
        Resubmit_for_Approval_Confirmation = 8505
        Resubmit_for_Approval_Rejection = 8510

        ''' <summary>
        ''' The download codes are multiples of 25 between 9050 and 9350. No member has 9125, 9175
        ''' or 9200, so those values in a header stay plain numbers.
        ''' </summary>
        Message_Download_Request = 9050
        Start_of_Message_Download_Response = 9075
        Orders_Download = 9100
        End_of_Message_Download = 9150
        Triggered_Alert_History_Request = 9225
        Start_of_Triggered_Alert_History = 9250
        Triggered_Alerts_History = 9275
        End_of_Triggered_Alert_History = 9300
        Limits_Download_Request_ = 9325
        Limits_Download_Response__Notification = 9350
        ''' <summary>
        ''' Exchange_Order_Cancellation_Notification is 8050. It is numerically in the trade range
        ''' but declared with the download codes.
        ''' </summary>
        Exchange_Order_Cancellation_Notification = 8050

        ''' <summary>
        ''' The margin codes step by 25: 4000, 4025 and 4050. The market open and close codes
        ''' further down, 4125 and 4150, continue the same step.
        ''' </summary>
        StartofMarginChangeNotification = 4000
        MarginChangeNotification = 4025
        EndOfMarginChangeNotification = 4050
        ''' <summary>
        ''' These two and the broadcast codes below are the largest values in the enum and still fit
        ''' in a Short. A new code above 32767 will not compile here.
        ''' </summary>
        MBOMBPSubReq = 30022
        ''' <summary>
        ''' MBOMBPUnSubReq is 30033, which is eleven above MBOMBPSubReq rather than adjacent to it.
        ''' </summary>
        MBOMBPUnSubReq = 30033

        ''' <summary>
        ''' Market_Picture (31038) and DPR_CHANGE (31067) are the two largest values. DPR_CHANGE
        ''' leaves 1700 below the Short limit of 32767.
        ''' </summary>
        Market_Picture = 31038
        DPR_CHANGE = 31067
        ''' <summary>
        ''' Market_Close_Stats is 1833, far below the codes around it. Because of this, a numeric
        ''' range test cannot separate these codes from the others.
        ''' </summary>
        Market_Close_Stats = 1833
        ''' <summary>
        ''' Exchange_Messages is 6501. The two contract codes that follow are 7215 and 7216.
        ''' </summary>
        Exchange_Messages = 6501

        Most_Active_Contracts_byVol_Val = 7215
        Top_Gain_Los_Contract = 7216

        ''' <summary>
        ''' MktOpenNotification and MktCloseNotification are 4125 and 4150, the same 25 step as the
        ''' margin codes.
        ''' </summary>
        MktOpenNotification = 4125
        MktCloseNotification = 4150

        ''' <summary>
        ''' HeartBeat is 10000, and HEARTBEAT_NSEL further down holds only the 12-byte header.
        ''' </summary>
        HeartBeat = 10000

    End Enum
    ''' <summary>
    ''' Common 12-byte header: code at offset 0, size at 2, error code at 4, timestamp at 6 and
    ''' product at 10. BCAST_HEADER_NSEL puts its timestamp first, so the two headers cannot share
    ''' one offset table.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure MSG_HDR_NSEL
        ''' <summary>
        ''' Stored as the Short underlying NSELMsgCodes. An incoming code with no matching enum
        ''' member is still kept as a plain number.
        ''' </summary>
        Dim MessageCode As NSELMsgCodes
        ''' <summary>
        ''' MessageSize at offset 2 is a signed Short, so the largest size it can carry is 32767.
        ''' BROADCASTSERVERINFO_NSEL, at 1589 bytes, is well within that limit.
        ''' </summary>
        Dim MessageSize As Short
        ''' <summary>
        ''' ErrorCode sits at offset 4. Several messages also carry their own ReasonCode, or another
        ''' field named ErrorCode, in the body; those are separate bytes from this one.
        ''' </summary>
        Dim ErrorCode As Short
        ''' <summary>
        ''' A 4-byte Integer at the unaligned offset 6. Without Pack 1, sequential marshalling would
        ''' pad it to offset 8, and the header would grow from 12 to 16 bytes, moving every body
        ''' field in every message.
        ''' </summary>
        Dim ExchangeTimeStamp As Integer
        ''' <summary>
        ''' ProductID fills offsets 10 and 11 and closes the 12 bytes. Every message layout that
        ''' starts with MSG_HDR_NSEL therefore starts its body at offset 12.
        ''' </summary>
        Dim ProductID As Short
    End Structure
    ''' <summary>
    ''' Five ASCII characters holding a decimal length, not a binary integer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure PKTHEADER_NSEL
        ''' <summary>
        ''' Marshalling expects each ByValArray to hold exactly SizeConst bytes. That is why every
        ''' setter in this module produces a string of exactly the declared width before encoding
        ''' it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5, arraysubtype:=UnmanagedType.U1)> _
        Private _PktLength As Byte()
        ''' <summary>
        ''' The getter keeps the leading zeros that the setter writes. A stored "00187" therefore
        ''' reads back as "00187", and iPktLen below is the way to get the value 187.
        ''' </summary>
        Public Property PktLength() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_PktLength))
            End Get
            Set(ByVal value As String)
                ' Always yields five characters. A shorter value is zero-filled on the left, so
                ' "187" becomes "00187". A longer one keeps only its first five characters,
                ' because Remove(5) cuts at index 5. A value of Nothing throws
                ' NullReferenceException.
                _PktLength = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadLeft(5, "0"c).PadRight(5 + 1, Chr(0)).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' Numeric form of the same five characters, parsed by ClassLibrary.mdlCommon.Conv2Int.
        ''' </summary>
        Public ReadOnly Property iPktLen() As Integer
            Get
                ' On a default PKTHEADER_NSEL, _PktLength is Nothing and ASCII.GetString throws
                ' ArgumentNullException. The header has to be set or marshalled before this is
                ' read.
                Return ClassLibrary.mdlCommon.Conv2Int(Trim(System.Text.ASCIIEncoding.ASCII.GetString(_PktLength)))
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' One byte of order flags. Pack 2 adds no padding because the only field is a byte, so this
    ''' takes one byte inside the pack-1 messages that embed it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> _
    Public Structure ORDERATTRIBUTES_NSEL
        ''' <summary>
        ''' Bit 0 has no property in this structure. Each property below reads or writes one of bits
        ''' 1 to 7.
        ''' </summary>
        Dim _Byte1 As Byte
        ''' <summary>
        ''' Each setter passes the current byte and its own mask to Convert2Byte and stores whatever
        ''' comes back. Each getter tests only its own mask, so a read after a write shows what that
        ''' call left in the bit.
        ''' </summary>
        Public Property IOC() As Boolean
            Get
                ' Masks used by this structure: IOC 2, GTC 4, Day 8, SL 16, Market 32,
                ' OrderModified 64, OrderTraded 128.
                Return (_Byte1 And &B10) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B10, value)
            End Set
        End Property
        Public Property GTC() As Boolean
            Get
                Return (_Byte1 And &B100) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B100, value)
            End Set
        End Property
        Public Property Day() As Boolean
            Get
                Return (_Byte1 And &B1000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B1000, value)
            End Set
        End Property
        Public Property SL() As Boolean
            Get
                Return (_Byte1 And &B10000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B10000, value)
            End Set
        End Property
        Public Property Market() As Boolean
            Get
                Return (_Byte1 And &B100000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B100000, value)
            End Set
        End Property
        Public Property OrderModified() As Boolean
            Get
                Return (_Byte1 And &B1000000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B1000000, value)
            End Set
        End Property

        ''' <summary>
        ''' OrderTraded tests &amp;B10000000, which is 128, the top bit. The backing field is an
        ''' unsigned Byte, so this bit is not a sign bit and the mask test works as for the lower
        ''' bits.
        ''' </summary>
        Public Property OrderTraded() As Boolean
            Get
                Return (_Byte1 And &B10000000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B10000000, value)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' 19 bytes: an 11-byte code followed by two 4-byte integers. Most order, trade and DI messages
    ''' embed this, so a size change here moves every field that follows it in those messages.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure INSTRUMENT_INFO_NSEL
        ''' <summary>
        ''' Offsets in these comments are positions in the marshalled bytes. Inside this 19-byte
        ''' block, the code occupies 0 to 10, InstrumentIdentifier 11 to 14 and ExpiryDate 15 to 18.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _InstrumentCode As Byte()
        Public Property InstrumentCode() As String
            Get
                ' Trim stops at the final NUL that the setter appends. "GOLD" written through the
                ' setter therefore reads back as all 11 characters, the six spaces and the NUL
                ' included. On a default instance the array is Nothing and GetString throws until
                ' a value is set or marshalled in.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_InstrumentCode))
            End Get
            Set(ByVal value As String)
                ' Pads with spaces, keeps the first 10 characters and appends a NUL, so byte 11 is
                ' always zero. "GOLD" is stored as "GOLD", six spaces, then NUL.
                _InstrumentCode = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11).Remove(10) + Chr(0))
            End Set
        End Property
        ''' <summary>
        ''' InstrumentIdentifier is at offset 11 of the block. In a message that places the block
        ''' directly after the 12-byte header, it lands at offset 23.
        ''' </summary>
        Dim InstrumentIdentifier As Integer
        ''' <summary>
        ''' ExpiryDate takes the last four bytes of the block and is kept as a raw Integer; the
        ''' module converts it nowhere.
        ''' </summary>
        Dim ExpiryDate As Integer
    End Structure

    ''' <summary>
    ''' 26 bytes: a 2-byte Account, an 11-byte ClientID and a 13-byte ParticipantID, in that order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure ACCOUNTCLIENTINFORMATION_NSEL
        ''' <summary>
        ''' Account is the Short at offset 0 of the block, so ClientID starts at 2 and ParticipantID
        ''' at 13.
        ''' </summary>
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                ' VB Trim removes spaces only. NUL padding written by the setter stays in the
                ' returned string, and so do any spaces that sit before a NUL.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                ' Pads with NULs to 12 characters and keeps 11, so the field is always 11 bytes.
                ' The one extra pad character ensures Remove(11) cuts inside the string even for
                ' an exactly 11-character input. An 11-character ID fills the field with no NUL,
                ' and longer IDs are cut to 11. ASCIIEncoding turns each non-ASCII character into
                ' one "?" byte, so the byte count still equals the character count.
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                ' Shorter values keep their NUL padding on read. "P1" written here comes back as
                ' "P1" followed by eleven NULs, 13 characters in all, so a direct equality test
                ' against "P1" is false unless the NULs are removed first.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' 38 bytes: 7 + 11 + 5 + 4 + 11. The reserved runs are exposed as strings only so they can be
    ''' carried at their fixed widths.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure BCAST_INSTRUMENT_INFO_NSEL
        ''' <summary>
        ''' Offsets inside this 38-byte block: Reserved 0, InstrumentCode 7, Reserved1 18,
        ''' ExpiryDate 23 and Reserved2 27.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=7, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(7 + 1, Chr(0)).Remove(7))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _InstrumentCode As Byte()
        Public Property InstrumentCode() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_InstrumentCode))
            End Get
            Set(ByVal value As String)
                ' This setter NUL-pads and keeps 11 characters, with no forced terminator. "GOLD"
                ' becomes "GOLD" plus seven NULs here, but "GOLD", six spaces and a NUL in
                ' INSTRUMENT_INFO_NSEL, so the same code is stored as different bytes in the two
                ' blocks.
                _InstrumentCode = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved1 As Byte()
        Public Property Reserved1() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal value As String)
                _Reserved1 = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(5 + 1, Chr(0)).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' ExpiryDate at offset 23 is the only numeric field in the block and is kept as a raw
        ''' Integer.
        ''' </summary>
        Dim ExpiryDate As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved2 As Byte()
        Public Property Reserved2() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal value As String)
                _Reserved2 = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' This uses mdlMCXStructures.INSTRUMENT_INFO and mdlMCXStructures.ORDERATTRIBUTES, not the
    ''' _NSEL types in this module. A change to either of those types moves every field after it
    ''' here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure LATESTORDERSTATE_NSEL
        ''' <summary>
        ''' Dim inside a Structure declares a Public field. Fields written with Dim here are just as
        ''' reachable as the ones marked Public. The MSG_HDR occupies offsets 0 to 11.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' ReasonCode is at offset 12, directly after the header, and the embedded instrument block
        ''' starts at 14.
        ''' </summary>
        Public ReasonCode As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public InstrumentInfo As mdlMCXStructures.INSTRUMENT_INFO
        ''' <summary>
        ''' From TypeofOrder onward, every offset follows from the size of
        ''' mdlMCXStructures.INSTRUMENT_INFO, not from anything declared in this module.
        ''' </summary>
        Dim TypeofOrder As Short
        Dim SessionID As Short
        ''' <summary>
        ''' A Double here and a Long in OrdersDownloadnew_NSEL. Both are eight bytes, so offsets
        ''' agree, but the same eight bytes decode to different numbers under the two types.
        ''' </summary>
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As mdlMCXStructures.ORDERATTRIBUTES
        ''' <summary>
        ''' The order here is LogonID, CPBrokerID, TradingMemberID, ClearingMemberID. The order
        ''' entry layouts put CPBrokerID first. This block of four Integers therefore cannot be
        ''' copied byte for byte between the two kinds of layout.
        ''' </summary>
        Dim LogonID As Integer
        Dim CPBrokerID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        ''' <summary>
        ''' Account and ClientID are loose fields here rather than an ACCOUNTCLIENTINFORMATION_NSEL
        ''' block. ParticipantID also comes after RejectionReason instead of directly after
        ''' ClientID.
        ''' </summary>
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' At 129 bytes, RejectionReason is the widest string in this layout. It sits between
        ''' UserReferenceText and ParticipantID.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=129, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' Eight-byte Long as the last field.
        ''' </summary>
        Dim TerminalInfo As Long
    End Structure
    ''' <summary>
    ''' Trade body with no message header of its own. TradeDownloadNotification_NSEL,
    ''' SpreadTradeDownloadNotification_NSEL (which embeds it twice) and
    ''' MultiLegTradeDownloadNotification_NSEL all embed it. Any change here alters all three
    ''' messages.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TRADENOTIFICATION_NSEL
        ''' <summary>
        ''' Eight-byte Double.
        ''' </summary>
        Dim OrderNumber As Double
        ''' <summary>
        ''' Offsets in the 250-byte body: TradingMemberID 8, LogonID 12, BuyOrSell 16 and
        ''' OriginalQuantity 18. With one header the notification is 262 bytes. The spread form,
        ''' with two bodies, is 512.
        ''' </summary>
        Dim TradingMemberID As Integer
        Dim LogonID As Integer
        Dim BuyOrSell As Short
        Dim OriginalQuantity As Integer
        Dim DisclosedQuantity As Integer
        Dim TotalQuantityRemaining As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim OrderPrice As Integer
        ''' <summary>
        ''' The attribute byte is at offset 38, which puts CPBrokerID at offset 39. Only Pack 1 lets
        ''' an Integer sit at an odd offset like this.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Dim OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim CPBrokerID As Integer
        Dim GoodTillDate As Integer
        ''' <summary>
        ''' TradeNumber is at 47, followed by QuantityTraded at 51, TradedPrice at 55,
        ''' QuantityTradedToday at 59 and TradedTime at 63.
        ''' </summary>
        Dim TradeNumber As Integer
        Dim QuantityTraded As Integer
        Dim TradedPrice As Integer
        Dim QuantityTradedToday As Integer
        Dim TradedTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Dim INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        ''' <summary>
        ''' TypeofOrder is at 86 and Account at 88, which leaves the loose ClientID at 90 to 100.
        ''' </summary>
        Dim TypeofOrder As Short
        Dim Account As Short
        ''' <summary>
        ''' This ClientID and the one inside ACCOUNTCLIENTINFORMATION below are separate byte runs.
        ''' Setting one leaves the other as it was.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                ' At most 10 characters, space-padded, with a NUL always in the 11th byte.
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11).Remove(10) + Chr(0))
            End Set
        End Property
        ''' <summary>
        ''' ClearingMemberId is at 101. The 26-byte account block follows from 105 to 130, so its
        ''' own ClientID is a second, independent 11-byte run.
        ''' </summary>
        Dim ClearingMemberId As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Dim ACCOUNTCLIENTINFORMATION As ACCOUNTCLIENTINFORMATION_NSEL
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                ' Same shape at 51 bytes: at most 50 characters, then a NUL.
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51).Remove(50) + Chr(0))
            End Set
        End Property
        ''' <summary>
        ''' SpreadPrice is at 182 and SpreadInstrumentIdentifier at 186. Both are raw Integers with
        ''' no scaling property.
        ''' </summary>
        Dim SpreadPrice As Integer
        Dim SpreadInstrumentIdentifier As Integer
        ''' <summary>
        ''' Status is at 190, and the 13-byte ParticipantID follows at 192.
        ''' </summary>
        Dim Status As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                ' At most 12 characters plus a NUL, in 13 bytes.
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13).Remove(12) + Chr(0))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantClearingMemberID As Byte()
        Public Property ParticipantClearingMemberID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantClearingMemberID))
            End Get
            Set(ByVal value As String)
                ' Space-padded to 13 bytes with no terminator. All 13 characters can carry data,
                ' and Trim strips the padding on read.
                _ParticipantClearingMemberID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(14).Remove(13))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _InstitutionalRemarks As Byte()
        Public Property InstitutionalRemarks() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_InstitutionalRemarks))
            End Get
            Set(ByVal value As String)
                ' Space-padded to 26 bytes with no terminator.
                _InstitutionalRemarks = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1).Remove(26))
            End Set
        End Property
        ''' <summary>
        ''' SessionID at 244 and OrderLastUserUpdateTime at 246 close the 250-byte body.
        ''' </summary>
        Dim SessionID As Short
        Dim OrderLastUserUpdateTime As Integer
    End Structure
    ''' <summary>
    ''' 177 bytes. Unlike the order entry messages, there is no PendingOrderQuantity, and
    ''' ExchangeOrderNumber and TerminalInfo are Longs. TransactionStatus follows the order body.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OrdersDownloadnew_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' Offsets: instrument at 12, TypeofOrder at 31, SessionID at 33, ExchangeOrderNumber at 35
        ''' and BuyOrSell at 43.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public InstrumentInfo As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        Dim SessionID As Short
        Dim ExchangeOrderNumber As Long
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        ''' <summary>
        ''' The attribute byte is at 81, then LogonID at 82 and CPBrokerID at 86. As in
        ''' LATESTORDERSTATE_NSEL, LogonID comes before CPBrokerID.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim LogonID As Integer
        Dim CPBrokerID As Integer
        ''' <summary>
        ''' The 26-byte account block at 90 takes the place of the loose Account and ClientID fields
        ''' that the order entry layouts use. This layout has no TradingMemberID or
        ''' ClearingMemberID.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public ACCOUNTCLIENTINFORMATION As ACCOUNTCLIENTINFORMATION_NSEL
        ''' <summary>
        ''' UserReferenceText runs from 116 to 166, TerminalInfo from 167 to 174 and
        ''' TransactionStatus from 175 to 176.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim TerminalInfo As Long
        Dim TransactionStatus As Short
    End Structure
    ''' <summary>
    ''' 14 bytes per price level: 4 + 4 + 4 + 2.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure ORDERBYPRICE_NSEL
        ''' <summary>
        ''' Each price level has Quantity at offset 0, the price at 4, NoOfOrders at 8 and Reserved
        ''' at 12. MARKETPICTURE_NSEL holds five levels in a row, 70 bytes per side.
        ''' </summary>
        Dim Quantity As Integer
        Private _OrderPrice As Integer
        ''' <summary>
        ''' The price is carried as an Integer in hundredths, so 123450 reads as 1234.5. The
        ''' division is done as Double and narrowed to Single, which keeps about seven significant
        ''' digits.
        ''' </summary>
        Public Property OrderPrice() As Single
            Get
                Return _OrderPrice / 100
            End Get
            Set(ByVal value As Single)
                ' VB converts the product to Integer by rounding to nearest with halves going to
                ' even, not by truncating. So 0.125 is stored as 12, not 13. A price above
                ' 21474836.47 overflows Integer and throws OverflowException.
                _OrderPrice = value * 100
            End Set
        End Property
        ''' <summary>
        ''' NoOfOrders is a plain count and is not scaled.
        ''' </summary>
        Dim NoOfOrders As Integer
        ''' <summary>
        ''' Reserved keeps each level at 14 bytes. Without it a level would be 12 bytes, and the
        ''' fifth level of a five-level array would start at offset 48 instead of 56.
        ''' </summary>
        Dim Reserved As Short
    End Structure
    ''' <summary>
    ''' 39 bytes per server entry: a 2-byte product, a 33-byte group name and a 4-byte port.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure BCASTSERVERINFODETAILS_NSEL
        ''' <summary>
        ''' ProductID is at 0, BroadcastGroup runs from 2 to 34, and Port is at 35.
        ''' </summary>
        Dim ProductID As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=33, arraysubtype:=UnmanagedType.U1)> _
        Private _BroadcastGroup As Byte()
        Public Property BroadcastGroup() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_BroadcastGroup))
            End Get
            Set(ByVal value As String)
                ' A 33-character group name fills the field with no NUL. A shorter name is
                ' NUL-padded, and because the getter does not remove NULs, that padding comes back
                ' in the returned text.
                _BroadcastGroup = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(33 + 1, Chr(0)).Remove(33))
            End Set
        End Property
        ''' <summary>
        ''' Port is a 4-byte signed Integer rather than a Short, so port numbers above 32767 keep
        ''' their value.
        ''' </summary>
        Dim Port As Integer
    End Structure
    ''' <summary>
    ''' Two flag bytes. Pack 2 adds nothing because both fields are bytes, so the structure is two
    ''' bytes long. The first byte uses all eight bits; the second uses only bit 0.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> _
    Public Structure CONDITIONALORDERCANCELLATIONTERMS_NSEL
        ''' <summary>
        ''' _Byte1 at offset 0 carries eight flags. _Byte2 at offset 1 carries only BD in its bit 0.
        ''' </summary>
        Dim _Byte1 As Byte
        Dim _Byte2 As Byte
        ''' <summary>
        ''' ALL and BD both use the mask &amp;B1, but on different bytes. Setting one never changes
        ''' what the other's getter returns.
        ''' </summary>
        Public Property ALL() As Boolean
            Get
                ' First-byte masks: ALL 1, GTD 2, GTC 4, Day 8, SL 16, RL 32, EOS 64, Reserved1
                ' 128.
                Return (_Byte1 And &B1) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B1, value)
            End Set
        End Property
        Public Property GTD() As Boolean
            Get
                Return (_Byte1 And &B10) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B10, value)
            End Set
        End Property
        ''' <summary>
        ''' GTC, Day and SL use masks 4, 8 and 16 here, the same masks as the properties of the same
        ''' names in ORDERATTRIBUTES_NSEL. Bit 0 here is ALL, which has no counterpart in that
        ''' structure.
        ''' </summary>
        Public Property GTC() As Boolean
            Get
                Return (_Byte1 And &B100) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B100, value)
            End Set
        End Property
        Public Property Day() As Boolean
            Get
                Return (_Byte1 And &B1000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B1000, value)
            End Set
        End Property
        Public Property SL() As Boolean
            Get
                Return (_Byte1 And &B10000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B10000, value)
            End Set
        End Property
        Public Property RL() As Boolean
            Get
                Return (_Byte1 And &B100000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B100000, value)
            End Set
        End Property
        Public Property EOS() As Boolean
            Get
                Return (_Byte1 And &B1000000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B1000000, value)
            End Set
        End Property

        Public Property Reserved1() As Boolean
            Get
                Return (_Byte1 And &B10000000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B10000000, value)
            End Set
        End Property
        ''' <summary>
        ''' BD tests bit 0 of the second byte. Bits 1 to 7 of _Byte2 have no property.
        ''' </summary>
        Public Property BD() As Boolean
            Get
                Return (_Byte2 And &B1) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, &B1, value)
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' One flag byte. Bits 0 to 5 map to ALL, Spot, Futures, Options, Spread and Auction. Bits 6
    ''' and 7 have no property.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=2)> _
 Public Structure CONDITIONALORDERCANCELLATIONINSTRUMENTDEFINITION_NSEL
        ''' <summary>
        ''' Byte fields default to zero, so every flag of a new instance reads False until a setter
        ''' changes it.
        ''' </summary>
        Dim _Byte1 As Byte
        Public Property ALL() As Boolean
            Get
                Return (_Byte1 And &B1) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B1, value)
            End Set
        End Property
        Public Property Spot() As Boolean
            Get
                Return (_Byte1 And &B10) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B10, value)
            End Set
        End Property
        Public Property Futures() As Boolean
            Get
                Return (_Byte1 And &B100) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B100, value)
            End Set
        End Property
        Public Property Options() As Boolean
            Get
                Return (_Byte1 And &B1000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B1000, value)
            End Set
        End Property
        Public Property Spread() As Boolean
            Get
                Return (_Byte1 And &B10000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B10000, value)
            End Set
        End Property
        ''' <summary>
        ''' Auction uses &amp;B100000, which is 32, the highest mask in this structure.
        ''' </summary>
        Public Property Auction() As Boolean
            Get
                Return (_Byte1 And &B100000) <> 0
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, &B100000, value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Opens like LATESTORDERSTATE_NSEL with a header and ReasonCode. TypeofOrder here is an
    ''' Integer (4 bytes), not a Short, so offsets diverge from that point.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure LATESTMULTILEGORDERSTATE_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' ReasonCode is at 12, TypeofOrder takes 14 to 17, and ExchangeMultiLegReferenceNumber
        ''' starts at 18.
        ''' </summary>
        Public ReasonCode As Short
        Dim TypeofOrder As Integer
        ''' <summary>
        ''' This is an eight-byte Double. MultiLegTradeDownloadNotification_NSEL declares a field of
        ''' the same name as a Long, so the same value is decoded differently in the two messages.
        ''' </summary>
        Dim ExchangeMultiLegReferenceNumber As Double
        Dim SpreadOrderPrice As Integer
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        ''' <summary>
        ''' Offsets continue: SpreadOrderPrice at 26, OrderEntryTime 30, OrderTime 34, LogonID 38,
        ''' TradingMemberID 42, and ParticipantID from 46 to 58.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        Dim ClearingMemberID As Integer
        ''' <summary>
        ''' Account is a 4-byte Integer here, where the other layouts use a Short. ClearingMemberID
        ''' takes 59 to 62, Account 63 to 66, and ClientID starts at 67.
        ''' </summary>
        Dim Account As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' TerminalInfo is a Long at 129 to 136, and RejectionReason follows from 137 to 265.
        ''' </summary>
        Dim TerminalInfo As Long
        ''' <summary>
        ''' 130 - 1 is evaluated at compile time to 129, the same width the setter produces.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        ''' <summary>
        ''' MLOrderAttributeIdentifier is at 266 and NumberOfLegs at 268.
        ''' </summary>
        Dim MLOrderAttributeIdentifier As Short
        Dim NumberOfLegs As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public LatestMultiLegOrderInformation() As INDIVIDUALLEGORDERDETAILS_NSEL
    End Structure
    ''' <summary>
    ''' 12-byte header, a 100-byte error text, then 9 bytes that have no property and are reachable
    ''' only through the marshalled bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure INVALIDMESSAGE_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' ErrorString runs from offset 12 to 111. The unnamed 9-byte run fills 112 to 120, for 121
        ''' bytes in all.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=100, arraysubtype:=UnmanagedType.U1)> _
        Private _ErrorString As Byte()
        Public Property ErrorString() As String
            Get
                ' NULs are removed before trimming, so padding after a shorter error text does not
                ' appear in the result.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ErrorString).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' A 100-character error text fills the field with no NUL, and anything longer is
                ' cut to 100. The getter then removes only NULs, so spaces inside the text are
                ' kept.
                _ErrorString = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(100 + 1, Chr(0)).Remove(100))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=9, arraysubtype:=UnmanagedType.U1)> _
        Private _ErroneousMessageReceived As Byte()
    End Structure
    ''' <summary>
    ''' Host lookup request: header, two 4-byte IDs, a 9-byte password and a 2-byte component
    ''' category.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure ApplicationHostLookupRequest_NSEL
        ''' <summary>
        ''' MSG_HDR is declared with Dim rather than Public, which inside a Structure still makes it
        ''' a Public field. Offsets: LogonID 12, TradingMemberID 16, Password 20 to 28 and
        ''' ComponentCategory 29, for 31 bytes in all.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Dim MSG_HDR As MSG_HDR_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=9, arraysubtype:=UnmanagedType.U1)> _
        Private _Password As Byte()
        Public Property Password() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Password))
            End Get
            Set(ByVal value As String)
                ' At most nine characters. A nine-character password leaves no NUL in the field,
                ' and longer ones are cut to nine.
                _Password = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(9 + 1, Chr(0)).Remove(9))
            End Set
        End Property
        Dim ComponentCategory As Short
    End Structure
    ''' <summary>
    ''' The 129-byte PrivateTokenKey has the same width as LOGONREQUEST_NSEL.PrivateTokenKey, so a
    ''' key read here fits there without being cut.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure ApplicationHostLookupResponse_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' LookUpStatus is at 12. InterActiveIPAddress runs from 14 to 46 and InteractivePortno
        ''' takes 47 to 50.
        ''' </summary>
        Dim LookUpStatus As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=33, arraysubtype:=UnmanagedType.U1)> _
        Private _InterActiveIPAddress As Byte()
        Public Property InterActiveIPAddress() As String
            Get
                ' NULs are removed before trimming, so the returned address carries no padding.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_InterActiveIPAddress).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _InterActiveIPAddress = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(33 + 1, Chr(0)).Remove(33))
            End Set
        End Property
        ''' <summary>
        ''' BroadcastIPAddress follows from 51 to 83, and BroadcastPortno takes 84 to 87.
        ''' </summary>
        Dim InteractivePortno As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=33, arraysubtype:=UnmanagedType.U1)> _
        Private _BroadcastIPAddress As Byte()
        Public Property BroadcastIPAddress() As String
            Get
                ' Only spaces are trimmed here, so NUL padding stays in the returned string,
                ' unlike InterActiveIPAddress above.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_BroadcastIPAddress))
            End Get
            Set(ByVal value As String)
                _BroadcastIPAddress = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(33 + 1, Chr(0)).Remove(33))
            End Set
        End Property
        Dim BroadcastPortno As Integer
        ''' <summary>
        ''' CustomAttributes runs from 88 to 216 and PrivateTokenKey from 217 to 345, with
        ''' ComponentCategory at 346, for 348 bytes in all.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=129, arraysubtype:=UnmanagedType.U1)> _
        Private _CustomAttributes As Byte()
        Public Property CustomAttributes() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_CustomAttributes).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _CustomAttributes = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=129, arraysubtype:=UnmanagedType.U1)> _
        Private _PrivateTokenKey As Byte()
        Public Property PrivateTokenKey() As String
            Get
                ' NUL padding survives Trim, and LOGONREQUEST_NSEL's setter pads with NULs to the
                ' same 129 characters. Passing this getter's result to that setter therefore
                ' reproduces the same bytes, provided the key has no spaces at either end.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_PrivateTokenKey))
            End Get
            Set(ByVal value As String)
                _PrivateTokenKey = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        Dim ComponentCategory As Short
    End Structure
    ''' <summary>
    ''' Logon request. MajorVersionNo and MinorVersionNo are two-byte values after the two 9-byte
    ''' password fields, followed by the 129-byte token key.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure LOGONREQUEST_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' Offsets: LogonID 12, TradingMemberID 16, Password 20 to 28, NewPassword 29 to 37,
        ''' MajorVersionNo 38, MinorVersionNo 40 and PrivateTokenKey 42 to 170, for 171 bytes.
        ''' </summary>
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=9, arraysubtype:=UnmanagedType.U1)> _
        Private _Password As Byte()
        Public Property Password() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Password))
            End Get
            Set(ByVal value As String)
                ' This uses the same nine-character NUL-padded cut as
                ' ApplicationHostLookupRequest_NSEL.Password, so the same password encodes to the
                ' same nine bytes in both messages.
                _Password = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(9 + 1, Chr(0)).Remove(9))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=9, arraysubtype:=UnmanagedType.U1)> _
        Private _NewPassword As Byte()
        Public Property NewPassword() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_NewPassword))
            End Get
            Set(ByVal value As String)
                ' An empty value becomes nine NULs. A value longer than nine characters loses
                ' everything after the ninth.
                _NewPassword = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(9 + 1, Chr(0)).Remove(9))
            End Set
        End Property
        ''' <summary>
        ''' Both version numbers are Shorts and sit between the passwords and the token key.
        ''' Widening either one moves PrivateTokenKey.
        ''' </summary>
        Dim MajorVersionNo As Short
        Dim MinorVersionNo As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=129, arraysubtype:=UnmanagedType.U1)> _
        Private _PrivateTokenKey As Byte()
        Public Property PrivateTokenKey() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_PrivateTokenKey))
            End Get
            Set(ByVal value As String)
                _PrivateTokenKey = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Logon response. FailureReason alone takes 501 bytes, right after the 2-byte LogonStatus.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure SUCCESSFULFAILURELOGONRESPONSE_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' LogonStatus is at 12, FailureReason runs from 14 to 514, LogonID is at 515, LogonTime at
        ''' 519 and TradingMemberID at 523.
        ''' </summary>
        Dim LogonStatus As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=501, arraysubtype:=UnmanagedType.U1)> _
        Private _FailureReason As Byte()
        Public Property FailureReason() As String
            Get
                ' NULs are stripped first, so a short reason comes back without its padding.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_FailureReason).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _FailureReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(501 + 1, Chr(0)).Remove(501))
            End Set
        End Property
        Dim LogonID As Integer
        Dim LogonTime As Integer
        Dim TradingMemberID As Integer
        ''' <summary>
        ''' TradingMemberName runs from 527 to 567, ClearingMemberID takes 568 to 571, and
        ''' UserStatus is the single byte at 572.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=41, arraysubtype:=UnmanagedType.U1)> _
        Private _TradingMemberName As Byte()
        Public Property TradingMemberName() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_TradingMemberName))
            End Get
            Set(ByVal value As String)
                _TradingMemberName = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(41 + 1, Chr(0)).Remove(41))
            End Set
        End Property
        Dim ClearingMemberID As Integer
        ''' <summary>
        ''' UserStatus is read as one raw Byte. Unlike the flag bytes elsewhere in this module, it
        ''' has no bit properties, so ExchangeTime starts at offset 573.
        ''' </summary>
        Dim UserStatus As Byte
        ''' <summary>
        ''' This is mdlMCXStructures.HOSTTIMEINFO, not HOSTTIMEINFO_NSEL below. Every field after it
        ''' depends on that type's size.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public ExchangeTime As mdlMCXStructures.HOSTTIMEINFO
        ''' <summary>
        ''' DateofTradingatLogon, and everything after it, sits at offset 573 plus the size of
        ''' mdlMCXStructures.HOSTTIMEINFO.
        ''' </summary>
        Dim DateofTradingatLogon As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=31, arraysubtype:=UnmanagedType.U1)> _
        Private _UMC As Byte()
        Public Property UMC() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UMC))
            End Get
            Set(ByVal value As String)
                ' Pads with NULs to 32 characters and keeps 31, matching SizeConst 31. This is the
                ' same pattern as the n + 1 form used elsewhere.
                _UMC = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(32, Chr(0)).Remove(31))
            End Set
        End Property
        ''' <summary>
        ''' TimeZoneOffset is a raw 4-byte Integer and is not converted anywhere in this module.
        ''' </summary>
        Dim TimeZoneOffset As Integer
        ''' <summary>
        ''' 5 - 1 evaluates to 4. The setter cuts to four characters to match.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _BaseCurrencyCode As Byte()
        Public Property BaseCurrencyCode() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_BaseCurrencyCode))
            End Get
            Set(ByVal value As String)
                ' A four-letter code fills the field exactly. A three-letter code gets one
                ' trailing NUL, which Trim does not remove, so the getter returns four characters.
                _BaseCurrencyCode = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(4 + 1, Chr(0)).Remove(4))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=129, arraysubtype:=UnmanagedType.U1)> _
        Private _ExchangeName As Byte()
        Public Property ExchangeName() As String
            Get
                ' NULs are stripped here before trimming, so ExchangeName, like FailureReason,
                ' comes back without padding. UMC, BaseCurrencyCode and TradingMemberName keep
                ' their NULs.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ExchangeName).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ExchangeName = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' The previous and new ACCOUNTCLIENTINFORMATION blocks are 26 bytes each and sit back to back,
    ''' previous first.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TRADEMODIFICATIONACCEPTANCE_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        ''' <summary>
        ''' Offsets: instrument 12, LogonID 31, ExchangeOrderNumber 35 to 42, TradeNumber 43,
        ''' previous account block 47 to 72 and new block 73 to 98.
        ''' </summary>
        Dim LogonID As Integer
        Dim ExchangeOrderNumber As Long
        Dim TradeNumber As Integer
        <MarshalAs(UnmanagedType.Struct)> _
       Public ACCOUNTCLIENTINFORMATION_Prev As ACCOUNTCLIENTINFORMATION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public ACCOUNTCLIENTINFORMATION_New As ACCOUNTCLIENTINFORMATION_NSEL
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                ' Pads with spaces rather than NULs, then cuts to 51. An empty value is stored as
                ' 51 spaces.
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' InitiatedBy is at 150, ConfirmationTime 154, Status 158 and TradeSplitNumber 160, for
        ''' 164 bytes.
        ''' </summary>
        Dim InitiatedBy As Integer
        Dim ConfirmationTime As Integer
        Dim Status As Short
        Dim TradeSplitNumber As Integer
    End Structure
    ''' <summary>
    ''' Header, 2-byte AlertType, then 129 bytes of text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TriggeredAlertsHistory_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' AlertType is at 12 and ErrorMessage runs from 14 to 142, for 143 bytes in all.
        ''' </summary>
        Dim AlertType As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _ErrorMessage As Byte()
        Public Property ErrorMessage() As String
            Get
                ' This getter does not strip NULs, so a message shorter than 129 characters comes
                ' back with its padding attached.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ErrorMessage))
            End Get
            Set(ByVal value As String)
                _ErrorMessage = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' Header, 2-byte ErrorCode, 4-byte LastUpdatedTime, then 129 bytes of text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
     Public Structure ErrorCodesDownload_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' This ErrorCode at offset 12 is a body field, separate from the header's ErrorCode at
        ''' offset 4. LastUpdatedTime takes 14 to 17 and the text 18 to 146, for 147 bytes.
        ''' </summary>
        Dim ErrorCode As Short
        Dim LastUpdatedTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' 313 bytes: header, 2 + 4 + 2, four 8-byte Doubles, a 4-byte time, then 257 bytes of text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure OIViolationsMsg_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
      Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' Offsets: AssetType 12, InstrumentIdentified 14, Status 18, the four Doubles at 20, 28,
        ''' 36 and 44, LastUpdatedTime 52, and the text from 56 to 312.
        ''' </summary>
        Dim AssetType As Short
        Dim InstrumentIdentified As Integer
        Dim Status As Short
        ''' <summary>
        ''' The four limits are Doubles used exactly as they arrive, with no hundredths scaling.
        ''' </summary>
        Dim OIQtyLimit As Double
        Dim OIPerLimit As Double
        Dim EffectiveOILimit As Double
        Dim ActualOIQty As Double
        Dim LastUpdatedTime As Integer
        ''' <summary>
        ''' 258 - 1 is 257 bytes. The property below, named UserReferenceText, reads and writes this
        ''' _Msg run.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=258 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _Msg As Byte()
        Public Property UserReferenceText() As String
            Get
                ' The setter pads with spaces, so Trim removes all of the padding and text written
                ' here reads back unchanged, unless it starts or ends with spaces of its own.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Msg))
            End Get
            Set(ByVal value As String)
                ' Space-padded to 257 characters with no terminator.
                _Msg = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(258).Remove(257))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' 293 bytes. AlertLvl, AlertPer and UtilizedAlertPer replace the four Doubles of
    ''' OIViolationsMsg_NSEL, so the text starts at a different offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
      Public Structure OIAlertMsg_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
       Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' Offsets: AssetType 12, InstrumentIdentified 14, AlertLvl 18, AlertPer 20,
        ''' UtilizedAlertPer 24, LastUpdatedTime 32, and the text from 36 to 292.
        ''' </summary>
        Dim AssetType As Short
        Dim InstrumentIdentified As Integer
        Dim AlertLvl As Short
        ''' <summary>
        ''' AlertPer is an Integer and UtilizedAlertPer a Double, and neither one is scaled. Because
        ''' AlertLvl is a Short, AlertPer starts at offset 20.
        ''' </summary>
        Dim AlertPer As Integer
        Dim UtilizedAlertPer As Double
        Dim LastUpdatedTime As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=258 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _Msg As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Msg))
            End Get
            Set(ByVal value As String)
                ' This pads with spaces like OIViolationsMsg_NSEL: a 257-character text fills the
                ' field exactly and a longer one is cut at 257.
                _Msg = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(258).Remove(257))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Order entry request, 181 bytes. It has no SessionID and no OrderEntryTime, unlike
    ''' OrderEntryConfirmation_NSEL (187 bytes). A request therefore cannot be reinterpreted as a
    ''' confirmation, or the reverse.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
 Public Structure ORDER_ENTRY_REQUEST_NS
        <MarshalAs(UnmanagedType.Struct)> _
          Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' Offsets: instrument 12, TypeofOrder 31, ExchangeOrderNumber 33 to 40, BuyOrSell 41, then
        ''' the five quantities at 43, 47, 51, 55 and 59, and OrderPrice at 63.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        ''' <summary>
        ''' ExchangeOrderNumber is a Double here and in the confirmations and rejections, but a Long
        ''' in OrdersDownloadnew_NSEL and EXCHANGEORDERCANCELLATIONNOTIFICATION_NSEL. Assigning
        ''' between them in VB converts the number, not the bytes.
        ''' </summary>
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        ''' <summary>
        ''' Prices here are raw integers exactly as sent. No hundredths scaling is applied, unlike
        ''' ORDERBYPRICE_NSEL.OrderPrice.
        ''' </summary>
        Dim OrderPrice As Integer
        ''' <summary>
        ''' TriggerPrice is at 67, GoodTillDate 71 and OrderTime 75, and the attribute byte follows
        ''' at 79.
        ''' </summary>
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        ''' <summary>
        ''' CPBrokerID is at 80, then LogonID 84, TradingMemberID 88, ClearingMemberID 92 and
        ''' Account 96. ClientID runs from 98 to 108.
        ''' </summary>
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                ' In request messages the setters force a NUL into the last byte. The confirmation
                ' and rejection setters instead NUL-pad to the full width.
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11).Remove(10) + Chr(0))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        ''' <summary>
        ''' UserReferenceText runs from 109 to 159. Because the setter space-pads before its closing
        ''' NUL, a short text reads back with trailing spaces and the NUL still attached.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                ' At most 50 characters of reference text, then a NUL.
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51).Remove(50) + Chr(0))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        ''' <summary>
        ''' ParticipantID runs from 160 to 172, and TerminalInfo takes the last eight bytes, 173 to
        ''' 180.
        ''' </summary>
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13).Remove(12) + Chr(0))
            End Set
        End Property
        ''' <summary>
        ''' A Double here. It is eight bytes, like the Long used for TerminalInfo in other messages.
        ''' </summary>
        Dim TerminalInfo As Double
    End Structure
    ''' <summary>
    ''' The request's fields plus SessionID after TypeofOrder and OrderEntryTime before OrderTime:
    ''' 187 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OrderEntryConfirmation_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        ''' <summary>
        ''' SessionID at 33 pushes every later field two bytes beyond the request:
        ''' ExchangeOrderNumber is at 35 and BuyOrSell at 43.
        ''' </summary>
        Dim TypeofOrder As Short
        Dim SessionID As Short
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        ''' <summary>
        ''' OrderEntryTime at 77 adds four more bytes, so from OrderTime onward the offsets are six
        ''' above the request's. OrderTime is at 81 here and at 75 in ORDER_ENTRY_REQUEST_NS.
        ''' </summary>
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        ''' <summary>
        ''' CPBrokerID is at 86, LogonID 90, TradingMemberID 94, ClearingMemberID 98 and Account
        ''' 102. ClientID runs from 104 to 114.
        ''' </summary>
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                ' NULs are removed before trimming, so a padded ClientID comes back clean.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' This NUL-pads without forcing a terminator. An 11-character ID such as
                ' ABCDEFGHIJK is stored whole here, but as ABCDEFGHIJ plus a NUL in
                ' ORDER_ENTRY_REQUEST_NS.
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                ' With NULs stripped, an empty reference stored as 51 NULs reads back as an empty
                ' string. UserReferenceText runs from 115 to 165.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                ' ParticipantID is only trimmed here, so its NUL padding stays in the returned
                ' string, unlike ClientID and UserReferenceText above.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                ' ParticipantID runs from 166 to 178, and TerminalInfo closes the 187 bytes at 179
                ' to 186.
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        Dim TerminalInfo As Double
    End Structure
    ''' <summary>
    ''' The confirmation layout with a 2-byte ReasonCode right after the header and a 129-byte
    ''' RejectionReason before ParticipantID: 318 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure OrderEntryRejection_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
          Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' ReasonCode at 12 moves everything two bytes beyond the confirmation: the instrument
        ''' block is at 14, TypeofOrder 33, SessionID 35 and ExchangeOrderNumber 37.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        Dim SessionID As Short
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        ''' <summary>
        ''' OrderPrice is at 67, two above the confirmation's 65, and OrderTime is at 83.
        ''' </summary>
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        ''' <summary>
        ''' Account is at 104, ClientID runs from 106 to 116, and UserReferenceText from 117 to 167.
        ''' </summary>
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' RejectionReason runs from 168 to 296, ParticipantID from 297 to 309, and TerminalInfo
        ''' from 310 to 317.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                ' NULs are removed before trimming, so a short reason comes back clean. A
                ' 129-character reason fills the field with no NUL.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                ' This getter strips NULs, unlike ParticipantID in OrderEntryConfirmation_NSEL, so
                ' a short participant ID comes back without padding.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        Dim TerminalInfo As Double
    End Structure
    ''' <summary>
    ''' Byte-for-byte the same layout as ORDER_ENTRY_REQUEST_NS. Within the message only the
    ''' header's MessageCode distinguishes the two.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure OrderModificationRequest_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        ''' <summary>
        ''' ExchangeOrderNumber is at offset 33 here but at 35 in the confirmations, because the
        ''' request has no SessionID. The value has to be moved field by field, not by copying raw
        ''' bytes at one offset.
        ''' </summary>
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                ' This is the same forced-NUL form as ORDER_ENTRY_REQUEST_NS.ClientID: at most ten
                ' characters survive, and an empty value becomes ten spaces and a NUL.
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11).Remove(10) + Chr(0))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51).Remove(50) + Chr(0))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13).Remove(12) + Chr(0))
            End Set
        End Property
        ''' <summary>
        ''' TerminalInfo at 173 to 180 ends the 181-byte layout.
        ''' </summary>
        Dim TerminalInfo As Double
    End Structure
    ''' <summary>
    ''' Same layout as OrderEntryConfirmation_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OrderModificationConfirmation_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        Dim SessionID As Short
        ''' <summary>
        ''' ExchangeOrderNumber is at 35 to 42, the same as in OrderEntryConfirmation_NSEL.
        ''' </summary>
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' TerminalInfo at 179 to 186 ends the 187-byte layout.
        ''' </summary>
        Dim TerminalInfo As Double
    End Structure
    ''' <summary>
    ''' Same layout as OrderEntryRejection_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure OrderModificationRejection_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
   Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' ReasonCode is at 12. The rest matches OrderEntryRejection_NSEL offset for offset, with
        ''' RejectionReason at 168.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        Dim SessionID As Short
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
       Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' TerminalInfo at 310 to 317 ends the 318-byte layout.
        ''' </summary>
        Dim TerminalInfo As Double
    End Structure
    ''' <summary>
    ''' Same layout as ORDER_ENTRY_REQUEST_NS and OrderModificationRequest_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure OrderCancellationRequest_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        ''' <summary>
        ''' ExchangeOrderNumber is at 33, the same offset as in the entry and modification requests.
        ''' </summary>
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                ' The eleventh byte is always NUL, so an empty ClientID becomes ten spaces
                ' followed by a NUL.
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11).Remove(10) + Chr(0))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51).Remove(50) + Chr(0))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13).Remove(12) + Chr(0))
            End Set
        End Property
        Dim TerminalInfo As Double
    End Structure
    ''' <summary>
    ''' Same layout as OrderEntryConfirmation_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure OrderCancelConfirmation_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        Dim SessionID As Short
        ''' <summary>
        ''' ExchangeOrderNumber is at 35 to 42, two bytes beyond the cancellation request because of
        ''' SessionID.
        ''' </summary>
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' An empty ClientID becomes eleven NULs, and the NUL-stripping getter turns that
                ' back into an empty string.
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        Dim TerminalInfo As Double
    End Structure
    ''' <summary>
    ''' Same layout as OrderEntryRejection_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure OrderCancelRejection_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
          Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' ReasonCode is at 12, and the instrument block starts at 14.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        Dim SessionID As Short
        Dim ExchangeOrderNumber As Double
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
           Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                ' A 129-character reason fills 168 to 296 with no NUL, and a longer one is cut at
                ' 129.
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property

        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' TerminalInfo at 310 to 317 ends the 318-byte layout.
        ''' </summary>
        Dim TerminalInfo As Double
    End Structure
    ''' <summary>
    ''' Trade modification request. It carries three account, client and participant sets (original,
    ''' old and new), each 2 + 11 + 13 bytes, in that order, after the trade identifiers.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
     Public Structure TradeModificationRequest_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        ''' <summary>
        ''' Offsets: instrument 12, LogonID 31, TradingMemberID 35, ClearingMemberID 39 and
        ''' ExchangeOrderNumber 43 to 50.
        ''' </summary>
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim ExchangeOrderNumber As Long
        ''' <summary>
        ''' TradeNumber is at 51, TradedTime 55, BuyOrSell 59 and OriginalAccount 61.
        ''' OriginalClientID runs from 63 to 73 and OriginalParticipantID from 74 to 86.
        ''' </summary>
        Dim TradeNumber As Integer
        Dim TradedTime As Integer
        Dim BuyOrSell As Short
        Dim OriginalAccount As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _OriginalClientID As Byte()
        Public Property OriginalClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OriginalClientID))
            End Get
            Set(ByVal value As String)
                ' PadRight(12, NUL).Remove(11) gives the same result as the 11 + 1 form elsewhere:
                ' exactly 11 NUL-padded bytes.
                _OriginalClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _OriginalParticipantID As Byte()
        Public Property OriginalParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OriginalParticipantID))
            End Get
            Set(ByVal value As String)
                ' PadRight(14, NUL).Remove(13) gives the same 13 NUL-padded bytes as the 13 + 1
                ' form used elsewhere.
                _OriginalParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(14, Chr(0)).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' OldAccount is at 87, OldClientID runs from 89 to 99, and OldParticipantID from 100 to
        ''' 112.
        ''' </summary>
        Dim OldAccount As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
       Private _OldClientID As Byte()
        Public Property OldClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OldClientID))
            End Get
            Set(ByVal value As String)
                _OldClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _OldParticipantID As Byte()
        Public Property OldParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OldParticipantID))
            End Get
            Set(ByVal value As String)
                _OldParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(14, Chr(0)).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' NewAccount is at 113, NewClientID runs from 115 to 125, and NewParticipantID from 126 to
        ''' 138.
        ''' </summary>
        Dim NewAccount As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _NewClientID As Byte()
        Public Property NewClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_NewClientID))
            End Get
            Set(ByVal value As String)
                _NewClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _NewParticipantID As Byte()
        Public Property NewParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_NewParticipantID))
            End Get
            Set(ByVal value As String)
                _NewParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(14, Chr(0)).Remove(13))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' UserReferenceText runs from 139 to 189, InitiatedBy is at 190 and InitiatedTime at 194,
        ''' for 198 bytes in all.
        ''' </summary>
        Dim InitiatedBy As Integer
        Dim InitiatedTime As Integer
    End Structure
    ''' <summary>
    ''' Repeats the request up to InitiatedBy. After that it has ReasonCode, a 129-byte
    ''' RejectionReason and ConfirmationTime in place of InitiatedTime.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TradeModificationConfirmation_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim ExchangeOrderNumber As Long
        Dim TradeNumber As Integer
        Dim TradedTime As Integer
        Dim BuyOrSell As Short
        Dim OriginalAccount As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _OriginalClientID As Byte()
        Public Property OriginalClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OriginalClientID))
            End Get
            Set(ByVal value As String)
                _OriginalClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _OriginalParticipantID As Byte()
        Public Property OriginalParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OriginalParticipantID))
            End Get
            Set(ByVal value As String)
                _OriginalParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(14, Chr(0)).Remove(13))
            End Set
        End Property
        Dim OldAccount As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
       Private _OldClientID As Byte()
        Public Property OldClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OldClientID))
            End Get
            Set(ByVal value As String)
                _OldClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
              Private _OldParticipantID As Byte()
        Public Property OldParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OldParticipantID))
            End Get
            Set(ByVal value As String)
                _OldParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(14, Chr(0)).Remove(13))
            End Set
        End Property
        Dim NewAccount As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _NewClientID As Byte()
        Public Property NewClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_NewClientID))
            End Get
            Set(ByVal value As String)
                ' Written as 11 + 1 while its neighbours use 12. Both give the same 11 NUL-padded
                ' bytes.
                _NewClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _NewParticipantID As Byte()
        Public Property NewParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_NewParticipantID))
            End Get
            Set(ByVal value As String)
                _NewParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' ReasonCode at 194 sits where the request had InitiatedTime. RejectionReason runs from
        ''' 196 to 324 and ConfirmationTime from 325 to 328, for 329 bytes.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
          Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                ' Only spaces are trimmed, so a short rejection reason comes back with its NUL
                ' padding.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property

        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Same layout as TradeModificationConfirmation_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TradeModificationRejection_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim ExchangeOrderNumber As Long
        Dim TradeNumber As Integer
        Dim TradedTime As Integer
        Dim BuyOrSell As Short
        Dim OriginalAccount As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _OriginalClientID As Byte()
        Public Property OriginalClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OriginalClientID))
            End Get
            Set(ByVal value As String)
                _OriginalClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _OriginalParticipantID As Byte()
        Public Property OriginalParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OriginalParticipantID))
            End Get
            Set(ByVal value As String)
                _OriginalParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(14, Chr(0)).Remove(13))
            End Set
        End Property
        Dim OldAccount As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
       Private _OldClientID As Byte()
        Public Property OldClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OldClientID))
            End Get
            Set(ByVal value As String)
                _OldClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _OldParticipantID As Byte()
        Public Property OldParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_OldParticipantID))
            End Get
            Set(ByVal value As String)
                _OldParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(14, Chr(0)).Remove(13))
            End Set
        End Property
        Dim NewAccount As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _NewClientID As Byte()
        Public Property NewClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_NewClientID))
            End Get
            Set(ByVal value As String)
                _NewClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(12, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _NewParticipantID As Byte()
        Public Property NewParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_NewParticipantID))
            End Get
            Set(ByVal value As String)
                _NewParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(14, Chr(0)).Remove(13))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' ReasonCode is at 194 and RejectionReason at 196, the same as in
        ''' TradeModificationConfirmation_NSEL.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        ''' <summary>
        ''' ConfirmationTime at 325 to 328 ends the 329-byte layout.
        ''' </summary>
        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Embeds the 26-byte RESUBMITTRADESFORAPPROVAL_NSEL declared further down. Declaration order
    ''' in the module does not affect layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure ResubmitforApprovalRejection_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' The 26-byte block spans 12 to 37. Status is at 38, RejectionReason runs from 40 to 168,
        ''' and RejectionTime takes 169 to 172, for 173 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public ResubmitTradesForApproval As RESUBMITTRADESFORAPPROVAL_NSEL
        Dim Status As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        Dim RejectionTime As Integer
    End Structure
    ''' <summary>
    ''' DI request: Quantity, Account and ClientID, two times, DIFlag, BuyOrSell, an 8-byte DINumber
    ''' and 26 reserved bytes, then reference text, InitiatedBy and InitiatedTime.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure DIEntryRequest_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        ''' <summary>
        ''' Offsets: instrument 12, LogonID 31, TradingMemberID 35, ClearingMemberID 39, Quantity
        ''' 43, Account 47, and ClientID from 49 to 59.
        ''' </summary>
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Quantity As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' EntryTime is at 60, LastUpdateTime 64, DIFlag 68, BuyOrSell 70, and DINumber from 72 to
        ''' 79.
        ''' </summary>
        Dim EntryTime As Integer
        Dim LastUpdateTime As Integer
        Dim DIFlag As Short
        Dim BuyOrSell As Short
        ''' <summary>
        ''' Eight-byte Long. Changing it to a 4-byte type would shift the reserved run and
        ''' everything after it.
        ''' </summary>
        Dim DINumber As Long
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                ' Reserved runs from 80 to 105. An empty value fills it with 26 NULs.
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' UserReferenceText runs from 106 to 156, InitiatedBy is at 157 and InitiatedTime at 161,
        ''' for 165 bytes.
        ''' </summary>
        Dim InitiatedBy As Integer
        Dim InitiatedTime As Integer
    End Structure
    ''' <summary>
    ''' DI responses share the request's fields up to InitiatedBy. They then carry ReasonCode, a
    ''' 129-byte RejectionReason and ConfirmationTime instead of InitiatedTime.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
     Public Structure DIEntryConfirmation_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Quantity As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        Dim EntryTime As Integer
        Dim LastUpdateTime As Integer
        Dim DIFlag As Short
        Dim BuyOrSell As Short
        Dim DINumber As Long
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' ReasonCode at 161 takes the place of the request's InitiatedTime. RejectionReason runs
        ''' from 163 to 291 and ConfirmationTime from 292 to 295, for 296 bytes.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
       Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property

        ''' <summary>
        ''' ConfirmationTime at 292 ends the 296-byte layout.
        ''' </summary>
        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Same layout as DIEntryConfirmation_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure DIEntryRejection
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Quantity As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
    Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        Dim EntryTime As Integer
        Dim LastUpdateTime As Integer
        Dim DIFlag As Short
        Dim BuyOrSell As Short
        ''' <summary>
        ''' DINumber is at 72 to 79, the same offset as in the DI request and confirmation.
        ''' </summary>
        Dim DINumber As Long
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' ReasonCode is at 161, and RejectionReason follows at 163.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
       Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Same layout as DIEntryRequest_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
 Public Structure DIModificationRequest
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Quantity As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        Dim EntryTime As Integer
        Dim LastUpdateTime As Integer
        Dim DIFlag As Short
        Dim BuyOrSell As Short
        ''' <summary>
        ''' DINumber is at 72 to 79, and the 26 reserved bytes follow it from 80.
        ''' </summary>
        Dim DINumber As Long
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' InitiatedTime at 161 to 164 ends the 165 bytes.
        ''' </summary>
        Dim InitiatedTime As Integer
    End Structure
    ''' <summary>
    ''' Same layout as DIEntryConfirmation_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure DIModificationConfirmation
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Quantity As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        Dim EntryTime As Integer
        Dim LastUpdateTime As Integer
        Dim DIFlag As Short
        Dim BuyOrSell As Short
        Dim DINumber As Long
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' ReasonCode is at 161 and RejectionReason runs from 163 to 291.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
       Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property

        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Same layout as DIEntryConfirmation_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
 Public Structure DIModificationRejection
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Quantity As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        Dim EntryTime As Integer
        Dim LastUpdateTime As Integer
        Dim DIFlag As Short
        Dim BuyOrSell As Short
        Dim DINumber As Long
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' ReasonCode is at 161, and ConfirmationTime ends the layout at 292.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Same layout as DIEntryRequest_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure DICancelRequest
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Quantity As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        Dim EntryTime As Integer
        Dim LastUpdateTime As Integer
        Dim DIFlag As Short
        Dim BuyOrSell As Short
        ''' <summary>
        ''' DINumber is at 72 to 79, with ClientID from 49 to 59 ahead of it.
        ''' </summary>
        Dim DINumber As Long
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' InitiatedTime at 161 to 164 ends the 165-byte layout.
        ''' </summary>
        Dim InitiatedTime As Integer
    End Structure
    ''' <summary>
    ''' Same layout as DIEntryConfirmation_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
 Public Structure DICancelConfirmation
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Quantity As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        Dim EntryTime As Integer
        Dim LastUpdateTime As Integer
        Dim DIFlag As Short
        Dim BuyOrSell As Short
        Dim DINumber As Long
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' ReasonCode is at 161 and RejectionReason runs from 163 to 291.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
       Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property

        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Same layout as DIEntryConfirmation_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
      Public Structure DICancelRejection
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Quantity As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        Dim EntryTime As Integer
        Dim LastUpdateTime As Integer
        Dim DIFlag As Short
        Dim BuyOrSell As Short
        Dim DINumber As Long
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1, Chr(0)).Remove(51))
            End Set
        End Property
        Dim InitiatedBy As Integer
        ''' <summary>
        ''' ReasonCode is at 161, and ConfirmationTime at 292 ends the 296 bytes.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
      Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property

        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Broadcast server list: header, one reserved byte, a 16-byte name, 37 reserved bytes, then a
    ''' 2-byte MessageSize.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure BROADCASTSERVERINFO_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' Reserved1 is the single byte at 12. ServerName runs from 13 to 28, Reserved2 from 29 to
        ''' 65, and MessageSize takes 66 to 67.
        ''' </summary>
        Dim Reserved1 As Byte
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16, arraysubtype:=UnmanagedType.U1)> _
        Private _ServerName As Byte()
        Public Property ServerName() As String
            Get
                ' NULs are stripped, so a 5-character name stored with eleven NULs of padding
                ' reads back as just those five characters.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ServerName).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _ServerName = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(16 + 1, Chr(0)).Remove(16))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=37, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved2 As Byte()
        Public Property Reserved2() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved2).Replace(Chr(0), ""))
            End Get
            Set(ByVal value As String)
                _Reserved2 = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(37 + 1, Chr(0)).Remove(37))
            End Set
        End Property
        ''' <summary>
        ''' This MessageSize at offset 66 is a body field, separate from MSG_HDR.MessageSize at
        ''' offset 2.
        ''' </summary>
        Public MessageSize As Short
        ''' <summary>
        ''' A constant, so it takes no bytes in the layout. Only its value 39 feeds the SizeConst
        ''' below.
        ''' </summary>
        Public Const NoofRecords As Short = 39
        ''' <summary>
        ''' The record array starts at 68. With 39 entries of 39 bytes each it adds 1521 bytes, for
        ''' 1589 in all. The field is Private with no property, and in a default instance it is
        ''' Nothing.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=NoofRecords, arraySubType:=UnmanagedType.Struct)> _
        Private MessageData() As BCASTSERVERINFODETAILS_NSEL
    End Structure
    ''' <summary>
    ''' Institutional trade acceptance. OrderNumber is a Long. ClearingMemberID, the two spread
    ''' fields and a 13-byte participant clearing ID follow the participant ID.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure INSTITUTIONALTRADEACCEPTANCE_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' Offsets: LogonID 12, TradingMemberID 16, BuyOrSell 20, OrderPrice 22, QuantityTraded 26,
        ''' and OrderNumber from 30 to 37.
        ''' </summary>
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim BuyOrSell As Short
        Dim OrderPrice As Integer
        Dim QuantityTraded As Integer
        ''' <summary>
        ''' Eight-byte Long, unlike the Double OrderNumber in TRADENOTIFICATION_NSEL.
        ''' </summary>
        Dim OrderNumber As Long
        ''' <summary>
        ''' TradeNumber is at 38, TradedPrice 42 and TradedTime 46, and the instrument block runs
        ''' from 50 to 68.
        ''' </summary>
        Dim TradeNumber As Integer
        Dim TradedPrice As Integer
        Dim TradedTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        ''' <summary>
        ''' Account is at 69, ClientID runs from 71 to 81, ParticipantID from 82 to 94, and
        ''' ClearingMemberID starts at 95.
        ''' </summary>
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        Dim ClearingMemberID As Integer
        ''' <summary>
        ''' SpreadPrice is at 99 and SpreadInstrumentIdentifier at 103, both raw Integers.
        ''' </summary>
        Dim SpreadPrice As Integer
        Dim SpreadInstrumentIdentifier As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantClearingMemberID As Byte()
        Public Property ParticipantClearingMemberID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantClearingMemberID))
            End Get
            Set(ByVal value As String)
                ' This field is NUL-padded here but space-padded in TRADENOTIFICATION_NSEL, so the
                ' same value is encoded as different bytes in the two messages.
                _ParticipantClearingMemberID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _InstitutionalRemarks As Byte()
        Public Property InstitutionalRemarks() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_InstitutionalRemarks))
            End Get
            Set(ByVal value As String)
                _InstitutionalRemarks = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        ''' <summary>
        ''' ReasonCode is at 146, RejectionReason runs from 148 to 276, and ConfirmationTime takes
        ''' 277 to 280, for 281 bytes.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=130 - 1, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property

        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Same fields and widths as INSTITUTIONALTRADEACCEPTANCE_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure INSTITUTIONALTRADEREJECTION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim BuyOrSell As Short
        Dim OrderPrice As Integer
        Dim QuantityTraded As Integer
        ''' <summary>
        ''' OrderNumber is a Long at 30 to 37, the same as in the acceptance.
        ''' </summary>
        Dim OrderNumber As Long
        Dim TradeNumber As Integer
        Dim TradedPrice As Integer
        Dim TradedTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1, Chr(0)).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        Dim ClearingMemberID As Integer
        Dim SpreadPrice As Integer
        Dim SpreadInstrumentIdentifier As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantClearingMemberID As Byte()
        Public Property ParticipantClearingMemberID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantClearingMemberID))
            End Get
            Set(ByVal value As String)
                _ParticipantClearingMemberID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1, Chr(0)).Remove(13))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=26, arraysubtype:=UnmanagedType.U1)> _
        Private _InstitutionalRemarks As Byte()
        Public Property InstitutionalRemarks() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_InstitutionalRemarks))
            End Get
            Set(ByVal value As String)
                _InstitutionalRemarks = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(26 + 1, Chr(0)).Remove(26))
            End Set
        End Property
        Dim ReasonCode As Short
        ''' <summary>
        ''' 129 written directly here, the same width as 130 - 1 elsewhere.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=129, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1, Chr(0)).Remove(129))
            End Set
        End Property
        ''' <summary>
        ''' ConfirmationTime at 277 to 280 ends the 281-byte layout.
        ''' </summary>
        Dim ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' Stop-loss trigger notice. OrderNumber is a Double, and TriggerPrice and TriggerTime follow
    ''' GoodTillDate.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
 Public Structure NOTIFICATIONOFSTOPLOSSORDERTRIGGERED_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' OrderNumber takes 12 to 19, LogonID 20 and BuyOrSell 24. The four quantities follow at
        ''' 26, 30, 34 and 38, and OrderPrice at 42.
        ''' </summary>
        Dim OrderNumber As Double
        Dim LogonID As Integer
        Dim BuyOrSell As Short
        Dim OriginalQuantity As Integer
        Dim DisclosedQuantity As Integer
        Dim TotalQuantityRemaining As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim OrderPrice As Integer
        ''' <summary>
        ''' The attribute byte is at 46, which puts GoodTillDate at 47, TriggerPrice at 51 and
        ''' TriggerTime at 55.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim GoodTillDate As Integer
        Dim TriggerPrice As Integer
        Dim TriggerTime As Integer
        ''' <summary>
        ''' The instrument block runs from 59 to 77, TypeofOrder is at 78, Account at 80, and
        ''' ClientID from 82 to 92.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                ' Space-padded to 11 bytes with no terminator. The string setters in this
                ' structure and the next one all pad with spaces.
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' ClearingMemberID is at 93 and UserReferenceText runs from 97 to 147, for 148 bytes.
        ''' There is no ParticipantID or TerminalInfo.
        ''' </summary>
        Dim ClearingMemberID As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1).Remove(51))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Same field order as OrderEntryRejection_NSEL, but ExchangeOrderNumber and TerminalInfo are
    ''' Longs. Both are eight bytes, so offsets still match.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure EXCHANGEORDERCANCELLATIONNOTIFICATION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' ReasonCode is at 12, the instrument block at 14, TypeofOrder at 33, SessionID at 35, and
        ''' ExchangeOrderNumber from 37 to 44, for 318 bytes in all.
        ''' </summary>
        Dim ReasonCode As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO_NSEL
        Dim TypeofOrder As Short
        Dim SessionID As Short
        Dim ExchangeOrderNumber As Long
        Dim BuyOrSell As Short
        Dim DisclosedQuantity As Integer
        Dim DisclosedQuantityRemaining As Integer
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        Dim OrderPrice As Integer
        Dim TriggerPrice As Integer
        Dim GoodTillDate As Integer
        Dim OrderEntryTime As Integer
        Dim OrderTime As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
        Dim CPBrokerID As Integer
        Dim LogonID As Integer
        Dim TradingMemberID As Integer
        Dim ClearingMemberID As Integer
        Dim Account As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=11, arraysubtype:=UnmanagedType.U1)> _
        Private _ClientID As Byte()
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(11 + 1).Remove(11))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=51, arraysubtype:=UnmanagedType.U1)> _
        Private _UserReferenceText As Byte()
        Public Property UserReferenceText() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_UserReferenceText))
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(51 + 1).Remove(51))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=129, arraysubtype:=UnmanagedType.U1)> _
        Private _RejectionReason As Byte()
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                ' RejectionReason runs from 168 to 296 and is space-padded to 129, so Trim returns
                ' it without padding.
                _RejectionReason = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(129 + 1).Remove(129))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=13, arraysubtype:=UnmanagedType.U1)> _
        Private _ParticipantID As Byte()
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(13 + 1).Remove(13))
            End Set
        End Property

        ''' <summary>
        ''' TerminalInfo is a Long at 310 to 317. OrderEntryRejection_NSEL reads the same eight
        ''' bytes as a Double.
        ''' </summary>
        Dim TerminalInfo As Long
    End Structure
    ''' <summary>
    ''' Market picture broadcast, 243 bytes: a 16-byte broadcast header, then five buy and five sell
    ''' levels of 14 bytes each among the trade statistics.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
     Public Structure MARKETPICTURE_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public BCAST_HEADER As BCAST_HEADER_NSEL
        ''' <summary>
        ''' A single byte, read as a raw number.
        ''' </summary>
        Dim IndicativePriceVolume As Byte
        ''' <summary>
        ''' InstrumentIdentifier starts at offset 17, right after the one-byte
        ''' IndicativePriceVolume. This odd offset is possible only because of Pack 1.
        ''' </summary>
        Dim InstrumentIdentifier As Integer
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved2 As Byte()
        Public Property Reserved2() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal Value As String)
                ' The field is one character wide and space-padded. An empty value becomes one
                ' space, which reads back as an empty string after Trim.
                _Reserved2 = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(1 + 1).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' One byte exposed as a one-character string.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1, arraysubtype:=UnmanagedType.U1)> _
       Private _IndexFlag As Byte()
        Public Property IndexFlag() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_IndexFlag))
            End Get
            Set(ByVal Value As String)
                _IndexFlag = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(1 + 1).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' TotalQuantityTraded is at 23, LastTradedPrice 27, LastTradedQuantity 31, LastTradeTime
        ''' 35 and AverageTradedPrice 39.
        ''' </summary>
        Dim TotalQuantityTraded As Integer
        Private _LastTradedPrice As Integer
        ''' <summary>
        ''' Hundredths on the wire, so 450075 reads as 4500.75. The same scaling and rounding
        ''' applies to every scaled price in this structure.
        ''' </summary>
        Public Property LastTradedPrice() As Single
            Get
                Return _LastTradedPrice / 100
            End Get
            Set(ByVal Value As Single)
                ' The Single product is converted to Integer by rounding. For example, 4500.75
                ' times 100 is exactly 450075, which is stored unchanged.
                _LastTradedPrice = Value * 100
            End Set
        End Property
        Dim LastTradedQuantity As Integer
        Dim LastTradeTime As Integer
        Private _AverageTradedPrice As Integer
        Public Property AverageTradedPrice() As Single
            Get
                Return _AverageTradedPrice / 100
            End Get
            Set(ByVal Value As Single)
                _AverageTradedPrice = Value * 100
            End Set
        End Property
        ''' <summary>
        ''' Marshalling expects exactly five entries in each array. In a default instance both
        ''' arrays are Nothing and need five elements before the structure is written.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5, arraysubtype:=UnmanagedType.Struct)> _
         Public BestBuys() As ORDERBYPRICE_NSEL
        ''' <summary>
        ''' BestBuys spans 43 to 112 and BestSells 113 to 182, 70 bytes each.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5, arraysubtype:=UnmanagedType.Struct)> _
        Public BestSells() As ORDERBYPRICE_NSEL
        ''' <summary>
        ''' Eight-byte Doubles, not scaled.
        ''' </summary>
        Public TotalBuyQuantity As Double
        ''' <summary>
        ''' TotalBuyQuantity is at 183, TotalSellQuantity at 191, and Reserved3 takes 199 to 200.
        ''' </summary>
        Public TotalSellQuantity As Double
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved3 As Byte()
        Public Property Reserved3() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved3))
            End Get
            Set(ByVal Value As String)
                ' Space-padded to 2 bytes with no terminator.
                _Reserved3 = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(2 + 1).Remove(2))
            End Set
        End Property
        ''' <summary>
        ''' ClosePrice is at 201, OpenPrice 205, HighPrice 209 and LowPrice 213. Each is an Integer
        ''' in hundredths behind a Single property.
        ''' </summary>
        Private _ClosePrice As Integer
        Public Property ClosePrice() As Single
            Get
                Return _ClosePrice / 100
            End Get
            Set(ByVal Value As Single)
                _ClosePrice = Value * 100
            End Set
        End Property
       Private _OpenPrice As Integer
        Public Property OpenPrice() As Single
            Get
                Return _OpenPrice / 100
            End Get
            Set(ByVal Value As Single)
                _OpenPrice = Value * 100
            End Set
        End Property
       Private _HighPrice As Integer
        Public Property HighPrice() As Single
            Get
                Return _HighPrice / 100
            End Get
            Set(ByVal Value As Single)
                _HighPrice = Value * 100
            End Set
        End Property
        Private _LowPrice As Integer
        Public Property LowPrice() As Single
            Get
                Return _LowPrice / 100
            End Get
            Set(ByVal Value As Single)
                _LowPrice = Value * 100
            End Set
        End Property
        ''' <summary>
        ''' Reserved4 at 217 and Reserved5 at 219 keep six bytes in place, so TotalTrades starts at
        ''' 223.
        ''' </summary>
        Dim Reserved4 As Short
        Dim Reserved5 As Integer
        Dim TotalTrades As Integer
     ''' <summary>
     ''' HighestPriceEver is at 227 and LowestPriceEver at 231, scaled the same way as the prices
     ''' above.
     ''' </summary>
     Private _HighestPriceEver As Integer
        Public Property HighestPriceEver() As Single
            Get
                Return _HighestPriceEver / 100
            End Get
            Set(ByVal Value As Single)
                _HighestPriceEver = Value * 100
            End Set
        End Property
       Private _LowestPriceEver As Integer
        Public Property LowestPriceEver() As Single
            Get
                Return _LowestPriceEver / 100
            End Get
            Set(ByVal Value As Single)
                _LowestPriceEver = Value * 100
            End Set
        End Property
        ''' <summary>
        ''' TotalTradedValue is a Double at 235 to 242 and is used as is, unlike the scaled Long
        ''' TotalValueTraded in MARKETCLOSESTATISTICS_NSEL.
        ''' </summary>
        Dim TotalTradedValue As Double
    End Structure
  ''' <summary>
  ''' Market close statistics, 141 bytes. The 38-byte BCAST_INSTRUMENT_INFO_NSEL comes after two
  ''' reserved bytes.
  ''' </summary>
  <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure MARKETCLOSESTATISTICS_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
       Public BCAST_HEADER As BCAST_HEADER_NSEL
        ''' <summary>
        ''' Reserved takes 16 to 17, the instrument block 18 to 55, and Reserved1 56 to 57.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2, arraysubtype:=UnmanagedType.U1)> _
         Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal Value As String)
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(2 + 1).Remove(2))
            End Set
        End Property
        <MarshalAs(UnmanagedType.Struct)> _
        Public BCAST_INSTRUMENT_INFO As BCAST_INSTRUMENT_INFO_NSEL
        ''' <summary>
        ''' Two bytes that keep OpenPrice at its offset. Removing them moves every price.
        ''' </summary>
        Dim Reserved1 As Short
        ''' <summary>
        ''' OpenPrice is at 58, HighPrice 62, LowPrice 66 and ClosePrice 70, each in hundredths.
        ''' </summary>
        Private _OpenPrice As Integer
        Public Property OpenPrice() As Single
            Get
                Return _OpenPrice / 100
            End Get
            Set(ByVal Value As Single)
                _OpenPrice = Value * 100
            End Set
        End Property
       Private _HighPrice As Integer
        Public Property HighPrice() As Single
            Get
                Return _HighPrice / 100
            End Get
            Set(ByVal Value As Single)
                _HighPrice = Value * 100
            End Set
        End Property
        Private _LowPrice As Integer
        Public Property LowPrice() As Single
            Get
                Return _LowPrice / 100
            End Get
            Set(ByVal Value As Single)
                _LowPrice = Value * 100
            End Set
        End Property
       Private _ClosePrice As Integer
        Public Property ClosePrice() As Single
            Get
                Return _ClosePrice / 100
            End Get
            Set(ByVal Value As Single)
                _ClosePrice = Value * 100
            End Set
        End Property
        ''' <summary>
        ''' TotalQuantityTraded is at 74 and TotalValueTraded takes 78 to 85.
        ''' </summary>
        Dim TotalQuantityTraded As Integer
       Private _TotalValueTraded As Long
        ''' <summary>
        ''' A Long in hundredths returned as Double: 123456789 reads as 1234567.89.
        ''' </summary>
        Public Property TotalValueTraded() As Double
            Get
                ' A Long divided with / gives a Double. The Double is exact for magnitudes up to
                ' 2^53, beyond which the lowest digits are rounded.
                Return _TotalValueTraded / 100
            End Get
            Set(ByVal Value As Double)
                ' The Double product is rounded to a Long, with halves going to even. A value
                ' whose hundredths exceed the Long range throws OverflowException.
                _TotalValueTraded = Value * 100
            End Set
        End Property
        ''' <summary>
        ''' PreviousDaysClosePrice is at 86, HighestPriceEver 90 and LowestPriceEver 94, and
        ''' Reserved2 takes 98 to 102.
        ''' </summary>
        Private _PreviousDaysClosePrice As Integer
        Public Property PreviousDaysClosePrice() As Single
            Get
                Return _PreviousDaysClosePrice / 100
            End Get
            Set(ByVal Value As Single)
                _PreviousDaysClosePrice = Value * 100
            End Set
        End Property
       Private _HighestPriceEver As Integer
        Public Property HighestPriceEver() As Single
            Get
                Return _HighestPriceEver / 100
            End Get
            Set(ByVal Value As Single)
                _HighestPriceEver = Value * 100
            End Set
        End Property
        Private _LowestPriceEver As Integer
        Public Property LowestPriceEver() As Single
            Get
                Return _LowestPriceEver / 100
            End Get
            Set(ByVal Value As Single)
                _LowestPriceEver = Value * 100
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=5, arraysubtype:=UnmanagedType.U1)> _
       Private _Reserved2 As Byte()
        Public Property Reserved2() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal Value As String)
                _Reserved2 = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(5 + 1).Remove(5))
            End Set
        End Property
        ''' <summary>
        ''' InstrumentIdentifier is at 103, Reserved3 at 107, LastUpdateTime 111 and TotalTrades
        ''' 115.
        ''' </summary>
        Dim InstrumentIdentifier As Integer
        Dim Reserved3 As Integer
        Dim LastUpdateTime As Integer
        Dim TotalTrades As Integer
        ''' <summary>
        ''' The open interest figures at 119, 123 and 127 are raw Integers and are not scaled.
        ''' </summary>
        Dim CurrentOpenInterest As Integer
        Dim HighestEverOpenInterest As Integer
        Dim LowestEverOpenInterest As Integer
            ''' <summary>
            ''' AverageTradedPrice is at 131, DateofMarketStatistics 135 and SessionID 139 to 140,
            ''' for 141 bytes.
            ''' </summary>
            Private _AverageTradedPrice As Integer
        Public Property AverageTradedPrice() As Single
            Get
                Return _AverageTradedPrice / 100
            End Get
            Set(ByVal Value As Single)
                _AverageTradedPrice = Value * 100
            End Set
        End Property
        Dim DateofMarketStatistics As Integer
        Dim SessionID As Short
    End Structure

    ''' <summary>
    ''' Exchange message broadcast: 12 and 34 reserved bytes, a 2-byte MessageLength, then 240 bytes
    ''' of text.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure EXCHANGEMESSAGES_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public BCAST_HEADER As BCAST_HEADER_NSEL
        ''' <summary>
        ''' Reserved takes 16 to 27, Reserved1 28 to 61, MessageLength 62 to 63, and Message 64 to
        ''' 303, for 304 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=12, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved As Byte()
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                ' The reserved runs are space-padded, so setting them to empty fills them with
                ' spaces, not zero bytes.
                _Reserved = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(12 + 1).Remove(12))
            End Set
        End Property
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=34, arraysubtype:=UnmanagedType.U1)> _
        Private _Reserved1 As Byte()
        Public Property Reserved1() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal value As String)
                _Reserved1 = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(34 + 1).Remove(34))
            End Set
        End Property
        Dim MessageLength As Short
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=240, arraysubtype:=UnmanagedType.U1)> _
        Private _Message As Byte()
        Public Property Message() As String
            Get
                ' All 240 bytes are decoded here and MessageLength is not consulted.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Message))
            End Get
            Set(ByVal value As String)
                ' Setting Message leaves MessageLength as it was. A caller that writes new text
                ' sets that field on its own.
                _Message = System.Text.ASCIIEncoding.ASCII.GetBytes(value.PadRight(240 + 1).Remove(240))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' 16-byte broadcast header: timestamp at offset 0, code at 4, MessageSize at 12.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure BCAST_HEADER_NSEL
        Dim ExchangeTimeStamp As Integer
        Dim MessageCode As NSELMsgCodes
        ''' <summary>
        ''' Reserved at 6 and Reserved1 at 8 fill the six bytes between the code and MessageSize.
        ''' </summary>
        Dim Reserved As Short
        Dim Reserved1 As Integer
        Dim MessageSize As Short
        ''' <summary>
        ''' Reserved2 at 14 completes the 16 bytes. MSG_HDR_NSEL has no counterpart, since it ends
        ''' at 12.
        ''' </summary>
        Dim Reserved2 As Short
    End Structure
    ''' <summary>
    ''' Same body as DPRChangeBCast_NSEL, but behind the 12-byte message header instead of the
    ''' 16-byte broadcast header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure CHANGEOFDAILYPRICERANGENOTIFICATION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' Reserved is at 12, InstrumentIdentified 14, LowPrice 18 and HighPrice 22, for 26 bytes.
        ''' </summary>
        Dim Reserved As Short
        Dim InstrumentIdentified As Integer
        ''' <summary>
        ''' These prices are raw Integers with no hundredths property.
        ''' </summary>
        Dim LowPrice As Integer
        Dim HighPrice As Integer
    End Structure
    ''' <summary>
    ''' Header-only message of 12 bytes. Everything it carries is in MSG_HDR.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
      Public Structure DIACCEPTANCE_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
    End Structure

    ''' <summary>
    ''' 30 bytes: the 16-byte broadcast header, a 2-byte Reserved, then InstrumentIdentified at 18,
    ''' LowPrice at 22 and HighPrice at 26.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure DPRChangeBCast_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_NSEL
        Dim Reserved As Short
        Dim InstrumentIdentified As Integer
        Dim LowPrice As Integer
        Dim HighPrice As Integer
    End Structure

    ''' <summary>
    ''' 16 bytes with no header: the price range fields without the Reserved Short.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure DPRNotification_NSEL
        ''' <summary>
        ''' ExchangeTimeStamp is at 0, and the three Integers follow at 4, 8 and 12.
        ''' </summary>
        Dim ExchangeTimeStamp As Integer
        Dim InstrumentIdentified As Integer
        Dim LowPrice As Integer
        Dim HighPrice As Integer
    End Structure
    ''' <summary>
    ''' 16 bytes: the header followed by a 4-byte NumberofRecordsUpdated at 12.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure ENDOFMARGINCHANGENOTIFICATION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
          Public MSG_HDR As MSG_HDR_NSEL
        Dim NumberofRecordsUpdated As Integer
    End Structure
    ''' <summary>
    ''' Header only, 12 bytes, so the header's MessageCode is all that tells it apart from the other
    ''' header-only layouts.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure EndOfErrorCodesDownload_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure EndOfGroupLevelHaltDownload_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    ''' <summary>
    ''' 16 bytes: the header followed by MessageCount at 12.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure EndOfTriggeredAlertHistory_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        Public MessageCount As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure EndofMessageDownloadResponse_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    ''' <summary>
    ''' 16 bytes: the header followed by LastUpdatedTime at 12.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure ErrorCodesDownloadRequest_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
       Public MSG_HDR As MSG_HDR_NSEL
        Public LastUpdatedTime As Integer
    End Structure
    ''' <summary>
    ''' 20 bytes: GroupId at 12, Status at 14 and TriggerTime at 16.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
     Public Structure GroupLevelHaltInfo_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        Dim GroupId As Short
        Dim Status As Short
        Dim TriggerTime As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure HEARTBEAT_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    ''' <summary>
    ''' 32 bytes: eight 4-byte integers.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure HOSTTIMEINFO_NSEL
        ''' <summary>
        ''' The offsets step by four: Time 0, Year 4, Month 8, Day 12, Hour 16, Min 20, Sec 24 and
        ''' DayOfWeek 28.
        ''' </summary>
        Public Time As Integer
        Public Year As Integer
        Public Month As Integer
        Public Day As Integer
        Public Hour As Integer
        Public Min As Integer
        Public Sec As Integer
        Public DayOfWeek As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure INDIVIDUALLEGORDERDETAILS_NSEL
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=19, arraysubtype:=UnmanagedType.Struct)> _
        Public InstrumentInfo() As INSTRUMENT_INFO_NSEL
        Dim BuyOrSell As Short
        Dim OrderPrice As Integer
        ''' <summary>
        ''' ExchangeOrderNumber is a Double here but a Long in INDIVIDUALLEGRESPONSEDETAILS_NSEL.
        ''' </summary>
        Dim ExchangeOrderNumber As Double
        Dim PendingOrderQuantity As Integer
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
    End Structure
    ''' <summary>
    ''' 27 bytes: 4 + 2 + 4 + 8 + 4 + 4 + 1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure INDIVIDUALLEGRESPONSEDETAILS_NSEL
        ''' <summary>
        ''' Offsets: InstrumentIdentifier 0, BuyOrSell 4, OrderPrice 6, ExchangeOrderNumber 10,
        ''' OrderQuantity 18, QuantityTradedToday 22 and the attribute byte 26. There is no
        ''' PendingOrderQuantity.
        ''' </summary>
        Dim InstrumentIdentifier As Integer
        Dim BuyOrSell As Short
        Dim OrderPrice As Integer
        Dim ExchangeOrderNumber As Long
        Dim OrderQuantity As Integer
        Dim QuantityTradedToday As Integer
        <MarshalAs(UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES_NSEL
    End Structure
    ''' <summary>
    ''' 42 bytes. The rates are Doubles and the two configuration flags are Shorts.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure INSTRUMENT_MGN_ATTRIBUTES_NSEL
        ''' <summary>
        ''' Offsets: InstrumentIdentifier 0, FlatorPercentageconfigurationforInitialMargin 4,
        ''' InitialBuyMarginRate 6, InitialSellMarginRate 14, the spread flag 22, the special-margin
        ''' Short 24, SpecialBuyMarginRate 26 and SpecialSellMarginRate 34.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        Public FlatorPercentageconfigurationforInitialMargin As Short
        Public InitialBuyMarginRate As Double
        Public InitialSellMarginRate As Double
        Public InitialMarginSpreadBenefitOnorOffFlag As Short
        Public FlatorPercentageconfigurationforSpecialMargin As Short
        Public SpecialBuyMarginRate As Double
        Public SpecialSellMarginRate As Double
    End Structure
    ''' <summary>
    ''' 105 bytes: the 19-byte instrument, 2 reserved bytes, then the old and new 42-byte attribute
    ''' sets in that order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure INSTRUMENT_MGN_INFO_NSEL
        ''' <summary>
        ''' InstrumentInfo takes 0 to 18 and Reserved 19 to 20. The old attributes span 21 to 62 and
        ''' the new ones 63 to 104. InstrumentInfo is declared with Dim but is still Public.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Dim InstrumentInfo As INSTRUMENT_INFO_NSEL
        Dim Reserved As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public InstrumentMgnAttribOld As INSTRUMENT_MGN_ATTRIBUTES_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public InstMgnAttNew As INSTRUMENT_MGN_ATTRIBUTES_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure LATESTMULTILEGORDERINFORMATION_NSEL
        ''' <summary>
        ''' PendingQuantity is a Short here, while ORDERDOWNLOAD_NSEL declares its PendingQuantity
        ''' as an Integer.
        ''' </summary>
        Dim PendingQuantity As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public IndividualLegOrderDetails As INDIVIDUALLEGORDERDETAILS_NSEL
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure LimitsDownloadRequest_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
          Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    ''' <summary>
    ''' Six 8-byte limits after the header: 60 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure LimitsDownloadResponseNotification_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' The six limits are signed 8-byte Longs at 12, 20, 28, 36, 44 and 52.
        ''' </summary>
        Dim DailyFutureBuyLimit As Long
        Dim DailyFutureSellLimit As Long
        Dim DailySpotBuyLimit As Long
        Dim DailySpotSellLimit As Long
        Dim DailyOptionBuyLimit As Long
        Dim DailyOptionSellLimit As Long
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure LogoffRequest_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure LogoffResponse_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure MARGINCHANGENOTIFICATION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' NoofRecords is at 12, and one 105-byte INSTRUMENT_MGN_INFO_NSEL follows at 14, for 119
        ''' bytes. The layout holds exactly one record block whatever value NoofRecords carries.
        ''' </summary>
        Dim NoofRecords As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public INST_MGN_INFO As INSTRUMENT_MGN_INFO_NSEL
    End Structure
    ''' <summary>
    ''' 16 bytes, the same layout as MARKETOPENNOTIFICATION_NSEL.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure MARKETCLOSENOTIFICATION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' MarketType is at 12 and SessionID at 14.
        ''' </summary>
        Dim MarketType As Short
        Dim SessionID As Short
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=1)> _
 Public Structure MARKETOPENNOTIFICATION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        Dim MarketType As Short
        Dim SessionID As Short
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure MOSTACTIVECONTRACTSBYVOLUMEANDVALUEINFO_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_NSEL
        ''' <summary>
        ''' InstrumentClass is at 16 and LastUpdateTime at 18. Each count precedes one 24-byte
        ''' entry: the volume entry at 24 to 47 and the value entry at 50 to 73, for 74 bytes.
        ''' </summary>
        Public InstrumentClass As Short
        Public LastUpdateTime As Integer
        Public NumberOfMostActiveVolumeElements As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public MostActiveInstrumentInfobyVolume As MOSTACTIVEINSTRUMENTINFO_NSEL
        Public NumberOfMostActiveValueElements As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public MostActiveInstrumentInfobyValue As MOSTACTIVEINSTRUMENTINFO_NSEL
    End Structure
    ''' <summary>
    ''' 24 bytes. LastTradedPrice is a raw integer with no scaling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure MOSTACTIVEINSTRUMENTINFO_NSEL
        ''' <summary>
        ''' TotalQuantityTraded and TotalValueTraded are Doubles at 4 and 12, and LastTradedPrice is
        ''' at 20.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        Public TotalQuantityTraded As Double
        Public TotalValueTraded As Double
        Public LastTradedPrice As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure MultiLegOrderDownloadResponse_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' TransactionStatus is at 12, directly after the header and before the multileg state. In
        ''' OrdersDownload_NSEL the status comes last instead.
        ''' </summary>
        Dim TransactionStatus As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public MultiLegOrderDownload As MULTILEGORDERDOWNLOAD_NSEL
    End Structure
    ''' <summary>
    ''' A 12-byte header, an 8-byte reference number and a 2-byte attribute identifier, then the
    ''' trade body.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure MultiLegTradeDownloadNotification_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' ExchangeMultiLegReferenceNumber is a Long at 12 and MLOrderAttributeIdentifier is at 20.
        ''' The trade body starts at 22, for 272 bytes in all.
        ''' </summary>
        Dim ExchangeMultiLegReferenceNumber As Long
        Dim MLOrderAttributeIdentifier As Short
        <MarshalAs(UnmanagedType.Struct)> _
        Public TRADENOTIFICATION As TRADENOTIFICATION_NSEL
    End Structure

    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure MULTILEGORDERDOWNLOAD_NSEL
        ''' <summary>
        ''' The embedded state carries its own MSG_HDR, so this body begins with a second 12-byte
        ''' header.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public stLatestMultiLegOrderState As LATESTMULTILEGORDERSTATE_NSEL
    End Structure
    ''' <summary>
    ''' 40 bytes: seven 4-byte times after the header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure MessageDownloadRequest_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' The seven times sit at 12, 16, 20, 24, 28, 32 and 36.
        ''' </summary>
        Dim LastOrderTime As Integer
        Dim LastTradeTime As Integer
        Dim LastSpreadTradeTime As Integer
        Dim LastTradeModificationTime As Integer
        Dim LastDITime As Integer
        Dim LastMultiLegOrderTime As Integer
        Dim LastMultiLegTradeTime As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OIAlertDnldEndMsg_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    ''' <summary>
    ''' 16 bytes: the header followed by LastDnldTime at 12.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OIAlertDnldReq_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        Dim LastDnldTime As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OIAlertDnldStrtMsg_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OIViolationsDnldEndMsg_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    ''' <summary>
    ''' 16 bytes, the same shape as OIAlertDnldReq_NSEL: the header followed by LastDnldTime.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OIViolationsDnldReq_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        Dim LastDnldTime As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OIViolationsDnldStrtMsg_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OPENINTERESTDETAILS_NSEL
        Public CurrentOpenInterest As Integer
    End Structure
    ''' <summary>
    ''' Order download body: LATESTORDERSTATE_NSEL, which carries its own MSG_HDR, followed by a
    ''' 4-byte PendingQuantity.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure ORDERDOWNLOAD_NSEL
        ''' <summary>
        ''' PendingQuantity is an Integer. Its offset equals the size of LATESTORDERSTATE_NSEL,
        ''' which depends on the mdlMCXStructures types embedded there.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public LatestOrderState As LATESTORDERSTATE_NSEL
        Dim PendingQuantity As Integer
    End Structure
    ''' <summary>
    ''' With its own MSG_HDR in front of ORDERDOWNLOAD_NSEL, the marshalled message contains two
    ''' 12-byte headers.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure OrdersDownload_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public stORDERDOWNLOAD As ORDERDOWNLOAD_NSEL
        ''' <summary>
        ''' TransactionStatus is the last two bytes, after the whole order body.
        ''' </summary>
        Dim TransactionStatus As Short
    End Structure
    ''' <summary>
    ''' 26 bytes. OrderNumber is a Double here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure RESUBMITTRADESFORAPPROVAL_NSEL
        ''' <summary>
        ''' Offsets: LogonID 0, BuyOrSell 4, TradedTime 6, OrderNumber 10, TradeNumber 18 and
        ''' InstrumentIdentifier 22.
        ''' </summary>
        Public LogonID As Integer
        Public BuyOrSell As Short
        Public TradedTime As Integer
        Public OrderNumber As Double
        Public TradeNumber As Integer
        Public InstrumentIdentifier As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure ResubmitforApprovalConfirmation_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public ResubmitTradesForApproval As RESUBMITTRADESFORAPPROVAL_NSEL
        ''' <summary>
        ''' Status is at 38 and ConfirmationTime at 40, for 44 bytes.
        ''' </summary>
        Dim Status As Short
        Dim ConfirmationTime As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure ResubmitforApprovalRequest_NSEL
        ''' <summary>
        ''' 38 bytes: the header followed by the 26-byte block.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public ResubmitTradesForApproval As RESUBMITTRADESFORAPPROVAL_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure STARTOFMARGINCHANGENOTIFICATION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    ''' <summary>
    ''' 40 bytes: fourteen Shorts after the header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure SYSTEMINFORMATIONDOWNLOAD_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' MarketStatus is at 12, DisQtyPerAllowed 14 and SessionID 16. Each later Short adds two,
        ''' ending with PostCloseSessionID at 38.
        ''' </summary>
        Dim MarketStatus As Short
        Dim DisQtyPerAllowed As Short
        Dim SessionID As Short
        Dim TradeModificationTimeIndicator As Short
        Dim DeliveryInstructionModificationTimeIndicator As Short
        Dim SpecialSessionStatus As Short
        Dim SpecialSessionID As Short
        Dim AuctionMarketStatus As Short
        Dim AuctionBuyInSessionID As Short
        Dim AuctionSellOutSessionID As Short
        Dim TradingBuyInSessionID As Short
        Dim TradingSellOutSessionID As Short
        Dim PostCloseSessionStatus As Short
        Dim PostCloseSessionID As Short
    End Structure
    ''' <summary>
    ''' Two complete trade bodies back to back after one header.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure SpreadTradeDownloadNotification_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
          Public MSG_HDR As MSG_HDR_NSEL
        ''' <summary>
        ''' TradeNotification1 spans 12 to 261 and TradeNotification2 spans 262 to 511, for 512
        ''' bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public TradeNotification1 As TRADENOTIFICATION_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public TradeNotification2 As TRADENOTIFICATION_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure StartOfErrorCodesDownload_NSEL
        ''' <summary>
        ''' 16 bytes, the same shape as ErrorCodesDownloadRequest_NSEL: the header followed by
        ''' LastUpdatedTime.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        Dim LastUpdatedTime As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure StartOfGroupLevelHaltDownload_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
Public Structure StartOfTriggeredAlertHistory_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
  Public Structure StartofMessageDownloadResponse_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
    End Structure
    ''' <summary>
    ''' 16 bytes of raw integers with no price scaling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TOPGAINERLOSERINSTRUMENTINFO_NSEL
        ''' <summary>
        ''' Offsets 0, 4, 8 and 12, one per Integer.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        Public PreviousClosePrice As Integer
        Public LastTradedPrice As Integer
        Public PercentageChange As Integer
    End Structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TOPGAINERSLOSERSCONTRACTINFO_NSEL
        ''' <summary>
        ''' 58 bytes: InstrumentClass at 16, LastUpdateTime 18, NumberOfTopGainerElements 22, the
        ''' gainer entry 24 to 39, the entry named opGainerLoserInstrumentInfoLosers 40 to 55, and
        ''' NumberOfTopLosersElements 56. Both entries come before the second count.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_NSEL
        Public InstrumentClass As Short
        Public LastUpdateTime As Integer
        Public NumberOfTopGainerElements As Short 'Top Gainers
        <MarshalAs(UnmanagedType.Struct)> _
        Public TopGainerLoserInstrumentInfoGainers As TOPGAINERLOSERINSTRUMENTINFO_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public opGainerLoserInstrumentInfoLosers As TOPGAINERLOSERINSTRUMENTINFO_NSEL
        Public NumberOfTopLosersElements As Short
    End Structure
    ''' <summary>
    ''' 26 bytes. OrderNumber is a Long here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TRADEIDENTIFICATIONINFO_NSEL
        ''' <summary>
        ''' Offsets: TradedTime 0, OrderNumber 4, TradeNumber 12, BuyOrSell 16, InstrumentIdentifier
        ''' 18 and TradeSplitNumber 22. It shares four fields with RESUBMITTRADESFORAPPROVAL_NSEL in
        ''' a different order, so the two are not interchangeable as bytes.
        ''' </summary>
        Public TradedTime As Integer
        Public OrderNumber As Long
        Public TradeNumber As Integer
        Public BuyOrSell As Short
        Public InstrumentIdentifier As Integer
        Public TradeSplitNumber As Integer
    End Structure
    ''' <summary>
    ''' Header followed by one trade body.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TradeDownloadNotification_NSEL
        ''' <summary>
        ''' 262 bytes: the header followed by the 250-byte trade body starting at 12.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
         Public MSG_HDR As MSG_HDR_NSEL
        <MarshalAs(UnmanagedType.Struct)> _
        Public TradeNotification As TRADENOTIFICATION_NSEL
    End Structure

    ''' <summary>
    ''' 16 bytes: header and a 4-byte time.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
   Public Structure TriggeredAlertHistoryRequest_NSEL
        ''' <summary>
        ''' 16 bytes: the header followed by LastUpdatedTime at 12.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_NSEL
        Dim LastUpdatedTime As Integer
    End Structure
End Module
