Option Explicit On

Imports ClassLibrary.mdlCommon

''' <summary>
''' Fixed binary layouts of the exchange messages. Every structure uses sequential layout, and all
''' but three use Pack=1, so no padding is inserted. A field's offset is the sum of the sizes
''' declared before it. Changing a field's type, a SizeConst or the field order moves every later
''' field. Properties take no space; only fields count, including the private backing fields placed
''' between the properties.
''' </summary>
Public Module mdlMCXStructures

#Region "General Declarations"
    ''' <summary>
    ''' Message codes as sent on the wire. The Short base type makes MessageCode two bytes in both
    ''' headers, so every value must fit in -32768..32767; the largest here is 31522. Each value is
    ''' given explicitly, so entries can be reordered freely but must never be renumbered.
    ''' </summary>
    Public Enum MCXMsgCodes As Short
        ''' <summary>
        ''' Listed first but holding the largest value. 31522 leaves 1245 below the Short limit of
        ''' 32767, so every member here fits the two-byte MessageCode field.
        ''' </summary>
        INVITATION_MESSAGE = 31522
        ''' <summary>
        ''' A request and its reply one apart, 101 then 102. Nothing in this module ties a code to a
        ''' structure. The header's MessageCode is the only link between the bytes and the layout
        ''' used to read them.
        ''' </summary>
        AppHookupReq = 101
        AppHookupRes = 102
        ''' <summary>
        ''' The INVALIDMESSAGE layout below has a matching name, but the code itself lives only in
        ''' the header. A reader must pick the structure from this value before decoding past offset
        ''' 16.
        ''' </summary>
        Invalid_Message = 1000
        ''' <summary>
        ''' Logon uses 5001 and 5002, and logoff 5004 and 5005. 5003 has no member, so a header
        ''' carrying it reads back as an unnamed enum value rather than failing.
        ''' </summary>
        Logon_Request = 5001
        SuccessfulFailure_Logon_Response = 5002
        ''' <summary>
        ''' 4100 and 4200 stand apart from the 4000 to 4175 run that the margin, market open, market
        ''' close and price range codes use.
        ''' </summary>
        SystemInformationDownload = 4100
        BCASTInfo = 4200
        ''' <summary>
        ''' 8025 sits between the trade modification codes, which end at 8020, and the delivery
        ''' instruction codes, which start at 8030, though it is declared up here. With explicit
        ''' values, where a member sits in the list has no effect on its number.
        ''' </summary>
        StopLossTradeConf = 8025
        Logoff_Request_ = 5004
        Logoff_Response = 5005
        ''' <summary>
        ''' 4175 continues the 25-step spacing of 4125 and 4150, the market open and close codes
        ''' declared near the end of the enum.
        ''' </summary>
        Change_of_Daily_Price_Range_Notification = 4175
        ''' <summary>
        ''' Order entry, modification and cancellation each take three codes 25 apart: request,
        ''' confirmation, rejection. Entry is 7500/7525/7550, modification 7575/7600/7625 and
        ''' cancellation 7650/7675/7700, one unbroken run of nine values.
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
        ''' Trade download and trade notification differ by one, 8000 and 8001. The doubled
        ''' underscore is part of the identifier and must be written as is.
        ''' </summary>
        Trade_Download__Notification = 8000
        Trade_Notification = 8001
        Spread_Trade_Download__Notification = 8002
        ''' <summary>
        ''' Declared ahead of 8005 although its value is higher. With explicit values the listing
        ''' order never changes a number.
        ''' </summary>
        Spread_Trade_Notification = 8006
        ''' <summary>
        ''' Trade modification steps by five: request 8005, confirmation 8010, rejection 8015 and a
        ''' separate acceptance at 8020.
        ''' </summary>
        Trade_Modification_Request_ = 8005
        Trade_Modification_Confirmation = 8010
        Trade_Modification_Rejection = 8015
        Trade_Modification_Acceptance = 8020
        ''' <summary>
        ''' Delivery instruction codes run 8030 to 8038 as three triples (entry, modification,
        ''' cancel), each a request, confirmation and rejection. Acceptance jumps to 8040, so 8039
        ''' has no member.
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
        ''' The resubmit codes step by five: 8500, 8505, 8510.
        ''' </summary>
        Resubmit_for_Approval_Request_ = 8500
        Resubmit_for_Approval_Confirmation = 8505
        Resubmit_for_Approval_Rejection = 8510
        ''' <summary>
        ''' The message download exchange brackets its records: request 9050, start 9075, one 9100
        ''' per order record, and end 9150. 9125 has no member.
        ''' </summary>
        Message_Download_Request = 9050
        Start_of_Message_Download_Response = 9075
        Orders_Download = 9100
        End_of_Message_Download = 9150
        ''' <summary>
        ''' Triggered alert history uses the same bracket shape 25 apart: request 9225, start 9250,
        ''' records 9275, end 9300.
        ''' </summary>
        Triggered_Alert_History_Request = 9225
        Start_of_Triggered_Alert_History = 9250
        Triggered_Alerts_History = 9275
        End_of_Triggered_Alert_History = 9300
        ''' <summary>
        ''' 9325 and 9350 continue the 25-step run that the error code and halt downloads carry on
        ''' up to 9525.
        ''' </summary>
        Limits_Download_Request_ = 9325
        Limits_Download_Response__Notification = 9350
        ''' <summary>
        ''' Error code download: request 9375, start 9400, one 9425 per record, end 9450. The
        ''' group-level halt members after it have only start 9475, record 9500 and end 9525, with
        ''' no request code of their own.
        ''' </summary>
        ErrCdsDnldReq = 9375
        StrtOfErrCdesDnld = 9400
        ErrCdsDnld = 9425
        EndofErrCdsDnld = 9450
        StartOFGrpLvlHaltDnld = 9475
        GrpLvlHaltInfo = 9500
        EndOfGrpLvlHaltDnld = 9525
        ''' <summary>
        ''' 8050 is larger than the delivery acceptance code 8040, though it is declared among the
        ''' download codes.
        ''' </summary>
        Exchange_Order_Cancellation_Notification = 8050
        ''' <summary>
        ''' Margin change notifications are bracketed as well: start 4000, one 4025 per record, end
        ''' 4050.
        ''' </summary>
        StartofMarginChangeNotification = 4000
        MarginChangeNotification = 4025
        EndOfMarginChangeNotification = 4050
        ''' <summary>
        ''' Apart from INVITATION_MESSAGE, only these two subscription codes and the two broadcast
        ''' codes after them go above 10000. All four still fit a Short.
        ''' </summary>
        MBOMBPSubReq = 30022
        MBOMBPUnSubReq = 30033
        Market_Picture = 31038
        DPR_CHANGE = 31067
        ''' <summary>
        ''' 1833 is the only member below 4000 apart from 101, 102 and 1000.
        ''' </summary>
        Market_Close_Stats = 1833
        Exchange_Messages = 6501
        ''' <summary>
        ''' 7215 and 7216 are adjacent, unlike the 25-step codes around them, and fall just below
        ''' the order range that starts at 7500.
        ''' </summary>
        Most_Active_Contracts_byVol_Val = 7215
        Top_Gain_Los_Contract = 7216
        ''' <summary>
        ''' Market open and close use 4125 and 4150. MARKETOPENNOTIFICATION and
        ''' MARKETCLOSENOTIFICATION below share the same 20-byte layout.
        ''' </summary>
        MktOpenNotification = 4125
        MktCloseNotification = 4150
        ''' <summary>
        ''' HEARTBEAT further down is nothing but the 16-byte header, so a message decoded with it
        ''' carries information only in this code and the other header fields.
        ''' </summary>
        HeartBeat = 10000
    End Enum


    ''' <summary>
    ''' Five-byte ASCII length prefix that travels ahead of a message; it stores no terminator.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
        Public Structure PKTHEADER
        ''' <summary>
        ''' Each setter below assigns a fresh array from GetBytes. Because a structure copy shares
        ''' its array reference, two copies hold the same bytes until one of them is set again and
        ''' gets its own array.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> _
        Private _PktLength() As Byte
        ''' <summary>
        ''' Longer values are not rejected. "123456" passes PadLeft unchanged, and Remove(5) keeps
        ''' "12345", so only the first five characters travel. The getter trims spaces but leaves
        ''' the leading zeros in place.
        ''' </summary>
        Public Property PktLength() As String
            Get
                ' Reading this before the array is set, whether by the setter or by marshalling,
                ' throws, because GetString does not accept Nothing.
                Return Trim(Text.Encoding.ASCII.GetString(_PktLength))
            End Get
            Set(ByVal value As String)
                ' The length travels as five ASCII digits, zero-filled on the left: "83" becomes
                ' "00083". PadRight followed by Remove(5) always leaves exactly five characters,
                ' which matches SizeConst. Passing Nothing throws at value.PadLeft.
                _PktLength = Text.Encoding.ASCII.GetBytes(value.PadLeft(5, "0") _
                                                          .PadRight(6, vbNullChar) _
                                                          .Remove(5)) 'Termination character is not stored
            End Set
        End Property

        ''' <summary>
        ''' The numeric form of the five-digit text, converted by Conv2Int. It is read-only because
        ''' only the text is stored.
        ''' </summary>
        Public ReadOnly Property iPktLen() As Integer
            Get
                ' Goes through PktLength, so it needs the array set first, and it hands Conv2Int
                ' the zero-filled text, for example "00083" for a stored length of 83.
                Return Conv2Int(PktLength)
            End Get
        End Property


    End Structure
#End Region

#Region "MCX Header Formats"

    ''' <summary>
    ''' Header of every interactive message: 4 + 2 + 2 + 4 + 2 + 2 = 16 bytes. MessageCode takes two
    ''' bytes because the enum is a Short. Every request and reply below puts this header first, so
    ''' its size fixes where their own fields start.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
        Public Structure MSG_HDR_MCX
        ''' <summary>
        ''' Offset 0, four bytes. Both headers start with this field, so the first four bytes mean
        ''' the same under either one.
        ''' </summary>
        Public ExchangeTimeStamp As Integer
        ''' <summary>
        ''' Two bytes on the wire. A code missing from MCXMsgCodes still reads back, as an unnamed
        ''' enum value.
        ''' </summary>
        Public MessageCode As MCXMsgCodes
        ''' <summary>
        ''' Offset 6. Only the interactive header has an error code here. In BCAST_HEADER_MCX these
        ''' two bytes are Reserved.
        ''' </summary>
        Public ErrorCode As Short
        ''' <summary>
        ''' Offset 8, four bytes. The broadcast header keeps these bytes as the private Reserved1.
        ''' </summary>
        Public MsgSeqNo As Integer
        ''' <summary>
        ''' A Short, so a size above 32767 cannot be expressed here.
        ''' </summary>
        Public MessageSize As Short
        ''' <summary>
        ''' Offset 14, the last two of the 16 bytes.
        ''' </summary>
        Public ProductID As Short

        ''' <summary>
        ''' A header with timestamp 100, code Order_Entry_Request, error 0, sequence 5, size 200 and
        ''' product 1 prints "100,7500,0,5,200,1". Each separator is appended before its value, so
        ''' the line never ends in a comma.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sbLine As New System.Text.StringBuilder
            ' CShort prints the numeric code rather than the enum name, so the line shows the raw
            ' wire value. The column order must stay in step with Header.
            sbLine.Append(ExchangeTimeStamp).Append(",").Append(CShort(MessageCode)).Append(",").Append(ErrorCode)
            ' Continues the same line from the fourth column on. Six values give five commas,
            ' matching the five commas in Header.
            sbLine.Append(",").Append(MsgSeqNo).Append(",").Append(MessageSize).Append(",").Append(ProductID)
            Return sbLine.ToString
        End Function

        ''' <summary>
        ''' Column titles for ToString: six names for six values, in the same order.
        ''' </summary>
        Public Function Header() As String
            ' A fixed literal. Nothing derives it from the fields, so renaming or reordering a
            ' field leaves these titles untouched.
            Return "TimeStamp,MsgCd,ErrCd,MsgSeqNo,MsgSize,ProdID"
        End Function
    End Structure

    ''' <summary>
    ''' Broadcast header, also 16 bytes: 4 + 2 + 2 + 4 + 2 + 2. Bytes 6 to 11 are reserved here,
    ''' whereas MSG_HDR_MCX puts ErrorCode and MsgSeqNo at those offsets. Only the timestamp, code
    ''' and size line up between the two headers.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure BCAST_HEADER_MCX
        ''' <summary>
        ''' Offset 0. This is the same four bytes and type as in MSG_HDR_MCX, so a timestamp reads
        ''' identically under either header.
        ''' </summary>
        Public ExchangeTimeStamp As Integer
        ''' <summary>
        ''' Offset 4 in both headers. A code read here gives the same value whichever header is used
        ''' to decode the first 16 bytes.
        ''' </summary>
        Public MessageCode As MCXMsgCodes
        ''' <summary>
        ''' Occupies bytes 6 and 7, where MSG_HDR_MCX carries ErrorCode.
        ''' </summary>
        Public Reserved As Short
        ''' <summary>
        ''' Private with no property, so the four bytes at offsets 8 to 11 are reachable only
        ''' through marshalling.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> _
        Private Reserved1() As Byte
        ''' <summary>
        ''' Offset 12, the same place as MSG_HDR_MCX.MessageSize, so a size read here agrees with
        ''' the interactive header.
        ''' </summary>
        Public MessageSize As Short
        ''' <summary>
        ''' Offset 14, where the interactive header puts ProductID.
        ''' </summary>
        Public Reserved2 As Short

        ''' <summary>
        ''' Only the timestamp, code and size are printed; the reserved fields are left out.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' Timestamp 100, code Market_Picture and size 243 print "100,31038,243". The three
            ' reserved fields are skipped entirely.
            Dim sbLine As New System.Text.StringBuilder
            sbLine.Append(ExchangeTimeStamp).Append(",").Append(CShort(MessageCode)).Append(",").Append(MessageSize)
            Return sbLine.ToString
        End Function
    End Structure


    ''' <summary>
    ''' Byte for byte the same layout as BCAST_HEADER_MCX, without a ToString. MARKETPICTURECurr
    ''' uses it as its header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure BCAST_HEADER_MCXCurr
        ''' <summary>
        ''' Same field types and order as BCAST_HEADER_MCX, so both decode the same 16 bytes
        ''' identically. They are still distinct types, so a value of one cannot be assigned to a
        ''' field of the other without copying member by member.
        ''' </summary>
        Public ExchangeTimeStamp As Integer
        Public MessageCode As MCXMsgCodes
        Public Reserved As Short
        ''' <summary>
        ''' Private with no accessor, like Reserved1 in BCAST_HEADER_MCX. Offsets 8 to 11.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> _
        Private Reserved1() As Byte
        Public MessageSize As Short
        Public Reserved2 As Short
    End Structure

#End Region

#Region "Common Header Structures"
    ''' <summary>
    ''' One flag byte, with one bit per property: FOK 1, IOC 2, GTC 4, Day 8, SL 16, Market 32,
    ''' OrderModified 64, OrderTraded 128. A GTC stop-loss order carries 4 + 16 = 20. The byte is
    ''' sent as is, so these bit values must not move.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
     Public Structure ORDERATTRIBUTES
        ''' <summary>
        ''' Because this byte is public, it can also be written whole, without going through the
        ''' flag properties.
        ''' </summary>
        Public _Byte1 As Byte
        ''' <summary>
        ''' Bit value 1. The only field is one Byte, so Pack=2 adds no padding and the structure
        ''' takes one byte wherever it is embedded. With _Byte1 = 3, FOK and IOC both read True;
        ''' with 2 only IOC does.
        ''' </summary>
        Public Property FOK() As Boolean
            Get
                ' And gives a non-zero Integer when the bit is set, and the implicit conversion to
                ' Boolean turns any non-zero value into True. Every flag getter below works the
                ' same way.
                Return _Byte1 And 1
            End Get
            Set(ByVal value As Boolean)
                ' Convert2Byte returns the new byte for this mask and flag, and that result
                ' replaces all of _Byte1.
                _Byte1 = Convert2Byte(_Byte1, 1, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 2. A byte of 6, IOC plus GTC, reads True here and for GTC.
        ''' </summary>
        Public Property IOC() As Boolean
            Get
                Return _Byte1 And 2
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 2, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 4. A byte of 20 (GTC plus SL) reads True; 16 alone reads False.
        ''' </summary>
        Public Property GTC() As Boolean
            Get
                Return _Byte1 And 4
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 4, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 8. Day and GTC are separate bits and nothing here keeps them apart: a byte of
        ''' 12 reads True for both.
        ''' </summary>
        Public Property Day() As Boolean
            Get
                Return _Byte1 And 8
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 8, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 16. A byte of 20 reads True here and for GTC.
        ''' </summary>
        Public Property SL() As Boolean
            Get
                Return _Byte1 And 16
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 16, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 32. A byte of 33 reads True for both Market and FOK.
        ''' </summary>
        Public Property Market() As Boolean
            Get
                Return _Byte1 And 32
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 32, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 64.
        ''' </summary>
        Public Property OrderModified() As Boolean
            Get
                Return _Byte1 And 64
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 64, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 128, the top bit, so any byte from 128 to 255 reads True here.
        ''' </summary>
        Public Property OrderTraded() As Boolean
            Get
                Return _Byte1 And 128
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 128, value)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 19 bytes: an 11-byte code, then the identifier and the expiry as 4-byte integers.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure INSTRUMENT_INFO
        ''' <summary>
        ''' Offsets 0 to 10. Private, so outside code reaches these bytes only through
        ''' InstrumentCode or marshalling.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _InstrumentCode() As Byte
        ''' <summary>
        ''' Offset 11. With Pack=1 this four-byte field starts on an odd offset, and no padding is
        ''' inserted before it.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 15, ending the 19 bytes.
        ''' </summary>
        Public ExpiryDate As Integer

        ''' <summary>
        ''' ASCII is one byte per character, and characters outside ASCII are written as '?'. So the
        ''' byte count equals the character count, which keeps every text array at its SizeConst.
        ''' </summary>
        Public Property InstrumentCode() As String
            Get
                ' Byte2String decides how the 11 bytes become text. For a value set here, it
                ' receives the space fill and the trailing null the setter wrote.
                Return Byte2String(_InstrumentCode)
            End Get
            Set(ByVal value As String)
                ' Space-filled to 11, cut to 10 characters, then a null is added, so the field is
                ' always 11 bytes ending in 0. "GOLD" becomes "GOLD", six spaces and a null.
                ' Anything past the tenth character is dropped, and Nothing throws at PadRight.
                _InstrumentCode = Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10) & vbNullChar)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 26 bytes: a 2-byte account, an 11-byte client ID and a 13-byte participant ID. Many messages
    ''' below embed it whole.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure ACCOUNTCLIENTINFORMATION
        ''' <summary>
        ''' Offset 0, two bytes. Several layouts below carry the same three values inline instead of
        ''' embedding this structure.
        ''' </summary>
        Public Account As Short
        ''' <summary>
        ''' Offsets 2 to 12.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        ''' <summary>
        ''' Offsets 13 to 25, ending the 26 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _ParticipantID() As Byte

        ''' <summary>
        ''' Round trip: "C1" is stored as C, 1, eight spaces and a null. The getter drops the null,
        ''' then Trim drops the spaces, giving "C1" back.
        ''' </summary>
        Public Property ClientID() As String
            Get
                ' Nulls are removed before Trim, because Trim on its own strips only spaces.
                Return Trim(Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Same rule as InstrumentCode: "C1" becomes "C1", eight spaces and a null, 11
                ' bytes in all.
                _ClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10) & vbNullChar)
            End Set
        End Property

        ''' <summary>
        ''' The getter decodes all 13 bytes and trims spaces, without first removing nulls as
        ''' ClientID does.
        ''' </summary>
        Public Property ParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                ' Twelve characters, space-filled, plus a null, filling all 13 bytes.
                _ParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12) & vbNullChar)
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Broadcast form of the instrument details: 7 + 11 + 5 + 4 + 11 = 38 bytes, with the code
    ''' placed between two opaque blocks.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure BCAST_INSTRUMENT_INFO
        ''' <summary>
        ''' Offsets 0 to 6. Private, reachable through the Reserved property.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> _
        Private _Reserved() As Byte
        ''' <summary>
        ''' Offsets 7 to 17, so the code starts seven bytes into the block, not at its start as in
        ''' INSTRUMENT_INFO.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _InstrumentCode() As Byte
        ''' <summary>
        ''' Offsets 18 to 22.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> _
        Private _Reserved1() As Byte
        ''' <summary>
        ''' Offset 23, four bytes. This block carries no numeric instrument identifier, only the
        ''' code and this expiry.
        ''' </summary>
        Public ExpiryDate As Integer
        ''' <summary>
        ''' Offsets 27 to 37, the last 11 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _Reserved2() As Byte

        ''' <summary>
        ''' The getter decodes all seven bytes and trims surrounding spaces only. "AB" is stored as
        ''' A, B and five nulls.
        ''' </summary>
        Public Property Reserved() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                ' These setters fill with nulls rather than spaces and force no terminator, so a
                ' value of full length uses every byte. This field is 7 bytes.
                _Reserved = Text.Encoding.ASCII.GetBytes(value.PadRight(8, vbNullChar).Remove(7))
            End Set
        End Property

        ''' <summary>
        ''' An 11-character code such as "ABCDEFGHIJK" fills every byte, and a twelfth character
        ''' would be dropped by Remove(11).
        ''' </summary>
        Public Property InstrumentCode() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_InstrumentCode))
            End Get
            Set(ByVal value As String)
                ' Up to 11 characters, null-filled. An 11-character code leaves no null at the
                ' end.
                _InstrumentCode = Text.Encoding.ASCII.GetBytes(value.PadRight(12, vbNullChar).Remove(11))
            End Set
        End Property

        ''' <summary>
        ''' Five bytes, null-filled by the setter in the same way as Reserved.
        ''' </summary>
        Public Property Reserved1() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved1))
            End Get
            Set(ByVal value As String)
                _Reserved1 = Text.Encoding.ASCII.GetBytes(value.PadRight(6, vbNullChar).Remove(5))
            End Set
        End Property

        ''' <summary>
        ''' Eleven bytes under the same rule as InstrumentCode: null-filled, and cut at 11
        ''' characters.
        ''' </summary>
        Public Property Reserved2() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal value As String)
                _Reserved2 = Text.Encoding.ASCII.GetBytes(value.PadRight(12, vbNullChar).Remove(11))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Full order image, headed by the 16-byte MSG_HDR_MCX. ORDERDOWNLOAD wraps exactly one of
    ''' these.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure LATESTORDERSTATE
        ''' <summary>
        ''' Offsets 0 to 15. The whole layout totals 193 bytes and ends with the eight-byte
        ''' TerminalInfo at 185.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16, two bytes.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 18 to 36: the full 19-byte INSTRUMENT_INFO, not just an identifier.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public InstrumentInfo As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 37, two bytes.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Offset 39, two bytes. The eight-byte order number follows at 41.
        ''' </summary>
        Public SessionID As Short
        ''' <summary>
        ''' Eight bytes, read here as a Double. Other layouts declare the order number as Long or
        ''' ULong. Swapping between 8-byte types keeps later offsets unchanged but changes the value
        ''' read from the same bytes.
        ''' </summary>
        Public ExchangeOrderNumber As Double
        ''' <summary>
        ''' Offset 49, straight after the order number.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 51. Ten four-byte Integers run from here to offset 90, with OrderTime last at 87.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public DisclosedQuantityRemaining As Integer
        Public PendingOrderQuantity As Integer
        Public OrderQuantity As Integer
        Public QuantityTradedToday As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderEntryTime As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 91, so LogonID starts at 92.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES
        ''' <summary>
        ''' Offset 92.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 96.
        ''' </summary>
        Public CPBrokerID As Integer
        ''' <summary>
        ''' Offset 100.
        ''' </summary>
        Public TradingMemberID As Integer
        ''' <summary>
        ''' Offset 104.
        ''' </summary>
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' Offset 108, two bytes. Here account, client and participant are laid out inline, not as
        ''' an ACCOUNTCLIENTINFORMATION.
        ''' </summary>
        Public Account As Short
        ''' <summary>
        ''' Offsets 110 to 120.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        ''' <summary>
        ''' Offsets 121 to 171.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offsets 172 to 184. TerminalInfo follows at 185.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _ParticipantID() As Byte
        ''' <summary>
        ''' Eight bytes, read as a Double.
        ''' </summary>
        Public TerminalInfo As Double

        ''' <summary>
        ''' Nulls are stripped before trimming, so unused bytes do not show in the result.
        ''' </summary>
        Public Property ClientID() As String
            Get
                ' "C1" stored as C, 1 and nine nulls reads back as "C1". Since nulls go first, the
                ' space fill other setters use would be trimmed too.
                Return Trim(Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 11 bytes with no forced terminator. The ACCOUNTCLIENTINFORMATION
                ' setter, by contrast, always ends the field in a null.
                _ClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(12, vbNullChar).Remove(11))
            End Set
        End Property

        ''' <summary>
        ''' Fifty-one bytes, read through Byte2String, with no trimming of its own.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                ' Null-filled to 51 bytes. A 51-character text fills them all and leaves no
                ' terminator.
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(52, vbNullChar).Remove(51))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled by its setter. The getter trims spaces without removing nulls first.
        ''' </summary>
        Public Property ParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 13 bytes.
                _ParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(14, vbNullChar).Remove(13))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Trade record without a header of its own. SpreadTradeDownloadNotification carries two of
    ''' these back to back, so any change here moves both copies and every field of the second.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure TRADEDOWNLOADINFO
        ''' <summary>
        ''' Eight bytes, read as a signed Long.
        ''' </summary>
        Public OrderNumber As Long
        ''' <summary>
        ''' Offset 8.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 12, two bytes, so the thirteen Integers that follow start at 14.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 14.
        ''' </summary>
        Public OriginalQuantity As Integer
        Public DisclosedQuantity As Integer
        Public TotalQuantityRemaining As Integer
        Public DisclosedQuantityRemaining As Integer
        Public OrderPrice As Integer
        ''' <summary>
        ''' Offset 34.
        ''' </summary>
        Public CPBrokerID As Integer
        Public TradeNumber As Integer
        Public QuantityTraded As Integer
        Public TradedPrice As Integer
        Public QuantityTradedToday As Integer
        Public TradedTime As Integer
        ''' <summary>
        ''' Offset 58, the last of the thirteen Integers.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 62, two bytes.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Offsets 64 to 89: the whole 26-byte account, client and participant block.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public ACCOUNTCLIENTINFORMATION As ACCOUNTCLIENTINFORMATION
        ''' <summary>
        ''' Offsets 90 to 140.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 141.
        ''' </summary>
        Public SpreadPrice As Integer
        Public SpreadInstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 149, two bytes.
        ''' </summary>
        Public Status As Short
        ''' <summary>
        ''' Offsets 151 to 163.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _ParticipantClearingMemberID() As Byte
        ''' <summary>
        ''' Offsets 164 to 189.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _InstitutionalRemarks() As Byte
        ''' <summary>
        ''' Offset 190. Int32 and Integer are the same four-byte type.
        ''' </summary>
        Public OrderLastUserUpdateTime As Int32
        ''' <summary>
        ''' Offset 194, just before the eight-byte TerminalInfo at 198.
        ''' </summary>
        Public TradeSplitNumber As Integer
        ''' <summary>
        ''' Eight bytes, read as an unsigned ULong.
        ''' </summary>
        Public TerminalInfo As ULong
        ''' <summary>
        ''' Offset 206, the final byte. The record is 207 bytes, so the second copy in
        ''' SpreadTradeDownloadNotification starts at 16 + 207 = 223.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _SLBMOrdIdentifier() As Byte

        ''' <summary>
        ''' The setter always ends the field in a null, whatever the input length. Reading goes
        ''' through Byte2String.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                ' 50 characters, space-filled, then a null: 51 bytes, always terminated.
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50) & vbNullChar)
            End Set
        End Property

        ''' <summary>
        ''' No null is forced. The getter trims the trailing spaces the setter added, so "CM1" reads
        ''' back as "CM1".
        ''' </summary>
        Public Property ParticipantClearingMemberID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_ParticipantClearingMemberID))
            End Get
            Set(ByVal value As String)
                ' Space-filled to 13 bytes with no null. A 13-character ID uses every byte.
                _ParticipantClearingMemberID = Text.Encoding.ASCII.GetBytes(value.PadRight(14).Remove(13))
            End Set
        End Property

        ''' <summary>
        ''' Space-filled like ParticipantClearingMemberID. "NOTE" is stored with 22 trailing spaces
        ''' and reads back as "NOTE".
        ''' </summary>
        Public Property InstitutionalRemarks() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_InstitutionalRemarks))
            End Get
            Set(ByVal value As String)
                ' Space-filled to 26 bytes with no null.
                _InstitutionalRemarks = Text.Encoding.ASCII.GetBytes(value.PadRight(27).Remove(26))
            End Set
        End Property

        ''' <summary>
        ''' Round trip: "Y" stores one byte and reads back "Y", while "" stores a space and reads
        ''' back "".
        ''' </summary>
        Public Property SLBMOrdIdentifier() As String
            Get
                ' A stored space and a stored null both read back as an empty string.
                Return Trim(Text.Encoding.ASCII.GetString(_SLBMOrdIdentifier).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Exactly one character. An empty value becomes one space, and a longer value
                ' keeps only its first character.
                _SLBMOrdIdentifier = Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Trade body, 8 + 4 + 2 + 8 × 4 = 46 bytes. TradeDownloadNotification and
    ''' MultiLegTradeDownloadNotification place a header in front of it.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
Public Structure TRADENOTIFICATION

        ''' <summary>
        ''' Offset 0, eight bytes. TRADEDOWNLOADINFO starts the same way, but the two records part
        ''' after BuyOrSell at offset 12.
        ''' </summary>
        Public OrderNumber As Long
        ''' <summary>
        ''' Offset 8.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 12, two bytes.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 14. Eight Integers follow, up to offset 45.
        ''' </summary>
        Public TotalQuantityRemaining As Integer
        Public DisclosedQuantityRemaining As Integer
        Public TradeNumber As Integer
        Public QuantityTraded As Integer
        Public TradedPrice As Integer
        Public QuantityTradedToday As Integer
        Public TradedTime As Integer
        ''' <summary>
        ''' Offset 42, the final four bytes of the 46.
        ''' </summary>
        Public InstrumentIdentifier As Integer

        ''' <summary>
        ''' Eleven values in field order. Header lists their titles in the same order, so a column
        ''' added or moved here must change there too.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' OrderNumber 9, LogonID 3, BuyOrSell 1 and every other field 0 print
            ' "9,3,1,0,0,0,0,0,0,0,0": eleven values, ten commas.
            Dim sbLine As New System.Text.StringBuilder
            sbLine.Append(OrderNumber).Append(",").Append(LogonID).Append(",").Append(BuyOrSell).Append(",")
            sbLine.Append(TotalQuantityRemaining).Append(",").Append(DisclosedQuantityRemaining).Append(",").Append(TradeNumber).Append(",")
            sbLine.Append(QuantityTraded).Append(",").Append(TradedPrice).Append(",").Append(QuantityTradedToday).Append(",")
            sbLine.Append(TradedTime).Append(",").Append(InstrumentIdentifier)
            ' Values are joined with no quoting, so the line splits cleanly on commas because
            ' every column is a number.
            Return sbLine.ToString
        End Function

        ''' <summary>
        ''' Must list the same columns, in the same order, as ToString.
        ''' </summary>
        Public Function Header() As String
            ' Eleven titles with ten commas, the same count ToString produces, which gives a quick
            ' check that the two still match.
            Return "OrdNum,LogonID,BS,QtyRem,DQRem,TrdNum,TrdQty,TrdPrice,QtyTrdToday,TrdTime,InstID"
        End Function
    End Structure


    ''' <summary>
    ''' Order image that carries a full 19-byte INSTRUMENT_INFO and a Long order number.
    ''' OrdersDownload below carries only the instrument identifier, so the two layouts do not share
    ''' offsets.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrdersDownloadnew
        ''' <summary>
        ''' Offsets 0 to 15. This layout totals 181 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public InstrumentInfo As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 35, two bytes.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Offset 37, two bytes. The order number follows at 39.
        ''' </summary>
        Public SessionID As Short
        ''' <summary>
        ''' Eight bytes, read as a signed Long.
        ''' </summary>
        Public ExchangeOrderNumber As Long
        ''' <summary>
        ''' Offset 47, after the eight-byte order number.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 49. Nine Integers run to offset 84. With no PendingOrderQuantity, unlike
        ''' LATESTORDERSTATE, the two order images do not line up from here.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public DisclosedQuantityRemaining As Integer
        Public OrderQuantity As Integer
        Public QuantityTradedToday As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderEntryTime As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 85.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES
        ''' <summary>
        ''' Offset 86.
        ''' </summary>
        Public LogonID As Integer
        Public CPBrokerID As Integer
        ''' <summary>
        ''' Offsets 94 to 119.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public ACCOUNTCLIENTINFORMATION As ACCOUNTCLIENTINFORMATION
        ''' <summary>
        ''' Offsets 120 to 170.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 171, read as a signed Long.
        ''' </summary>
        Public TerminalInfo As Long
        ''' <summary>
        ''' Offset 179, the last two bytes.
        ''' </summary>
        Public TransactionStatus As Short

        ''' <summary>
        ''' Null-filled to 51 bytes, with no forced terminator when the text is 51 characters long.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                ' Null-filled to 51 bytes.
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(52, vbNullChar).Remove(51))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One price level of market depth, 4 + 4 + 4 + 2 = 14 bytes. Each market picture holds five of
    ''' these per side.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure ORDERBYPRICE
        ''' <summary>
        ''' Offset 0, four bytes.
        ''' </summary>
        Public Quantity As Integer
        ''' <summary>
        ''' This backing field, not the property after it, occupies the four bytes between Quantity
        ''' and NoOfOrders. Moving it moves both of the fields that follow.
        ''' </summary>
        Private _OrderPrice As Integer ' * 100
        ''' <summary>
        ''' Prices travel as integers scaled by 100: wire 123450 reads as 1234.5. Single keeps only
        ''' about seven significant digits, so wire 12345678 reads back as a Single near 123456.78
        ''' that prints as 123456.8. The setter multiplies by 100 and rounds with CInt, ties going
        ''' to the even integer. A price whose scaled value exceeds Int32.MaxValue (above
        ''' 21,474,836.47) makes CInt throw OverflowException.
        ''' </summary>
        Public Property OrderPrice() As Single
            Get
                ' The division by 100 is done in Double, and the result is narrowed to Single on
                ' return: wire 5 reads 0.05, wire -150 reads -1.5. For the setter, 0.125 gives
                ' exactly 12.5, which CInt rounds to 12, while 0.375 gives 37.5, which rounds to
                ' 38.
                Return _OrderPrice / 100
            End Get
            Set(ByVal value As Single)
                ' value * 100 is computed in Single before CInt rounds it to the nearest integer,
                ' ties going to the even one.
                _OrderPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Follows the 4-byte price, at offset 8.
        ''' </summary>
        Public NoOfOrders As Integer
        ''' <summary>
        ''' Offset 12, the last two bytes of the 14.
        ''' </summary>
        Public BuyBackIndicator As Short

        ''' <summary>
        ''' Prints OrderPrice after division by 100, not the wire integer.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' A level with Quantity 100, wire price 123450, 3 orders and indicator 0 prints
            ' "100,1234.5,3,0". The Single goes through Append, so its decimal mark follows the
            ' current culture.
            Dim sbLine As New System.Text.StringBuilder
            sbLine.Append(Quantity).Append(",").Append(OrderPrice).Append(",").Append(NoOfOrders).Append(",").Append(BuyBackIndicator)
            Return sbLine.ToString
        End Function
    End Structure


    ''' <summary>
    ''' Four bytes; ToString formats them through Conv2Str.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OPENINTERESTDETAILS
        ''' <summary>
        ''' The structure is this single field, four bytes, so it can stand where a bare Integer
        ''' would sit in a layout.
        ''' </summary>
        Public CurrentOpenInterest As Int32
        Public Overrides Function ToString() As String
            ' The text comes entirely from Conv2Str.
            Return Conv2Str(CurrentOpenInterest)
        End Function
    End Structure


    ''' <summary>
    ''' 39 bytes: a 2-byte product, a 33-byte group name and a 4-byte port. BROADCASTSERVERINFO
    ''' holds 39 of these.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure BCASTSERVERINFODETAILS
        ''' <summary>
        ''' Offset 0, two bytes.
        ''' </summary>
        Public ProductID As Short
        ''' <summary>
        ''' Offsets 2 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=33)> _
        Private _BroadcastGroup() As Byte
        ''' <summary>
        ''' Offset 35, ending the 39-byte record.
        ''' </summary>
        Public Port As Integer

        ''' <summary>
        ''' Text of up to 33 characters with nulls as filler.
        ''' </summary>
        Public Property BroadcastGroup() As String
            Get
                ' Decodes all 33 bytes and trims spaces only, so any nulls are kept.
                Return Trim(Text.Encoding.ASCII.GetString(_BroadcastGroup))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 33 bytes. A 33-character value leaves no terminator.
                _BroadcastGroup = Text.Encoding.ASCII.GetBytes(value.PadRight(34, vbNullChar).Remove(33))
            End Set
        End Property
    End Structure
#End Region

#Region "Common Order Entry & Modification Related Structures"
    ''' <summary>
    ''' Two flag bytes. _Byte1 holds ALL 1, GTD 2, GTC 4, Day 8, SL 16, RL 32, EOS 64 and Reserved1
    ''' 128. _Byte2 holds Reserved2 1, ND 2 and PO 4, and its upper five bits have no property. Day
    ''' plus GTC sets _Byte1 to 12.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure CONDITIONALORDERCANCELLATIONTERMS
        ''' <summary>
        ''' Second flag byte. Only its lowest three bits are reachable through properties.
        ''' </summary>
        Public _Byte1 As Byte
        ''' <summary>
        ''' Bits for Reserved2, ND and PO. With Pack=2 and two single-byte fields the structure
        ''' stays two bytes, _Byte1 first and this byte second.
        ''' </summary>
        Public _Byte2 As Byte

        ''' <summary>
        ''' Bit value 1 of _Byte1. _Byte1 = 9 reads True for ALL and Day.
        ''' </summary>
        Public Property ALL() As Boolean   'ALL  
            Get
                Return _Byte1 And 1
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 1, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 2.
        ''' </summary>
        Public Property GTD() As Boolean   'GTD  
            Get
                Return _Byte1 And 2
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 2, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 4. This bit value is the same as GTC in ORDERATTRIBUTES, but in a different
        ''' structure.
        ''' </summary>
        Public Property GTC() As Boolean   'GTC  
            Get
                Return _Byte1 And 4
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 4, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 8.
        ''' </summary>
        Public Property Day() As Boolean   'Day  
            Get
                Return _Byte1 And 8
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 8, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 16.
        ''' </summary>
        Public Property SL() As Boolean    'SL   
            Get
                Return _Byte1 And 16
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 16, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 32.
        ''' </summary>
        Public Property RL() As Boolean   'RL   
            Get
                Return _Byte1 And 32
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 32, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 64.
        ''' </summary>
        Public Property EOS() As Boolean  'EOS  
            Get
                Return _Byte1 And 64
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 64, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 128 of _Byte1, distinct from Reserved2, which lives in _Byte2.
        ''' </summary>
        Public Property Reserved1() As Boolean  'Reserved 
            Get
                Return _Byte1 And 128
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 128, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit 1 of the second byte, not of the first.
        ''' </summary>
        Public Property Reserved2() As Boolean  'Reserved 
            Get
                ' Reads _Byte2, so _Byte1 = 1 leaves this False even though ALL reads True.
                Return _Byte2 And 1
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 1, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit 2 of _Byte2.
        ''' </summary>
        Public Property ND() As Boolean   'ND  
            Get
                ' _Byte2 = 6 reads True for both ND and PO.
                Return _Byte2 And 2
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 2, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 4 of _Byte2, the highest with a property. Bits 8 to 128 of _Byte2 can be set
        ''' only by writing the byte directly.
        ''' </summary>
        Public Property PO() As Boolean   'PO 
            Get
                Return _Byte2 And 4
            End Get
            Set(ByVal value As Boolean)
                _Byte2 = Convert2Byte(_Byte2, 4, value)
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' One flag byte: ALL 1, Spot 2, Futures 4, Options 8, Spread 16, Auction 32. Bits 64 and 128
    ''' have no property. Futures plus Options gives 12.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure CONDITIONALORDERCANCELLATIONINSTRUMENTDEFINITION
        ''' <summary>
        ''' Public, so the whole byte can be set at once as well as bit by bit.
        ''' </summary>
        Public _Byte1 As Byte

        ''' <summary>
        ''' Bit value 1. The single Byte field keeps the structure at one byte despite Pack=2.
        ''' </summary>
        Public Property ALL() As Boolean
            Get
                Return _Byte1 And 1
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 1, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 2. The brackets only let the word be used as an identifier; the property is
        ''' still named Spot.
        ''' </summary>
        Public Property [Spot]() As Boolean
            Get
                Return _Byte1 And 2
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 2, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 4.
        ''' </summary>
        Public Property [Futures]() As Boolean
            Get
                Return _Byte1 And 4
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 4, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 8. Byte 12 reads True here and for Futures.
        ''' </summary>
        Public Property [Options]() As Boolean
            Get
                Return _Byte1 And 8
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 8, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 16.
        ''' </summary>
        Public Property [Spread]() As Boolean
            Get
                Return _Byte1 And 16
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 16, value)
            End Set
        End Property
        ''' <summary>
        ''' Bit value 32. Byte 48 reads True for both Spread and Auction.
        ''' </summary>
        Public Property [Auction]() As Boolean
            Get
                Return _Byte1 And 32
            End Get
            Set(ByVal value As Boolean)
                _Byte1 = Convert2Byte(_Byte1, 32, value)
            End Set
        End Property
    End Structure
#End Region

#Region "Multileg Related Structures"
    ''' <summary>
    ''' Multi-leg order image headed by MSG_HDR_MCX. MULTILEGORDERDOWNLOAD wraps one of these.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure LATESTMULTILEGORDERSTATE
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16, two bytes.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Four bytes here, while most single-leg layouts declare TypeofOrder as a 2-byte Short.
        ''' </summary>
        Public TypeofOrder As Integer
        ''' <summary>
        ''' Offset 22, eight bytes read as a Double.
        ''' </summary>
        Public ExchangeMultiLegReferenceNumber As Double
        ''' <summary>
        ''' Offset 30.
        ''' </summary>
        Public SpreadOrderPrice As Integer
        ''' <summary>
        ''' Offset 34.
        ''' </summary>
        Public OrderEntryTime As Integer
        ''' <summary>
        ''' Offset 38.
        ''' </summary>
        Public OrderTime As Integer
        ''' <summary>
        ''' Offset 42.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 46.
        ''' </summary>
        Public TradingMemberID As Integer
        ''' <summary>
        ''' Offsets 50 to 62, placed before ClearingMemberID, whereas LATESTORDERSTATE puts the
        ''' participant ID near the end.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _ParticipantID() As Byte
        ''' <summary>
        ''' Offset 63.
        ''' </summary>
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' Four bytes here, where most layouts carry Account as a 2-byte Short.
        ''' </summary>
        Public Account As Integer
        ''' <summary>
        ''' Offsets 71 to 81.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        ''' <summary>
        ''' Offsets 82 to 132.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Eight bytes, read as an unsigned ULong.
        ''' </summary>
        Public TerminalInfo As ULong
        ''' <summary>
        ''' Offsets 141 to 269; 128 + 1 is simply 129.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128 + 1)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 270, two bytes.
        ''' </summary>
        Public MLOrderAttributeIdentifier As Short
        ''' <summary>
        ''' Offset 272, just before the leg array. Nothing here ties this count to the number of
        ''' array entries.
        ''' </summary>
        Public NumberOfLegs As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public LatestMultiLegOrderInformation() As INDIVIDUALLEGORDERDETAILS

        ''' <summary>
        ''' Null-filled to 13 bytes. The getter trims spaces only.
        ''' </summary>
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(14, vbNullChar).Remove(13))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 11 bytes. The getter trims spaces without removing nulls.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(12, vbNullChar).Remove(11))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 51 bytes. A 51-character text leaves no terminator.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal Value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(52, vbNullChar).Remove(51))
            End Set
        End Property

        ''' <summary>
        ''' Text of 128 characters plus one more byte, 129 in all.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal Value As String)
                ' Null-filled to exactly 129 bytes. Longer text is cut at 129 characters.
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(128 + 1 + 1, vbNullChar).Remove(128 + 1))
            End Set
        End Property


    End Structure

#End Region

#Region "Upload and Broadcast Messages"

    ''' <summary>
    ''' Nine-byte password field.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
	Public Structure AppHostLookupPwdInfo
        ''' <summary>
        ''' Offsets 0 to 8, the whole structure.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> _
        Private _Password() As Byte

        ''' <summary>
        ''' Round trip: "pw" is stored as p, w and seven nulls. The getter trims spaces only, so
        ''' those nulls come back with the text.
        ''' </summary>
        Public Property Password() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Password))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 9 bytes. A nine-character password leaves no terminator.
                _Password = System.Text.Encoding.ASCII.GetBytes(value.PadRight(10, vbNullChar).Remove(9))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Two nine-byte fields, current password then new password, 18 bytes in all.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
         Public Structure LogonReqPwdInfo
        ''' <summary>
        ''' Offsets 0 to 8.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> _
        Private _Password() As Byte
        ''' <summary>
        ''' Offsets 9 to 17.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> _
        Private _NewPassword() As Byte

        ''' <summary>
        ''' Each password field is independent. Setting one leaves the other array untouched, even
        ''' if it was never set.
        ''' </summary>
        Public Property Password() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Password))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 9 bytes. NewPassword below follows the same rule.
                _Password = System.Text.Encoding.ASCII.GetBytes(value.PadRight(10, vbNullChar).Remove(9))
            End Set
        End Property
        ''' <summary>
        ''' Same nine-byte, null-filled rule as Password.
        ''' </summary>
        Public Property NewPassword() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NewPassword))
            End Get
            Set(ByVal value As String)
                _NewPassword = System.Text.Encoding.ASCII.GetBytes(value.PadRight(10, vbNullChar).Remove(9))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 16 + 100 + 9 = 125 bytes. The last nine bytes are kept raw, with no text property.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure INVALIDMESSAGE
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 115.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> _
        Private _ErrorString() As Byte
        ''' <summary>
        ''' Nine raw bytes, reachable only through marshalling.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=9)> _
        Private _ErroneousMessageReceived() As Byte

        ''' <summary>
        ''' Nulls are removed before Trim, so only the message text remains.
        ''' </summary>
        Public Property ErrorString() As String
            Get
                ' "bad code" stored with 92 nulls after it reads back as "bad code".
                Return Trim(Text.Encoding.ASCII.GetString(_ErrorString).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Exactly 100 bytes, null-filled. A 100-character text has no terminator.
                _ErrorString = Text.Encoding.ASCII.GetBytes(value.PadRight(100 + 1, vbNullChar).Remove(100))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' 16 + 4 + 4 + 2 + 4 + 512 = 542 bytes. EncDataMsgSize gives how many of the 512 buffer bytes
    ''' ToString treats as used.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure ApplicationHostLookupRequest
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public TradingMemberID As Integer

        ''' <summary>
        ''' Offset 24, two bytes. EncDataMsgSize follows at 26 and the buffer at 30.
        ''' </summary>
        Public ComponentCategory As Short
        ''' <summary>
        ''' Must not exceed the length of EncDataBuffer, or ToString throws while indexing.
        ''' </summary>
        Public EncDataMsgSize As Integer
        ''' <summary>
        ''' Marshalling needs this array to be exactly 512 bytes long. A shorter array is rejected
        ''' when the structure is laid out.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=512)> _
        Public EncDataBuffer() As Byte '15 Structures.AppHostLookupPwdInfo'
        ''' <summary>
        ''' The header, the fixed fields and then the used part of the buffer, joined with commas.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' With LogonID 7, TradingMemberID 8, ComponentCategory 2 and size 0, the text after
            ' the header's six columns is "7,8,2,0,{}". With size 0 the buffer is never touched.
            Dim sbLine As New System.Text.StringBuilder
            sbLine.Append(MSG_HDR.ToString).Append(",").Append(LogonID).Append(",").Append(TradingMemberID)
            sbLine.Append(",").Append(ComponentCategory).Append(",").Append(EncDataMsgSize).Append(",")
            ' The buffer text is the last column. The commas inside its braces add more fields for
            ' anything that splits the line naively.
            sbLine.Append(EncDataBuffStr)
            Return sbLine.ToString
        End Function

        ''' <summary>
        ''' Lists the used bytes in braces, each followed by a comma: a size of 3 with bytes 7, 0
        ''' and 255 gives "{7,0,255,}". A size of zero or less gives "{}".
        ''' </summary>
        Private Function EncDataBuffStr() As String
            ' Builds the whole list in one StringBuilder, with no separator logic for the last
            ' entry.
            Dim sbLine As New System.Text.StringBuilder
            sbLine.Append("{")
            Dim iLoopIndex As Integer
            ' The upper bound comes from EncDataMsgSize, not from the array length.
            For iLoopIndex = 0 To EncDataMsgSize - 1
                ' Each byte prints in decimal, 0 to 255. With size 2 and bytes 16 and 32 the text
                ' is "{16,32,}". A buffer of Nothing throws here once the size is above zero.
                sbLine.Append(EncDataBuffer(iLoopIndex)).Append(",")
            Next
            ' The closing brace is added even when the loop ran zero times.
            sbLine.Append("}")
            Return sbLine.ToString
        End Function

    End Structure


    ''' <summary>
    ''' 16 + 2 + 33 + 4 + 33 + 4 + 129 + 129 = 350 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure ApplicationHostLookupResponse
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Two bytes, read right after the header at offset 16.
        ''' </summary>
        Public LookUpStatus As Short
        ''' <summary>
        ''' Offsets 18 to 50.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=33)> _
        Private _InterActiveIPAddress() As Byte
        ''' <summary>
        ''' Offset 51.
        ''' </summary>
        Public InteractivePortno As Integer
        ''' <summary>
        ''' Offsets 55 to 87.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=33)> _
        Private _BroadcastIPAddress() As Byte
        ''' <summary>
        ''' Offset 88.
        ''' </summary>
        Public BroadcastPortno As Integer
        ''' <summary>
        ''' Offsets 92 to 220.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _CustomAttributes() As Byte
        ''' <summary>
        ''' Offsets 221 to 349, the end of the 350 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _PrivateTokenKey() As Byte

        ''' <summary>
        ''' The getter removes nulls before trimming, so "abc" stored with 30 nulls after it reads
        ''' back as "abc".
        ''' </summary>
        Public Property InterActiveIPAddress() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_InterActiveIPAddress).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 33 bytes. A 33-character address leaves no terminator.
                _InterActiveIPAddress = Text.Encoding.ASCII.GetBytes(value.PadRight(33 + 1, vbNullChar).Remove(33))
            End Set
        End Property

        ''' <summary>
        ''' Unlike InterActiveIPAddress, this getter trims without first removing nulls.
        ''' </summary>
        Public Property BroadcastIPAddress() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_BroadcastIPAddress))
            End Get
            Set(ByVal value As String)
                _BroadcastIPAddress = Text.Encoding.ASCII.GetBytes(value.PadRight(33 + 1, vbNullChar).Remove(33))
            End Set
        End Property

        ''' <summary>
        ''' Nulls are removed before trimming, so only the text remains.
        ''' </summary>
        Public Property CustomAttributes() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_CustomAttributes).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Null-filled to exactly 129 bytes.
                _CustomAttributes = Text.Encoding.ASCII.GetBytes(value.PadRight(128 + 1 + 1, vbNullChar).Remove(128 + 1))
            End Set
        End Property

        ''' <summary>
        ''' Same 129-byte rule as CustomAttributes, and nulls are stripped on reading.
        ''' </summary>
        Public Property PrivateTokenKey() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_PrivateTokenKey).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _PrivateTokenKey = Text.Encoding.ASCII.GetBytes(value.PadRight(128 + 1 + 1, vbNullChar).Remove(128 + 1))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' 16 + 4 + 4 + 2 + 2 + 129 + 4 + 4 + 512 = 677 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure LOGONREQUEST
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Four bytes, at offset 16, right after the header.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public TradingMemberID As Integer '#DT2229 
        ''' <summary>
        ''' Offset 24, two bytes.
        ''' </summary>
        Public MajorVersionNo As Short
        ''' <summary>
        ''' Offset 26, two bytes.
        ''' </summary>
        Public MinorVersionNo As Short
        ''' <summary>
        ''' Offsets 28 to 156.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _PrivateTokenKey() As Byte
        ''' <summary>
        ''' Offset 157.
        ''' </summary>
        Public Unique_Identifier As Integer 'neutrino place holder
        ''' <summary>
        ''' Counts the bytes of EncDataBuffer in use, and bounds the loop in EncDataBuffStr. It must
        ''' not exceed 512.
        ''' </summary>
        Public EncDataMsgSize As Integer
        ''' <summary>
        ''' Offsets 165 to 676, the last 512 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=512)> _
        Public EncDataBuffer() As Byte '14 Structures.LogonReqPwdInfo
        ''' <summary>
        ''' Text of up to 129 characters with nulls as filler.
        ''' </summary>
        Public Property PrivateTokenKey() As String
            Get
                ' Decodes all 129 bytes and trims spaces only. ToString prints exactly what this
                ' returns.
                Return Trim(System.Text.Encoding.ASCII.GetString(_PrivateTokenKey))
            End Get
            Set(ByVal value As String)
                ' Null-filled to exactly 129 bytes.
                _PrivateTokenKey = System.Text.Encoding.ASCII.GetBytes(value.PadRight(128 + 1 + 1, vbNullChar).Remove(128 + 1))
            End Set
        End Property
        ''' <summary>
        ''' The header's line comes first, then every field in declaration order. The buffer is
        ''' printed last, as a brace-enclosed list.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' Every getter used here must find its array set. PrivateTokenKey, for one, passes its
            ' array straight to GetString, and ToString also indexes EncDataBuffer whenever the
            ' size is above zero.
            Dim sbLine As New System.Text.StringBuilder
            sbLine.Append(MSG_HDR.ToString).Append(",").Append(LogonID).Append(",").Append(TradingMemberID)
            sbLine.Append(",").Append(MajorVersionNo).Append(",").Append(MinorVersionNo).Append(",")
            ' The token is printed as plain text between the version numbers and
            ' Unique_Identifier, so a comma inside it would shift every later column for anything
            ' splitting this line on commas.
            sbLine.Append(PrivateTokenKey).Append(",").Append(Unique_Identifier).Append(",")
            sbLine.Append(EncDataMsgSize).Append(",").Append(EncDataBuffStr)
            Return sbLine.ToString
        End Function

        ''' <summary>
        ''' Same output rule as the lookup request: "{7,0,255,}" for three used bytes, "{}" for a
        ''' size of zero or less.
        ''' </summary>
        Private Function EncDataBuffStr() As String
            Dim sbLine As New System.Text.StringBuilder
            sbLine.Append("{")
            Dim iLoopIndex As Integer
            ' Indexing past the array length throws, so EncDataMsgSize must stay within the
            ' buffer.
            For iLoopIndex = 0 To EncDataMsgSize - 1
                ' Each byte prints in decimal followed by a comma, the same as the lookup
                ' request's loop.
                sbLine.Append(EncDataBuffer(iLoopIndex)).Append(",")
            Next
            sbLine.Append("}")
            ' The output always has both braces, even when the loop ran zero times.
            Return sbLine.ToString
        End Function

    End Structure


    ''' <summary>
    ''' One layout serves both logon outcomes: 16 + 2 + 501 + 12 + 41 + 4 + 1 + 32 + 8 + 31 + 4 + 4
    ''' + 129 = 785 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure SUCCESSFULFAILURELOGONRESPONSE
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Two bytes at offset 16.
        ''' </summary>
        Public LogonStatus As Short
        ''' <summary>
        ''' Offsets 18 to 518.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=501)> _
        Private _FailureReason() As Byte
        ''' <summary>
        ''' Offset 519.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 523.
        ''' </summary>
        Public LogonTime As Integer
        ''' <summary>
        ''' Offset 527.
        ''' </summary>
        Public TradingMemberID As Integer '#DT2229
        ''' <summary>
        ''' Offsets 531 to 571.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> _
        Private _TradingMemberName() As Byte
        ''' <summary>
        ''' Offset 572.
        ''' </summary>
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' A single byte at offset 576. With Pack=1, the 32-byte HOSTTIMEINFO that follows starts
        ''' at the odd offset 577.
        ''' </summary>
        Public UserStatus As Byte
        ''' <summary>
        ''' Offsets 577 to 608: the eight Integers of HOSTTIMEINFO.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public ExchangeTime As HOSTTIMEINFO
        ''' <summary>
        ''' Offset 609.
        ''' </summary>
        Public DateofTradingatLogon As Integer
        ''' <summary>
        ''' Offset 613.
        ''' </summary>
        Public ExchangeBeginningofdaytimestamp As Integer
        ''' <summary>
        ''' Offsets 617 to 647.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=31)> _
        Private _UMC() As Byte
        ''' <summary>
        ''' Offset 648.
        ''' </summary>
        Public TimeZoneOffset As Integer
        ''' <summary>
        ''' Offsets 652 to 655.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> _
        Private _BaseCurrencyCode() As Byte
        ''' <summary>
        ''' Offsets 656 to 784, the last 129 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128 + 1)> _
        Private _ExchangeName() As Byte

        Public Property FailureReason() As String
            Get
                ' A failure text stored with nulls after it reads back without them, and without
                ' surrounding spaces.
                Return Trim(Text.Encoding.ASCII.GetString(_FailureReason).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 501 bytes.
                _FailureReason = Text.Encoding.ASCII.GetBytes(value.PadRight(500 + 1 + 1, vbNullChar).Remove(500 + 1))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 41 bytes: PadRight(42) then Remove(41). The getter trims spaces only.
        ''' </summary>
        Public Property TradingMemberName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TradingMemberName))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 41 bytes.
                _TradingMemberName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(40 + 1 + 1, vbNullChar).Remove(40 + 1))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 31 bytes. 30 + 1 + 1 is 32, and Remove(31) keeps 31.
        ''' </summary>
        Public Property UMC() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_UMC))
            End Get
            Set(ByVal value As String)
                _UMC = System.Text.Encoding.ASCII.GetBytes(value.PadRight(30 + 1 + 1, vbNullChar).Remove(30 + 1))
            End Set
        End Property


        ''' <summary>
        ''' "ABC" is stored as A, B, C and one null, while "ABCD" fills all four bytes.
        ''' </summary>
        Public Property BaseCurrencyCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_BaseCurrencyCode))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 4 bytes.
                _BaseCurrencyCode = System.Text.Encoding.ASCII.GetBytes(value.PadRight(3 + 1 + 1, vbNullChar).Remove(3 + 1))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 129 bytes. The getter removes nulls before trimming.
        ''' </summary>
        Public Property ExchangeName() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ExchangeName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ExchangeName = System.Text.Encoding.ASCII.GetBytes(value.PadRight(128 + 1 + 1, vbNullChar).Remove(128 + 1))
            End Set
        End Property

        ''' <summary>
        ''' ExchangeTime is not part of the line.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sbLine As New System.Text.StringBuilder
            ' FailureReason, TradingMemberName, UMC, BaseCurrencyCode and ExchangeName are printed
            ' through their getters, so all their arrays must be set before this runs.
            sbLine.Append(MSG_HDR.ToString).Append(",").Append(LogonStatus).Append(",").Append(FailureReason).Append(",")
            sbLine.Append(LogonID).Append(",").Append(LogonTime).Append(",").Append(TradingMemberID).Append(",")
            ' UserStatus is a Byte and prints as its decimal value.
            sbLine.Append(TradingMemberName).Append(",").Append(ClearingMemberID).Append(",").Append(UserStatus).Append(",")
            sbLine.Append(DateofTradingatLogon).Append(",").Append(ExchangeBeginningofdaytimestamp).Append(",")
            sbLine.Append(UMC).Append(",").Append(TimeZoneOffset).Append(",").Append(BaseCurrencyCode).Append(",").Append(ExchangeName)
            Return sbLine.ToString
        End Function

    End Structure

    ''' <summary>
    ''' Order record that names the instrument only by InstrumentIdentifier, with no INSTRUMENT_INFO
    ''' block, so its offsets differ from OrdersDownloadnew.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
        Public Structure OrdersDownload
        ''' <summary>
        ''' Offsets 0 to 15. This layout totals 182 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Four bytes at offset 16, where OrdersDownloadnew places its 19-byte INSTRUMENT_INFO.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 20, two bytes.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Offset 22, two bytes.
        ''' </summary>
        Public SessionID As Short
        ''' <summary>
        ''' Eight bytes, read as an unsigned ULong.
        ''' </summary>
        Public ExchangeOrderNumber As ULong
        ''' <summary>
        ''' Offset 32, after the order number at 24.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 34. Nine Integers run to offset 69.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public DisclosedQuantityRemaining As Integer
        Public OrderQuantity As Integer
        Public QuantityTradedToday As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderEntryTime As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 70.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES
        ''' <summary>
        ''' Offset 71.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 75.
        ''' </summary>
        Public CPBrokerID As Integer
        ''' <summary>
        ''' Offsets 79 to 104. The _Prev suffix is only part of the name; this layout has a single
        ''' account block.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public ACCOUNTCLIENTINFORMATION_Prev As ACCOUNTCLIENTINFORMATION
        ''' <summary>
        ''' Offsets 105 to 155.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Eight bytes, read as a Double.
        ''' </summary>
        Public TerminalInfo As Double
        ''' <summary>
        ''' Offset 164, after TerminalInfo at 156.
        ''' </summary>
        Public TransactionStatus As Short
        ''' <summary>
        ''' One byte, used through SLBMOrdIdentifier.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _SLBMOrdIdentifier() As Byte
        ''' <summary>
        ''' Eight reserved bytes, read as a Double.
        ''' </summary>
        Public Reserved As Double
        ''' <summary>
        ''' Offset 175, after the eight reserved bytes at 167.
        ''' </summary>
        Public MktProtectionPer As Short
        ''' <summary>
        ''' Offset 177.
        ''' </summary>
        Public Reserved2 As Integer
        ''' <summary>
        ''' Offset 181, the final byte.
        ''' </summary>
        Public SMPFOrdID As Byte

        ''' <summary>
        ''' One character. An empty value is stored as a space and reads back as "".
        ''' </summary>
        Public Property SLBMOrdIdentifier() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_SLBMOrdIdentifier).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _SLBMOrdIdentifier = Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(52, vbNullChar).Remove(51))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' The 16-byte header followed by the 46-byte TRADENOTIFICATION: 62 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure TradeDownloadNotification
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 61.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public TradeDlndInfo As TRADENOTIFICATION
        ''' <summary>
        ''' Joins the two comma-separated parts with a comma.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' A header printing "100,8000,0,5,62,1" and a trade printing "9,3,1,0,0,0,0,0,0,0,0"
            ' join into one seventeen-column line.
            Return MSG_HDR.ToString & "," & TradeDlndInfo.ToString
        End Function
        ''' <summary>
        ''' Joins the two title lists the same way, so the titles line up with ToString column by
        ''' column.
        ''' </summary>
        Public Function Header() As String
            ' Gives "TimeStamp,MsgCd,ErrCd,MsgSeqNo,MsgSize,ProdID,OrdNum,...,InstID", seventeen
            ' titles.
            Return MSG_HDR.Header & "," & TradeDlndInfo.Header
        End Function
    End Structure

    ''' <summary>
    ''' Carries the account and client details from before and after the change, as two 26-byte
    ''' blocks.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure TRADEMODIFICATIONACCEPTANCE
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 168 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 35.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 39, eight bytes read as a signed Long.
        ''' </summary>
        Public ExchangeOrderNumber As Long
        ''' <summary>
        ''' Offset 47.
        ''' </summary>
        Public TradeNumber As Integer
        ''' <summary>
        ''' The first of two consecutive 26-byte blocks; the second holds the new values.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public ACCOUNTCLIENTINFORMATION_Prev As ACCOUNTCLIENTINFORMATION
        ''' <summary>
        ''' Offsets 77 to 102.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public ACCOUNTCLIENTINFORMATION_New As ACCOUNTCLIENTINFORMATION
        ''' <summary>
        ''' Offsets 103 to 153.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 154.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 158.
        ''' </summary>
        Public ConfirmationTime As Integer
        ''' <summary>
        ''' Offset 162, two bytes.
        ''' </summary>
        Public Status As Short
        ''' <summary>
        ''' Offset 164, the last four bytes.
        ''' </summary>
        Public TradeSplitNumber As Integer
        ''' <summary>
        ''' Space-filled on writing and read through Byte2String.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                ' Space-filled to 51 bytes, with no null when the text is 51 characters long.
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(52).Remove(51))
            End Set
        End Property


    End Structure
    ''' <summary>
    ''' Delivery instruction acceptance. Unlike the DI request and reply layouts, it has no
    ''' INSTRUMENT_INFO, TradingMemberID or ClearingMemberID, and its Reserved block is 14 bytes
    ''' rather than 26.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
Public Structure DIACCEPTANCE
        'Quantity,ClientID,Reserved,UserReferenceText
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Four bytes right after the header.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public Quantity As Integer
        ''' <summary>
        ''' Offset 28, two bytes.
        ''' </summary>
        Public Account As Short
        ''' <summary>
        ''' Offsets 30 to 40.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        ''' <summary>
        ''' Offset 41.
        ''' </summary>
        Public EntryTime As Integer     'Entry time of DI
        ''' <summary>
        ''' Offset 45.
        ''' </summary>
        Public LastUpdateTime As Integer 'Last Update time of DI
        ''' <summary>
        ''' Offset 49, two bytes.
        ''' </summary>
        Public DIFlag As Short        'Flag indicating pay in / pay out
        ''' <summary>
        ''' Offset 51, two bytes.
        ''' </summary>
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 53, eight bytes.
        ''' </summary>
        Public DINumber As Long
        ''' <summary>
        ''' 14 bytes here, against 26 in the other DI layouts.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=14)> _
        Private _Reserved() As Byte
        ''' <summary>
        ''' Offsets 75 to 125.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 126.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 130, ending the 134 bytes.
        ''' </summary>
        Public ConfirmationTime As Integer

        ''' <summary>
        ''' The getter removes nulls and then trims spaces, so either filler reads back trimmed:
        ''' "C1" stored with nine spaces reads back as "C1".
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Space-filled to 11 bytes, with no forced null.
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' Fourteen bytes, space-filled. The getter trims the fill away.
        ''' </summary>
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                ' Space-filled to 14 bytes.
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(14 + 1).Remove(14))
            End Set
        End Property
        ''' <summary>
        ''' Space-filled to 51: 51 + 1 is 52, then Remove(51).
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1).Remove(51))
            End Set
        End Property


    End Structure
    ''' <summary>
    ''' 16 + 2 + 129 = 147 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure TriggeredAlertsHistory
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16, two bytes.
        ''' </summary>
        Public AlertType As Short
        ''' <summary>
        ''' Offsets 18 to 146.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _ErrorMessage() As Byte

        ''' <summary>
        ''' Null-filled to 129 bytes. The getter trims spaces only.
        ''' </summary>
        Public Property ErrorMessage() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ErrorMessage))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 129 bytes.
                _ErrorMessage = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' 16 + 2 + 4 + 129 = 151 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure ErrorCodesDownload
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16. This is a second error code besides the header's own ErrorCode at offset 6.
        ''' </summary>
        Public ErrorCode As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public LastUpdatedTime As Integer
        ''' <summary>
        ''' Offsets 22 to 150.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte

        ''' <summary>
        ''' Null-filled to 129 bytes. The getter trims spaces only.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' 16 + 2 + 4 + 2 + 4 × 8 + 4 + 257 + 2 + 4 = 323 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OIViolationsMsg
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16, two bytes.
        ''' </summary>
        Public AssetType As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public InstrumentIdentified As Integer
        ''' <summary>
        ''' Offset 22, two bytes.
        ''' </summary>
        Public Status As Short
        ''' <summary>
        ''' The four limits are 8-byte Doubles, read as they are with no scaling.
        ''' </summary>
        Public OIQtyLimit As Double
        ''' <summary>
        ''' Offset 32.
        ''' </summary>
        Public OIPerLimit As Double
        ''' <summary>
        ''' Offset 40.
        ''' </summary>
        Public EffectiveOILimit As Double
        ''' <summary>
        ''' Offset 48.
        ''' </summary>
        Public ActualOIQty As Double
        ''' <summary>
        ''' Offset 56.
        ''' </summary>
        Public LastUpdatedTime As Integer
        ''' <summary>
        ''' 256 characters plus one more byte: 257 in all.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=257)> _
        Private _Msg() As Byte
        ''' <summary>
        ''' Offset 317, two bytes.
        ''' </summary>
        Public InstrumentType As Short
        ''' <summary>
        ''' Offset 319, the last four bytes.
        ''' </summary>
        Public ExpiryDate As Integer
        ''' <summary>
        ''' Space-filled to 257: 257 + 1 is 258, and Remove(257) keeps 257. Reading goes through
        ''' Byte2String.
        ''' </summary>
        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal value As String)
                ' Space-filled to 257 bytes. Longer text is cut.
                _Msg = System.Text.Encoding.ASCII.GetBytes(value.PadRight(257 + 1).Remove(257))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 16 + 2 + 4 + 2 + 4 + 8 + 4 + 257 + 2 + 4 = 303 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OIAlertMsg
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16, two bytes.
        ''' </summary>
        Public AssetType As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public InstrumentIdentified As Integer
        ''' <summary>
        ''' Offset 22, two bytes.
        ''' </summary>
        Public AlertLvl As Short
        ''' <summary>
        ''' Offset 24, four bytes.
        ''' </summary>
        Public AlertPer As Integer
        ''' <summary>
        ''' Offset 28, a Double read as it is with no scaling.
        ''' </summary>
        Public UtilizedAlertPer As Double
        ''' <summary>
        ''' Offset 36.
        ''' </summary>
        Public LastUpdatedTime As Integer
        ''' <summary>
        ''' Offsets 40 to 296.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=257)> _
        Private _Msg() As Byte
        ''' <summary>
        ''' Offset 297, two bytes.
        ''' </summary>
        Public InstrumentType As Short
        ''' <summary>
        ''' Offset 299, the last four bytes.
        ''' </summary>
        Public ExpiryDate As Integer

        ''' <summary>
        ''' Same 257-byte, space-filled rule as OIViolationsMsg.Msg.
        ''' </summary>
        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal value As String)
                _Msg = System.Text.Encoding.ASCII.GetBytes(value.PadRight(257 + 1).Remove(257))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Order entry layout that names the instrument by its 4-byte identifier alone, right after the
    ''' header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
Public Structure ORDER_ENTRY_REQUEST_MM
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 152 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Four bytes at offset 16.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 20, two bytes.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Offset 22, two bytes.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 24. Five Integers run to offset 43, with no SessionID or order number in this
        ''' request.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public OrderQuantity As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        ''' <summary>
        ''' One byte at offset 44.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public OrderAttributes As ORDERATTRIBUTES
        ''' <summary>
        ''' Offset 45. CPBrokerID comes before LogonID here, the reverse of LATESTORDERSTATE.
        ''' </summary>
        Public CPBrokerID As Integer
        ''' <summary>
        ''' Offset 49.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offsets 53 to 78.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public stAccClInfo As ACCOUNTCLIENTINFORMATION
        ''' <summary>
        ''' Offsets 79 to 129.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
            Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 130, eight bytes.
        ''' </summary>
        Public TerminalInfo As ULong
        ''' <summary>
        ''' Offset 138.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _SLBMOrdIdentifier() As Byte

        ''' <summary>
        ''' Offset 139, two bytes.
        ''' </summary>
        Public StrategyID As Short
        ''' <summary>
        ''' Eight bytes, read as an unsigned ULong.
        ''' </summary>
        Public StrategyTriggerSegNo As ULong
        ''' <summary>
        ''' Offset 149, two bytes.
        ''' </summary>
        Public MktProtectionPer As Short
        ''' <summary>
        ''' Offset 151, the final byte.
        ''' </summary>
        Public SMPFOrdID As Byte

        ''' <summary>
        ''' The setter always ends the field in a null. A 60-character text keeps its first 50.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                ' 50 characters, space-filled, plus a null: 51 bytes, always terminated.
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50) & vbNullChar)
            End Set
        End Property

        ''' <summary>
        ''' Round trip: "Y" reads back "Y", and "" reads back "".
        ''' </summary>
        Public Property SLBMOrdIdentifier() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_SLBMOrdIdentifier).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' One character. An empty value becomes a single space.
                _SLBMOrdIdentifier = Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' A different order layout, with a full INSTRUMENT_INFO and a Double order number. It shares
    ''' no offsets with ORDER_ENTRY_REQUEST_MM past the header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
Public Structure ORDER_ENTRY_REQUEST_MM1
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 185 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
    Public INSTRUMENT_INFO As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 35. No SessionID follows, so the order number starts at 37.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Eight bytes, read as a Double.
        ''' </summary>
        Public ExchangeOrderNumber As Double
        ''' <summary>
        ''' Offset 45, two bytes.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 47. Nine Integers run to offset 82; there is no OrderEntryTime here.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public DisclosedQuantityRemaining As Integer
        Public PendingOrderQuantity As Integer
        Public OrderQuantity As Integer
        Public QuantityTradedToday As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 83.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES
        ''' <summary>
        ''' Offset 84.
        ''' </summary>
        Public CPBrokerID As Integer
        ''' <summary>
        ''' Offset 88.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 92.
        ''' </summary>
        Public TradingMemberID As Integer '#DT2229
        ''' <summary>
        ''' Offset 96.
        ''' </summary>
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' Offset 100, two bytes.
        ''' </summary>
        Public Account As Short
        ''' <summary>
        ''' Offsets 102 to 112.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        ''' <summary>
        ''' Offsets 113 to 163.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offsets 164 to 176.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _ParticipantID() As Byte
        ''' <summary>
        ''' Offset 177, eight bytes read as a Double.
        ''' </summary>
        Public TerminalInfo As Double 'IP ADDRESS 13Alphanumeric 8 Bytes 0 Binary 

        ''' <summary>
        ''' Round trip: "C1" is stored as C, 1, eight spaces and a null, and reads back as "C1".
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Ten characters, space-filled, plus a null: 11 bytes.
                _ClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10) & vbNullChar)
            End Set
        End Property

        ''' <summary>
        ''' Always null-terminated by the setter, and read through Byte2String.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50) & vbNullChar)
            End Set
        End Property

        ''' <summary>
        ''' Read through Byte2String, not by decoding and trimming as the other ParticipantID
        ''' getters do.
        ''' </summary>
        Public Property ParticipantID() As String
            Get
                Return Byte2String(_ParticipantID)
            End Get
            Set(ByVal value As String)
                ' Twelve characters, space-filled, plus a null: 13 bytes.
                _ParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12) & vbNullChar)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Order entry reply. SessionID, ExchangeOrderNumber and the two times appear where the request
    ''' has none, so from SessionID on the offsets differ from ORDER_ENTRY_REQUEST_MM.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderEntryConfirmation
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 172 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Four bytes at offset 16.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 20, two bytes.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Offset 22, two bytes.
        ''' </summary>
        Public SessionID As Short
        ''' <summary>
        ''' Eight bytes, read as an unsigned ULong.
        ''' </summary>
        Public ExchangeOrderNumber As ULong
        ''' <summary>
        ''' Offset 32, two bytes.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 34. Seven Integers run to offset 61.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public OrderQuantity As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderEntryTime As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 62.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public OrderAttributes As ORDERATTRIBUTES
        ''' <summary>
        ''' Offset 63.
        ''' </summary>
        Public CPBrokerID As Integer
        ''' <summary>
        ''' Offset 67.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offsets 71 to 96.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public stAccClInfo As ACCOUNTCLIENTINFORMATION
        ''' <summary>
        ''' Offsets 97 to 147.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
            Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Eight bytes, read as a ULong. OrderEntryRejection reads the same slot as a Double.
        ''' </summary>
        Public TerminalInfo As ULong
        ''' <summary>
        ''' Offset 156, after TerminalInfo at 148.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _SLBMOrdIdentifier() As Byte
        ''' <summary>
        ''' Offset 157, two bytes.
        ''' </summary>
        Public MktProtectionPer As Short
        ''' <summary>
        ''' Offset 159, eight bytes.
        ''' </summary>
        Public Reserverd As ULong
        ''' <summary>
        ''' Offset 167.
        ''' </summary>
        Public Reserverd2 As Integer
        ''' <summary>
        ''' Offset 171, the last byte.
        ''' </summary>
        Public SMPFOrdID As Byte

        ''' <summary>
        ''' Null-filled to 51 bytes, whereas the request layout ends this field in a null.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                ' Null-filled to 51 bytes.
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(52, vbNullChar).Remove(51))
            End Set
        End Property

        ''' <summary>
        ''' One character. An empty value is stored as a space.
        ''' </summary>
        Public Property SLBMOrdIdentifier() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_SLBMOrdIdentifier).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _SLBMOrdIdentifier = Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The same sequence of fields as OrderEntryConfirmation. TerminalInfo here is a Double over
    ''' the same eight bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
     Public Structure OrderEntryRejection
        ''' <summary>
        ''' Offsets 0 to 15. It is 172 bytes, the same as the confirmation.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        Public TypeofOrder As Short
        Public SessionID As Short
        ''' <summary>
        ''' Offset 24, eight bytes.
        ''' </summary>
        Public ExchangeOrderNumber As ULong
        ''' <summary>
        ''' Offset 32.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 34.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public OrderQuantity As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderEntryTime As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 62.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public OrderAttributes As ORDERATTRIBUTES
        Public CPBrokerID As Integer
        Public LogonID As Integer
        ''' <summary>
        ''' Offsets 71 to 96.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public stAccClInfo As ACCOUNTCLIENTINFORMATION
        ''' <summary>
        ''' Offsets 97 to 147.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
            Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Eight bytes, read as a Double.
        ''' </summary>
        Public TerminalInfo As Double
        ''' <summary>
        ''' Offset 156.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
        Private _SLBMOrdIdentifier() As Byte
        ''' <summary>
        ''' Offset 157.
        ''' </summary>
        Public MktProtectionPer As Short
        ''' <summary>
        ''' Offset 159.
        ''' </summary>
        Public Reserverd As ULong
        ''' <summary>
        ''' Offset 167.
        ''' </summary>
        Public Reserverd2 As Integer
        ''' <summary>
        ''' Offset 171, the last byte.
        ''' </summary>
        Public SMPFOrdID As Byte

        ''' <summary>
        ''' Null-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(52, vbNullChar).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' One character, space if empty.
        ''' </summary>
        Public Property SLBMOrdIdentifier() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_SLBMOrdIdentifier).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _SLBMOrdIdentifier = Text.Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Identifies the order by ExchangeOrderNumber. InstrumentIdentifier comes near the end of the
    ''' layout rather than after the header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure OrderModificationRequest
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 127 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16, two bytes.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Eight bytes at offset 18, after the 2-byte TypeofOrder.
        ''' </summary>
        Public ExchangeOrderNumber As ULong
        ''' <summary>
        ''' Offset 26. Seven Integers run to offset 53.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public OrderQuantity As Integer
        Public QuantityTradedToday As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 54.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public OrderAttributes As ORDERATTRIBUTES
        ''' <summary>
        ''' Offset 55.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offsets 59 to 109.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
            Private _UserReferenceText() As Byte
        ''' <summary>
        ''' A Short, followed by an 8-byte ULong.
        ''' </summary>
        Public StrategyID As Short
        ''' <summary>
        ''' Offset 112, eight bytes.
        ''' </summary>
        Public StrategyTriggerSeqNo As ULong
        ''' <summary>
        ''' Offset 120, two bytes.
        ''' </summary>
        Public MktProtectionPer As Short
        ''' <summary>
        ''' Placed after MktProtectionPer, not at the front.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 126, the final byte.
        ''' </summary>
        Public SMPFOrdID As Byte

        ''' <summary>
        ''' A 60-character text keeps its first 50, followed by the null.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal Value As String)
                ' 50 characters plus a null: 51 bytes, always terminated.
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50) & vbNullChar)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Same order of fields as the modification request up to _UserReferenceText; after that only
    ''' MktProtectionPer and SMPFOrdID follow.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderModificationConfirmation
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 113 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public ExchangeOrderNumber As ULong
        ''' <summary>
        ''' Offset 26.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public OrderQuantity As Integer
        Public QuantityTradedToday As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 54.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public OrderAttributes As ORDERATTRIBUTES
        ''' <summary>
        ''' Offset 55.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offsets 59 to 109.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
            Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 110, two bytes.
        ''' </summary>
        Public MktProtectionPer As Short
        ''' <summary>
        ''' Offset 112, the last byte.
        ''' </summary>
        Public SMPFOrdID As Byte

        ''' <summary>
        ''' Null-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal Value As String)
                ' Null-filled to 51 bytes.
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(52, vbNullChar).Remove(51))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Like the confirmation, but it ends at MktProtectionPer, with no SMPFOrdID byte.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
         Public Structure OrderModificationRejection
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 112 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Offset 18, eight bytes.
        ''' </summary>
        Public ExchangeOrderNumber As ULong
        Public DisclosedQuantity As Integer
        Public OrderQuantity As Integer
        Public QuantityTradedToday As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 54.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public OrderAttributes As ORDERATTRIBUTES
        Public LogonID As Integer
        ''' <summary>
        ''' Offsets 59 to 109.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
            Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 110, the last two bytes.
        ''' </summary>
        Public MktProtectionPer As Short

        ''' <summary>
        ''' Null-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(52, vbNullChar).Remove(51))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Carries three account, client and participant triples (original, old and new), each 2 + 11 +
    ''' 13 = 26 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
Public Structure TradeModificationRequest
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 202 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 35.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 39.
        ''' </summary>
        Public TradingMemberID As Integer '#DT2229
        ''' <summary>
        ''' Offset 43.
        ''' </summary>
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' Offset 47, eight bytes.
        ''' </summary>
        Public ExchangeOrderNumber As Long
        ''' <summary>
        ''' Offset 55.
        ''' </summary>
        Public TradeNumber As Integer
        ''' <summary>
        ''' Offset 59.
        ''' </summary>
        Public TradedTime As Integer
        ''' <summary>
        ''' Offset 63, two bytes.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' First triple: account, then the 11-byte client ID and the 13-byte participant ID.
        ''' </summary>
        Public OriginalAccount As Short
        ''' <summary>
        ''' Offsets 67 to 77.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _OriginalClientID() As Byte
        ''' <summary>
        ''' Offsets 78 to 90.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _OriginalParticipantID() As Byte
        ''' <summary>
        ''' Second triple, in the same shape.
        ''' </summary>
        Public OldAccount As Short
        ''' <summary>
        ''' Offsets 93 to 103.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _OldClientID() As Byte
        ''' <summary>
        ''' Offsets 104 to 116.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _OldParticipantID() As Byte
        ''' <summary>
        ''' Third triple, in the same shape.
        ''' </summary>
        Public NewAccount As Short
        ''' <summary>
        ''' Offsets 119 to 129.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _NewClientID() As Byte
        ''' <summary>
        ''' Offsets 130 to 142.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _NewParticipantID() As Byte
        ''' <summary>
        ''' Followed by InitiatedBy and InitiatedTime. The confirmation and rejection layouts
        ''' replace InitiatedTime with ReasonCode, RejectionReason and ConfirmationTime.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 194.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 198, the last four bytes.
        ''' </summary>
        Public InitiatedTime As Integer 'Initiated Time
        ''' <summary>
        ''' "C1" stored as C, 1 and nine nulls reads back as "C1", because nulls are removed before
        ''' trimming.
        ''' </summary>
        Public Property OriginalClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OriginalClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 11 bytes. The five ID setters below follow the same rule, with 13
                ' bytes for participant IDs.
                _OriginalClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' The getter trims spaces only, so the null fill is kept.
        ''' </summary>
        Public Property OriginalParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OriginalParticipantID))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 13 bytes.
                _OriginalParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' Same 11-byte rule as OriginalClientID.
        ''' </summary>
        Public Property OldClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OldClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _OldClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' Same 13-byte rule as OriginalParticipantID.
        ''' </summary>
        Public Property OldParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OldParticipantID))
            End Get
            Set(ByVal value As String)
                _OldParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' Same 11-byte rule.
        ''' </summary>
        Public Property NewClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_NewClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _NewClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' Same 13-byte rule.
        ''' </summary>
        Public Property NewParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_NewParticipantID))
            End Get
            Set(ByVal value As String)
                _NewParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' Same fields as TradeModificationRequest up to InitiatedBy.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
Public Structure TradeModificationConfirmation
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 333 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 35.
        ''' </summary>
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' Offset 47, eight bytes.
        ''' </summary>
        Public ExchangeOrderNumber As Long
        Public TradeNumber As Integer
        Public TradedTime As Integer
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 65, the first of the three account, client and participant triples.
        ''' </summary>
        Public OriginalAccount As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _OriginalClientID() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _OriginalParticipantID() As Byte
        ''' <summary>
        ''' Offset 91.
        ''' </summary>
        Public OldAccount As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _OldClientID() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _OldParticipantID() As Byte
        ''' <summary>
        ''' Offset 117.
        ''' </summary>
        Public NewAccount As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _NewClientID() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _NewParticipantID() As Byte
        ''' <summary>
        ''' Offsets 143 to 193.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 194.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Starts where the request has InitiatedTime, so the layouts diverge here.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 200 to 328.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 329, the last four bytes.
        ''' </summary>
        Public ConfirmationTime As Integer

        ''' <summary>
        ''' Nulls are removed before trimming.
        ''' </summary>
        Public Property OriginalClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OriginalClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _OriginalClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 13 bytes. The getter trims spaces only.
        ''' </summary>
        Public Property OriginalParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OriginalParticipantID))
            End Get
            Set(ByVal value As String)
                _OriginalParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property
        Public Property OldClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OldClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _OldClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property OldParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OldParticipantID))
            End Get
            Set(ByVal value As String)
                _OldParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property
        Public Property NewClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_NewClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _NewClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property NewParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_NewParticipantID))
            End Get
            Set(ByVal value As String)
                _NewParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property


        ''' <summary>
        ''' Null-filled to 129 bytes. The getter trims spaces only.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' Same layout as TradeModificationConfirmation.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
Public Structure TradeModificationRejection
        ''' <summary>
        ''' Offsets 0 to 15. The layout is 333 bytes, like the confirmation.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' Offset 47, eight bytes.
        ''' </summary>
        Public ExchangeOrderNumber As Long
        Public TradeNumber As Integer
        Public TradedTime As Integer
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 65.
        ''' </summary>
        Public OriginalAccount As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _OriginalClientID() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _OriginalParticipantID() As Byte
        ''' <summary>
        ''' Offset 91.
        ''' </summary>
        Public OldAccount As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _OldClientID() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _OldParticipantID() As Byte
        ''' <summary>
        ''' Offset 117.
        ''' </summary>
        Public NewAccount As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _NewClientID() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _NewParticipantID() As Byte
        ''' <summary>
        ''' Offsets 143 to 193.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 194.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 198, two bytes.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 200 to 328.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 329.
        ''' </summary>
        Public ConfirmationTime As Integer

        ''' <summary>
        ''' Nulls are removed before trimming.
        ''' </summary>
        Public Property OriginalClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OriginalClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _OriginalClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property OriginalParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OriginalParticipantID))
            End Get
            Set(ByVal value As String)
                _OriginalParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property
        Public Property OldClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OldClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _OldClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property OldParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_OldParticipantID))
            End Get
            Set(ByVal value As String)
                _OldParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property
        Public Property NewClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_NewClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _NewClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property NewParticipantID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_NewParticipantID))
            End Get
            Set(ByVal value As String)
                _NewParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 129 bytes.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Header, the 20-byte RESUBMITTRADESFORAPPROVAL, a status, 129 bytes of reason and a time.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
Public Structure ResubmitforApprovalRejection
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 171 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 35.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public ResubmitTradesForApproval As RESUBMITTRADESFORAPPROVAL
        ''' <summary>
        ''' Offset 36, two bytes.
        ''' </summary>
        Public Status As Short
        ''' <summary>
        ''' Offsets 38 to 166.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128 + 1)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 167, the last four bytes.
        ''' </summary>
        Public RejectionTime As Integer

        ''' <summary>
        ''' Null-filled to 129 bytes. The getter trims spaces only.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property

    End Structure


    ''' <summary>
    ''' The DI family shares fields up to InitiatedBy. Requests end with InitiatedTime. Replies
    ''' instead add ReasonCode, a 129-byte RejectionReason and ConfirmationTime.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIEntryRequest
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 169 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 35.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 39.
        ''' </summary>
        Public TradingMemberID As Integer '#DT2229 "TradingMemberID"
        ''' <summary>
        ''' Offset 43.
        ''' </summary>
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' Offset 47.
        ''' </summary>
        Public Quantity As Integer
        ''' <summary>
        ''' Offset 51, two bytes.
        ''' </summary>
        Public Account As Short
        ''' <summary>
        ''' Offsets 53 to 63.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        ''' <summary>
        ''' Offset 64.
        ''' </summary>
        Public EntryTime As Integer     'Entry time of DI
        ''' <summary>
        ''' Offset 68.
        ''' </summary>
        Public LastUpdateTime As Integer 'Last Update time of DI
        ''' <summary>
        ''' Offset 72, two bytes.
        ''' </summary>
        Public DIFlag As Short        'Flag indicating pay in / pay out
        ''' <summary>
        ''' Offset 74, two bytes.
        ''' </summary>
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 76, eight bytes.
        ''' </summary>
        Public DINumber As Long
        ''' <summary>
        ''' 26 bytes here, against 14 in DIACCEPTANCE.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _Reserved() As Byte
        ''' <summary>
        ''' Offsets 110 to 160.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
            Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Last field shared with the DI replies.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 165, the last four bytes.
        ''' </summary>
        Public InitiatedTime As Integer

        ''' <summary>
        ''' Null-filled to 11 bytes. Nulls are removed when reading.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' Read through Byte2String, while the reply layouts decode and trim this field.
        ''' </summary>
        Public Property Reserved() As String
            Get
                Return Byte2String(_Reserved)
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' DI reply: the request fields up to InitiatedBy, then reason and confirmation time.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIEntryConfirmation
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 300 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 35.
        ''' </summary>
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229 "TradingMemberID"
        Public ClearingMemberID As Integer
        Public Quantity As Integer
        ''' <summary>
        ''' Offset 51.
        ''' </summary>
        Public Account As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        Public EntryTime As Integer     'Entry time of DI
        Public LastUpdateTime As Integer 'Last Update time of DI
        Public DIFlag As Short        'Flag indicating pay in / pay out
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 76, eight bytes.
        ''' </summary>
        Public DINumber As Long
        ''' <summary>
        ''' Offsets 84 to 109.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _Reserved() As Byte
        ''' <summary>
        ''' Offsets 110 to 160.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 161.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Sits where the request has InitiatedTime.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 167 to 295.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 296, the last four bytes.
        ''' </summary>
        Public ConfirmationTime As Integer

        ''' <summary>
        ''' Null-filled to 11 bytes. Nulls are removed when reading.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 26 bytes. The getter trims spaces only.
        ''' </summary>
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 129 bytes.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Same layout as DIEntryConfirmation.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIEntryRejection
        ''' <summary>
        ''' Offsets 0 to 15. The layout is 300 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229 "TradingMemberID"
        Public ClearingMemberID As Integer
        Public Quantity As Integer
        Public Account As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        Public EntryTime As Integer     'Entry time of DI
        Public LastUpdateTime As Integer 'Last Update time of DI
        Public DIFlag As Short        'Flag indicating pay in / pay out
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 76, eight bytes.
        ''' </summary>
        Public DINumber As Long
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _Reserved() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 161.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 165, two bytes.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 167 to 295.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 296.
        ''' </summary>
        Public ConfirmationTime As Integer

        ''' <summary>
        ''' Null-filled to 11 bytes.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property

        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 129 bytes.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Same layout as DIEntryRequest.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIModificationRequest
        ''' <summary>
        ''' Offsets 0 to 15. The layout is 169 bytes, like DIEntryRequest.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 34.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229 "TradingMemberID"
        Public ClearingMemberID As Integer
        Public Quantity As Integer
        Public Account As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        Public EntryTime As Integer     'Entry time of DI
        Public LastUpdateTime As Integer 'Last Update time of DI
        Public DIFlag As Short        'Flag indicating pay in / pay out
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 76, eight bytes.
        ''' </summary>
        Public DINumber As Long
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _Reserved() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 161.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 165, the last four bytes.
        ''' </summary>
        Public InitiatedTime As Integer

        ''' <summary>
        ''' Null-filled to 11 bytes.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 26 bytes. Unlike DIEntryRequest, the getter decodes and trims rather than
        ''' calling Byte2String.
        ''' </summary>
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' Same layout as DIEntryConfirmation.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIModificationConfirmation
        ''' <summary>
        ''' Offsets 0 to 15, 300 bytes in all.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229 "TradingMemberID"
        Public ClearingMemberID As Integer
        Public Quantity As Integer
        Public Account As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        Public EntryTime As Integer     'Entry time of DI
        Public LastUpdateTime As Integer 'Last Update time of DI
        Public DIFlag As Short        'Flag indicating pay in / pay out
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 76.
        ''' </summary>
        Public DINumber As Long
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _Reserved() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 161.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 165.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 167 to 295.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 296.
        ''' </summary>
        Public ConfirmationTime As Integer

        ''' <summary>
        ''' Null-filled to 11 bytes.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property

        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 129 bytes.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Same layout as DIEntryConfirmation.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure DIModificationRejection
        ''' <summary>
        ''' Offsets 0 to 15, 300 bytes in all.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229 "TradingMemberID"
        Public ClearingMemberID As Integer
        Public Quantity As Integer
        Public Account As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        Public EntryTime As Integer     'Entry time of DI
        Public LastUpdateTime As Integer 'Last Update time of DI
        Public DIFlag As Short        'Flag indicating pay in / pay out
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 76.
        ''' </summary>
        Public DINumber As Long
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _Reserved() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 161.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 165.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 167 to 295.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 296.
        ''' </summary>
        Public ConfirmationTime As Integer

        ''' <summary>
        ''' Null-filled to 11 bytes.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property

        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 129 bytes.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' Same layout as DIEntryRequest.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure DICancelRequest
        ''' <summary>
        ''' Offsets 0 to 15, 169 bytes in all.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229 "TradingMemberID"
        Public ClearingMemberID As Integer
        Public Quantity As Integer
        Public Account As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        Public EntryTime As Integer     'Entry time of DI
        Public LastUpdateTime As Integer 'Last Update time of DI
        Public DIFlag As Short        'Flag indicating pay in / pay out
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 76.
        ''' </summary>
        Public DINumber As Long
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _Reserved() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 161.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 165.
        ''' </summary>
        Public InitiatedTime As Integer


        ''' <summary>
        ''' Null-filled to 11 bytes.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 26 bytes.
        ''' </summary>
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Same layout as DIEntryConfirmation.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure DICancelConfirmation
        ''' <summary>
        ''' Offsets 0 to 15, 300 bytes in all.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229 "TradingMemberID"
        Public ClearingMemberID As Integer
        Public Quantity As Integer
        Public Account As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        Public EntryTime As Integer     'Entry time of DI
        Public LastUpdateTime As Integer 'Last Update time of DI
        Public DIFlag As Short        'Flag indicating pay in / pay out
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 76.
        ''' </summary>
        Public DINumber As Long
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _Reserved() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 161.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 165.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 167 to 295.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 296.
        ''' </summary>
        Public ConfirmationTime As Integer

        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 129 bytes.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' Same layout as DIEntryConfirmation.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure DICancelRejection
        ''' <summary>
        ''' Offsets 0 to 15, 300 bytes in all.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229 "TradingMemberID"
        Public ClearingMemberID As Integer
        Public Quantity As Integer
        Public Account As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        Public EntryTime As Integer     'Entry time of DI
        Public LastUpdateTime As Integer 'Last Update time of DI
        Public DIFlag As Short        'Flag indicating pay in / pay out
        Public BuyOrSell As Short '01 =Buy,02 =Sell
        ''' <summary>
        ''' Offset 76.
        ''' </summary>
        Public DINumber As Long
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _Reserved() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offset 161.
        ''' </summary>
        Public InitiatedBy As Integer
        ''' <summary>
        ''' Offset 165.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 167 to 295.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 296.
        ''' </summary>
        Public ConfirmationTime As Integer

        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property Reserved() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                _Reserved = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1, vbNullChar).Remove(51))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 129 bytes.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property
    End Structure



    ''' <summary>
    ''' 16 + 1 + 16 + 37 + 2 + 39 × 39 = 1593 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure BROADCASTSERVERINFO
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

        ''' <summary>
        ''' One byte, so _ServerName starts at the odd offset 17.
        ''' </summary>
        Public Reserved1 As Byte
        ''' <summary>
        ''' Offsets 17 to 32.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)> _
        Private _ServerName() As Byte
        ''' <summary>
        ''' Offsets 33 to 69.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=37)> _
        Private _Reserved2() As Byte
        ''' <summary>
        ''' Two bytes that come before the record array.
        ''' </summary>
        Public MessageSize As Short
        ''' <summary>
        ''' A constant, so it takes no space in the layout. It only sizes the array below.
        ''' </summary>
        Public Const NoofRecords As Short = 39
        ''' <summary>
        ''' 39 records of 39 bytes each: 1521 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=NoofRecords)> _
        Private MessageData() As BCASTSERVERINFODETAILS

        ''' <summary>
        ''' Nulls are removed before trimming. "SRV" stored with 13 nulls reads back as "SRV".
        ''' </summary>
        Public Property ServerName() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_ServerName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Null-filled to 16 bytes.
                _ServerName = Text.Encoding.ASCII.GetBytes(value.PadRight(16 + 1, vbNullChar).Remove(16))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 37 bytes, and nulls are stripped when reading.
        ''' </summary>
        Public Property Reserved2() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved2).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _Reserved2 = Text.Encoding.ASCII.GetBytes(value.PadRight(37 + 1, vbNullChar).Remove(37))
            End Set
        End Property
    End Structure
#End Region

#Region "Additional Information Related Structures"


    ''' <summary>
    ''' Institutional trade reply. Its instrument block comes after the trade fields, not after the
    ''' header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure INSTITUTIONALTRADEACCEPTANCE
        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 285 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public TradingMemberID As Integer '#DT2229
        ''' <summary>
        ''' Offset 24, two bytes.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 26.
        ''' </summary>
        Public OrderPrice As Integer
        ''' <summary>
        ''' Offset 30.
        ''' </summary>
        Public QuantityTraded As Integer
        ''' <summary>
        ''' Offset 34, eight bytes.
        ''' </summary>
        Public OrderNumber As Long
        ''' <summary>
        ''' Offset 42.
        ''' </summary>
        Public TradeNumber As Integer
        ''' <summary>
        ''' Offset 46.
        ''' </summary>
        Public TradedPrice As Integer
        ''' <summary>
        ''' Offset 50.
        ''' </summary>
        Public TradedTime As Integer
        ''' <summary>
        ''' Offsets 54 to 72.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        ''' <summary>
        ''' Account, client and participant fields laid out inline rather than as an
        ''' ACCOUNTCLIENTINFORMATION.
        ''' </summary>
        Public Account As Short
        ''' <summary>
        ''' Offsets 75 to 85.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        ''' <summary>
        ''' Offsets 86 to 98.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _ParticipantID() As Byte

        ''' <summary>
        ''' Offset 99.
        ''' </summary>
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' Offset 103.
        ''' </summary>
        Public SpreadPrice As Integer '#DT2229
        ''' <summary>
        ''' Offset 107.
        ''' </summary>
        Public SpreadInstrumentIdentifier As Integer


        ''' <summary>
        ''' Null-filled through its property to 13 bytes, followed by 26 bytes of remarks.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _ParticipantClearingMemberID() As Byte
        ''' <summary>
        ''' Offsets 124 to 149.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
        Private _InstitutionalRemarks() As Byte
        ''' <summary>
        ''' Offset 150, two bytes.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 152 to 280.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128 + 1)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 281, the last four bytes.
        ''' </summary>
        Public ConfirmationTime As Integer

        ''' <summary>
        ''' Null-filled to 11 bytes. Nulls are removed when reading.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        ''' <summary>
        ''' Null-filled to 13 bytes. The getter trims spaces only.
        ''' </summary>
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property


        Public Property ParticipantClearingMemberID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParticipantClearingMemberID))
            End Get
            Set(ByVal value As String)
                _ParticipantClearingMemberID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 26 bytes.
        ''' </summary>
        Public Property InstitutionalRemarks() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_InstitutionalRemarks))
            End Get
            Set(ByVal value As String)
                _InstitutionalRemarks = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 129 bytes.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Same layout as INSTITUTIONALTRADEACCEPTANCE.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure INSTITUTIONALTRADEREJECTION
        ''' <summary>
        ''' Offsets 0 to 15, 285 bytes in all.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        Public LogonID As Integer
        Public TradingMemberID As Integer '#DT2229
        Public BuyOrSell As Short
        Public OrderPrice As Integer
        Public QuantityTraded As Integer
        ''' <summary>
        ''' Offset 34, eight bytes.
        ''' </summary>
        Public OrderNumber As Long
        Public TradeNumber As Integer
        Public TradedPrice As Integer
        Public TradedTime As Integer
        ''' <summary>
        ''' Offsets 54 to 72.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public INSTRUMENT_INFO As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 73.
        ''' </summary>
        Public Account As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
            Private _ClientID() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
            Private _ParticipantID() As Byte
        ''' <summary>
        ''' Offset 99.
        ''' </summary>
        Public ClearingMemberID As Integer
        Public SpreadPrice As Integer '#DT2229
        Public SpreadInstrumentIdentifier As Integer

        ''' <summary>
        ''' Offsets 111 to 123.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
            Private _ParticipantClearingMemberID() As Byte
        ''' <summary>
        ''' Offsets 124 to 149.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> _
            Private _InstitutionalRemarks() As Byte
        ''' <summary>
        ''' Offset 150.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 152 to 280.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
            Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offset 281.
        ''' </summary>
        Public ConfirmationTime As Integer
        ''' <summary>
        ''' Null-filled to 11 bytes.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _ClientID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1, vbNullChar).Remove(11))
            End Set
        End Property
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property

        Public Property ParticipantClearingMemberID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParticipantClearingMemberID))
            End Get
            Set(ByVal value As String)
                _ParticipantClearingMemberID = System.Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1, vbNullChar).Remove(13))
            End Set
        End Property

        Public Property InstitutionalRemarks() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_InstitutionalRemarks))
            End Get
            Set(ByVal value As String)
                _InstitutionalRemarks = System.Text.Encoding.ASCII.GetBytes(value.PadRight(26 + 1, vbNullChar).Remove(26))
            End Set
        End Property

        ''' <summary>
        ''' Null-filled to 129 bytes.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1, vbNullChar).Remove(129))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 16 + 8 + 4 + 4 + 4 + 51 = 87 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure NOTIFICATIONOFSTOPLOSSORDERTRIGGERED
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Eight bytes, read as an unsigned ULong.
        ''' </summary>
        Public OrderNumber As ULong
        ''' <summary>
        ''' Offset 24, a raw Integer with no scaling here.
        ''' </summary>
        Public OrderPrice As Integer
        ''' <summary>
        ''' Offset 28.
        ''' </summary>
        Public TriggerPrice As Integer
        ''' <summary>
        ''' Offset 32.
        ''' </summary>
        Public TriggerTime As Integer
        ''' <summary>
        ''' Offsets 36 to 86.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte

        ''' <summary>
        ''' Space-filled to 51 bytes, cut at 51 characters.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal Value As String)
                ' Space-filled to 51 bytes.
                _UserReferenceText = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51 + 1).Remove(51))
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' Full order image with a 129-byte rejection text. EXCHANGEORDERCANCELLATIONNOTIFICATION
    ''' further down carries only the order number, time and logon ID.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure EXCHANGEORDERCANCELLATIONNOTIFICATIONOld

        ''' <summary>
        ''' Offsets 0 to 15. The layout totals 322 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16, two bytes.
        ''' </summary>
        Public ReasonCode As Short
        ''' <summary>
        ''' Offsets 18 to 36.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INSTRUMENT_INFO As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 37.
        ''' </summary>
        Public TypeofOrder As Short
        ''' <summary>
        ''' Offset 39. The order number follows at 41.
        ''' </summary>
        Public SessionID As Short
        'Long Enhance change 
        Public ExchangeOrderNumber As Long
        ''' <summary>
        ''' Offset 49.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 51. Ten Integers run to offset 90.
        ''' </summary>
        Public DisclosedQuantity As Integer
        Public DisclosedQuantityRemaining As Integer
        Public PendingOrderQuantity As Integer
        Public OrderQuantity As Integer
        Public QuantityTradedToday As Integer
        Public OrderPrice As Integer
        Public TriggerPrice As Integer
        Public GoodTillDate As Integer
        Public OrderEntryTime As Integer
        Public OrderTime As Integer
        ''' <summary>
        ''' One byte at offset 91.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES
        ''' <summary>
        ''' Offset 92.
        ''' </summary>
        Public CPBrokerID As Integer
        ''' <summary>
        ''' Offset 96.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 100.
        ''' </summary>
        Public TradingMemberID As Integer '#DT2229
        ''' <summary>
        ''' Offset 104.
        ''' </summary>
        Public ClearingMemberID As Integer
        ''' <summary>
        ''' Offset 108, two bytes.
        ''' </summary>
        Public Account As Short
        ''' <summary>
        ''' Offsets 110 to 120.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> _
        Private _ClientID() As Byte
        ''' <summary>
        ''' Offsets 121 to 171.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> _
        Private _UserReferenceText() As Byte
        ''' <summary>
        ''' Offsets 172 to 300.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129)> _
        Private _RejectionReason() As Byte
        ''' <summary>
        ''' Offsets 301 to 313. TerminalInfo follows at 314.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13)> _
        Private _ParticipantID() As Byte
        ''' <summary>
        ''' Eight bytes, read as a signed Long.
        ''' </summary>
        Public TerminalInfo As Long

        ''' <summary>
        ''' Nulls are removed before trimming, so either filler reads back trimmed.
        ''' </summary>
        Public Property ClientID() As String
            Get
                Return Trim(Text.Encoding.ASCII.GetString(_ClientID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                ' Space-filled to 11 bytes. The three setters below also pad with spaces, not
                ' nulls.
                _ClientID = Text.Encoding.ASCII.GetBytes(value.PadRight(11 + 1).Remove(11))
            End Set
        End Property

        ''' <summary>
        ''' Space-filled to 51 bytes.
        ''' </summary>
        Public Property UserReferenceText() As String
            Get
                Return Byte2String(_UserReferenceText)
            End Get
            Set(ByVal value As String)
                _UserReferenceText = Text.Encoding.ASCII.GetBytes(value.PadRight(51 + 1).Remove(51))
            End Set
        End Property

        ''' <summary>
        ''' Space-filled to 129 bytes. The getter trims them away.
        ''' </summary>
        Public Property RejectionReason() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_RejectionReason))
            End Get
            Set(ByVal value As String)
                _RejectionReason = System.Text.Encoding.ASCII.GetBytes(value.PadRight(129 + 1).Remove(129))
            End Set
        End Property

        ''' <summary>
        ''' Space-filled to 13 bytes.
        ''' </summary>
        Public Property ParticipantID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ParticipantID))
            End Get
            Set(ByVal value As String)
                _ParticipantID = Text.Encoding.ASCII.GetBytes(value.PadRight(13 + 1).Remove(13))
            End Set
        End Property
    End Structure
#End Region

#Region "Message Broadcast Related Structures"

    ''' <summary>
    ''' Market picture broadcast of 243 bytes. Prices are scaled integers exposed as Single
    ''' properties, while quantities and TotalTradedValue are read as they are.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MARKETPICTURE
        ''' <summary>
        ''' Offsets 0 to 15. The broadcast header, not MSG_HDR_MCX.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_MCX
        ''' <summary>
        ''' One byte, so InstrumentIdentifier starts at the odd offset 17.
        ''' </summary>
        Public Reserved1 As Byte
        ''' <summary>
        ''' Offset 17. Pack=1 allows this four-byte field on an odd offset.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 21, one byte.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
            Private _Reserved2() As Byte
        ''' <summary>
        ''' Offset 22, one byte.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
            Private _IndexFlag() As Byte
        ''' <summary>
        ''' Offset 23.
        ''' </summary>
        Public TotalQuantityTraded As Integer
        ''' <summary>
        ''' This backing field holds the four bytes at this offset; the property beside it takes
        ''' none.
        ''' </summary>
        Private _LastTradedPrice As Integer
        ''' <summary>
        ''' Wire value / 100, as for ORDERBYPRICE: 250075 reads as 2500.75.
        ''' </summary>
        Public Property LastTradedPrice() As Single
            Get
                ' Integer division by 100 done in Double, then narrowed to Single on return.
                Return _LastTradedPrice / 100
            End Get
            Set(ByVal value As Single)
                ' 2500.75 × 100 is exactly 250075 in Single, stored as is. A value of 30000000
                ' scales to 3e9, beyond Integer, so CInt throws.
                _LastTradedPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 31.
        ''' </summary>
        Public LastTradedQuantity As Integer
        ''' <summary>
        ''' Offset 35.
        ''' </summary>
        Public LastTradeTime As Integer
        ''' <summary>
        ''' Offset 39, scaled by 100 like LastTradedPrice.
        ''' </summary>
        Private _AverageTradedPrice As Integer
        Public Property AverageTradedPrice() As Single
            Get
                ' Wire 100 reads as 1.
                Return _AverageTradedPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Rounds the scaled Single with CInt, ties to even.
                _AverageTradedPrice = CInt(value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Five 14-byte levels, 70 bytes in all. The array must hold five entries to marshal out.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> _
            Public BestBuys() As ORDERBYPRICE
        ''' <summary>
        ''' The five sell levels follow straight after the buy levels.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> _
            Public BestSells() As ORDERBYPRICE
        ''' <summary>
        ''' Eight-byte Doubles, with no scaling.
        ''' </summary>
        Public TotalBuyQuantity As Double
        ''' <summary>
        ''' Offset 191. TotalBuyQuantity sits at 183.
        ''' </summary>
        Public TotalSellQuantity As Double
        ''' <summary>
        ''' Two reserved bytes between the quantities and the scaled prices.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> _
            Private _Reserved3() As Byte
        ''' <summary>
        ''' Offset 201.
        ''' </summary>
        Private _ClosePrice As Integer
        Public Property ClosePrice() As Single
            Get
                ' Wire 201 reads as 2.01.
                Return _ClosePrice / 100
            End Get
            Set(ByVal value As Single)
                ' Scales by 100 and rounds with CInt.
                _ClosePrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 205.
        ''' </summary>
        Private _OpenPrice As Integer
        Public Property OpenPrice() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _OpenPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _OpenPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 209.
        ''' </summary>
        Private _HighPrice As Integer
        Public Property HighPrice() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _HighPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _HighPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 213.
        ''' </summary>
        Private _LowPrice As Integer
        Public Property LowPrice() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _LowPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _LowPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Two bytes. MARKETPICTURECurr1 and MARKETPICTURECurr call this slot Reserved4.
        ''' </summary>
        Public BuyBackIndicatorFlag As Short
        ''' <summary>
        ''' Four bytes, with no MarshalAs attribute needed for a nested structure.
        ''' </summary>
        Public OpenInterest As OPENINTERESTDETAILS
        ''' <summary>
        ''' Offset 223. OpenInterest takes 219 to 222.
        ''' </summary>
        Public TotalTrades As Integer
        ''' <summary>
        ''' Offset 227.
        ''' </summary>
        Private _HighestPriceEver As Integer
        Public Property HighestPriceEver() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _HighestPriceEver / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _HighestPriceEver = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 231.
        ''' </summary>
        Private _LowestPriceEver As Integer
        Public Property LowestPriceEver() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _LowestPriceEver / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _LowestPriceEver = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Unlike the prices, this Double is read as it is, without division by 100.
        ''' </summary>
        Public TotalTradedValue As Double


        ''' <summary>
        ''' One byte, decoded and trimmed.
        ''' </summary>
        Public Property Reserved2() As String
            Get
                ' A stored space reads back as "".
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal value As String)
                ' One character. An empty value is stored as a space.
                _Reserved2 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(1 + 1).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' One character. ToString prints what this returns, so _IndexFlag must be set first.
        ''' </summary>
        Public Property IndexFlag() As String
            Get
                ' A stored space reads back as "".
                Return Trim(System.Text.Encoding.ASCII.GetString(_IndexFlag))
            End Get
            Set(ByVal Value As String)
                ' Keeps the first character only.
                _IndexFlag = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(1 + 1).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' Two bytes, space-filled.
        ''' </summary>
        Public Property Reserved3() As String
            Get
                ' Spaces are trimmed away when reading.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved3))
            End Get
            Set(ByVal value As String)
                ' Keeps the first two characters.
                _Reserved3 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2 + 1).Remove(2))
            End Set
        End Property

        ''' <summary>
        ''' Prices are printed after division by 100.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' BCAST_HEADER prints three columns, so the instrument identifier is the fourth.
            Dim sbLine As New System.Text.StringBuilder
            ' IndexFlag goes through its getter, so _IndexFlag must be set before ToString runs.
            sbLine.Append(BCAST_HEADER.ToString).Append(",").Append(InstrumentIdentifier).Append(",").Append(IndexFlag).Append(",")
            sbLine.Append(TotalQuantityTraded).Append(",").Append(LastTradedPrice).Append(",").Append(LastTradedQuantity).Append(",")
            ' Each side of the book appears as one braced list, with commas inside the braces.
            sbLine.Append(LastTradeTime).Append(",").Append(LevelsStr(BestBuys)).Append(",").Append(LevelsStr(BestSells)).Append(",")
            ' Doubles and Singles go through Append, so their decimal mark follows the current
            ' culture.
            sbLine.Append(TotalBuyQuantity).Append(",").Append(TotalSellQuantity).Append(",").Append(ClosePrice).Append(",")
            sbLine.Append(OpenPrice).Append(",").Append(HighPrice).Append(",").Append(LowPrice).Append(",").Append(BuyBackIndicatorFlag).Append(",")
            ' OpenInterest prints through Conv2Str.
            sbLine.Append(OpenInterest.ToString).Append(",").Append(TotalTrades).Append(",").Append(HighestPriceEver).Append(",")
            ' TotalTradedValue prints raw, with no division by 100.
            sbLine.Append(LowestPriceEver).Append(",").Append(TotalTradedValue)
            Return sbLine.ToString
        End Function

        ''' <summary>
        ''' Lists the depth levels in braces, each level printed through its own ToString.
        ''' </summary>
        Private Shared Function LevelsStr(ByVal levels() As ORDERBYPRICE) As String
            ' One builder collects the whole braced list.
            Dim sbLine As New System.Text.StringBuilder
            sbLine.Append("{")
            ' A Nothing array yields "{}", so ToString works before the arrays are set.
            If levels IsNot Nothing Then
                For Each level As ORDERBYPRICE In levels
                    ' One level prints "100,1234.5,3,0," including the trailing comma.
                    sbLine.Append(level.ToString).Append(",")
                Next
            End If
            ' The brace closes even when no level was appended.
            sbLine.Append("}")
            Return sbLine.ToString
        End Function

    End Structure

    ''' <summary>
    ''' The same 243-byte layout as MARKETPICTURE. Reserved4 takes the place of
    ''' BuyBackIndicatorFlag, and OPENINTERESTDETAILSCurr supplies the open interest.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MARKETPICTURECurr1
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public Reserved1 As Byte
        ''' <summary>
        ''' Offset 17.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
            Private _Reserved2() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
            Private _IndexFlag() As Byte
        ''' <summary>
        ''' Offset 23.
        ''' </summary>
        Public TotalQuantityTraded As Integer
        ''' <summary>
        ''' Offset 27.
        ''' </summary>
        Private _LastTradedPrice As Integer
        Public Property LastTradedPrice() As Single
            Get
                ' Wire 250075 reads as 2500.75.
                Return _LastTradedPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Scales by 100 and rounds with CInt.
                _LastTradedPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 31.
        ''' </summary>
        Public LastTradedQuantity As Integer
        ''' <summary>
        ''' Offset 35.
        ''' </summary>
        Public LastTradeTime As Integer
        ''' <summary>
        ''' Offset 39.
        ''' </summary>
        Private _AverageTradedPrice As Integer
        Public Property AverageTradedPrice() As Single
            Get
                ' Same scaling as LastTradedPrice.
                Return _AverageTradedPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as LastTradedPrice.
                _AverageTradedPrice = CInt(value * 100)
            End Set
        End Property

        ''' <summary>
        ''' Offsets 43 to 112.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> _
            Public BestBuys() As ORDERBYPRICE
        ''' <summary>
        ''' Offsets 113 to 182.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> _
            Public BestSells() As ORDERBYPRICE
        ''' <summary>
        ''' Offset 183.
        ''' </summary>
        Public TotalBuyQuantity As Double
        ''' <summary>
        ''' Offset 191.
        ''' </summary>
        Public TotalSellQuantity As Double
        ''' <summary>
        ''' Offsets 199 to 200.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> _
            Private _Reserved3() As Byte
        ''' <summary>
        ''' Offset 201.
        ''' </summary>
        Private _ClosePrice As Integer
        Public Property ClosePrice() As Single
            Get
                ' Wire divided by 100.
                Return _ClosePrice / 100
            End Get
            Set(ByVal value As Single)
                ' Scales by 100 and rounds with CInt.
                _ClosePrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 205.
        ''' </summary>
        Private _OpenPrice As Integer
        Public Property OpenPrice() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _OpenPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _OpenPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 209.
        ''' </summary>
        Private _HighPrice As Integer
        Public Property HighPrice() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _HighPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _HighPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 213.
        ''' </summary>
        Private _LowPrice As Integer
        Public Property LowPrice() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _LowPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _LowPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' The same two bytes that MARKETPICTURE names BuyBackIndicatorFlag.
        ''' </summary>
        Public Reserved4 As Short
        ''' <summary>
        ''' Four bytes, the same size as OPENINTERESTDETAILS.
        ''' </summary>
        Public OpenInterest As OPENINTERESTDETAILSCurr
        ''' <summary>
        ''' Offset 223.
        ''' </summary>
        Public TotalTrades As Integer
        ''' <summary>
        ''' Offset 227.
        ''' </summary>
        Private _HighestPriceEver As Integer
        Public Property HighestPriceEver() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _HighestPriceEver / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _HighestPriceEver = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 231.
        ''' </summary>
        Private _LowestPriceEver As Integer
        Public Property LowestPriceEver() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _LowestPriceEver / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _LowestPriceEver = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 235, the last eight bytes.
        ''' </summary>
        Public TotalTradedValue As Double


        ''' <summary>
        ''' One byte.
        ''' </summary>
        Public Property Reserved2() As String
            Get
                ' A stored space reads back as "".
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal value As String)
                ' Keeps the first character only.
                _Reserved2 = Text.Encoding.ASCII.GetBytes(value.PadRight(1 + 1).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' One character.
        ''' </summary>
        Public Property IndexFlag() As String
            Get
                ' A stored space reads back as "".
                Return Trim(System.Text.Encoding.ASCII.GetString(_IndexFlag))
            End Get
            Set(ByVal Value As String)
                ' Keeps the first character only.
                _IndexFlag = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(1 + 1).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' Two bytes.
        ''' </summary>
        Public Property Reserved3() As String
            Get
                ' Spaces are trimmed away when reading.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved3))
            End Get
            Set(ByVal value As String)
                ' Keeps the first two characters.
                _Reserved3 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2 + 1).Remove(2))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' The same byte layout again, built from BCAST_HEADER_MCXCurr and ORDERBYPRICECurr.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MARKETPICTURECurr

        ''' <summary>
        ''' Identical in size to BCAST_HEADER_MCX, so the offsets below match MARKETPICTURE.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_MCXCurr
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public Reserved1 As Byte
        ''' <summary>
        ''' Offset 17.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
            Private _Reserved2() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
            Private _IndexFlag() As Byte
        ''' <summary>
        ''' Offset 23.
        ''' </summary>
        Public TotalQuantityTraded As Integer
        ''' <summary>
        ''' Offset 27.
        ''' </summary>
        Private _LastTradedPrice As Integer
        Public Property LastTradedPrice() As Single
            Get
                ' Wire divided by 100.
                Return _LastTradedPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Scales by 100 and rounds with CInt.
                _LastTradedPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 31.
        ''' </summary>
        Public LastTradedQuantity As Integer
        ''' <summary>
        ''' Offset 35.
        ''' </summary>
        Public LastTradeTime As Integer
        ''' <summary>
        ''' Offset 39.
        ''' </summary>
        Private _AverageTradedPrice As Integer
        Public Property AverageTradedPrice() As Single
            Get
                ' Same scaling as LastTradedPrice.
                Return _AverageTradedPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as LastTradedPrice.
                _AverageTradedPrice = CInt(value * 100)
            End Set
        End Property

        ''' <summary>
        ''' 14 bytes per level, as in ORDERBYPRICE.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> _
            Public BestBuys() As ORDERBYPRICECurr
        ''' <summary>
        ''' Offsets 113 to 182.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> _
            Public BestSells() As ORDERBYPRICECurr
        ''' <summary>
        ''' Offset 183.
        ''' </summary>
        Public TotalBuyQuantity As Double
        ''' <summary>
        ''' Offset 191.
        ''' </summary>
        Public TotalSellQuantity As Double
        ''' <summary>
        ''' Offsets 199 to 200.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> _
            Private _Reserved3() As Byte
        ''' <summary>
        ''' Offset 201.
        ''' </summary>
        Private _ClosePrice As Integer
        Public Property ClosePrice() As Single
            Get
                ' Wire divided by 100.
                Return _ClosePrice / 100
            End Get
            Set(ByVal value As Single)
                ' Scales by 100 and rounds with CInt.
                _ClosePrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 205.
        ''' </summary>
        Private _OpenPrice As Integer
        Public Property OpenPrice() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _OpenPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _OpenPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 209.
        ''' </summary>
        Private _HighPrice As Integer
        Public Property HighPrice() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _HighPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _HighPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 213.
        ''' </summary>
        Private _LowPrice As Integer
        Public Property LowPrice() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _LowPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _LowPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offsets 217 to 218.
        ''' </summary>
        Public Reserved4 As Short
        ''' <summary>
        ''' Offsets 219 to 222.
        ''' </summary>
        Public OpenInterest As OPENINTERESTDETAILSCurr
        ''' <summary>
        ''' Offset 223.
        ''' </summary>
        Public TotalTrades As Integer
        ''' <summary>
        ''' Offset 227.
        ''' </summary>
        Private _HighestPriceEver As Integer
        Public Property HighestPriceEver() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _HighestPriceEver / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _HighestPriceEver = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 231.
        ''' </summary>
        Private _LowestPriceEver As Integer
        Public Property LowestPriceEver() As Single
            Get
                ' Same scaling as ClosePrice.
                Return _LowestPriceEver / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as ClosePrice.
                _LowestPriceEver = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 235, the last eight bytes.
        ''' </summary>
        Public TotalTradedValue As Double

        ''' <summary>
        ''' One byte.
        ''' </summary>
        Public Property Reserved2() As String
            Get
                ' A stored space reads back as "".
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal value As String)
                ' Keeps the first character only.
                _Reserved2 = Text.Encoding.ASCII.GetBytes(value.PadRight(1 + 1).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' One character.
        ''' </summary>
        Public Property IndexFlag() As String
            Get
                ' A stored space reads back as "".
                Return Trim(System.Text.Encoding.ASCII.GetString(_IndexFlag))
            End Get
            Set(ByVal Value As String)
                ' Keeps the first character only.
                _IndexFlag = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(1 + 1).Remove(1))
            End Set
        End Property

        ''' <summary>
        ''' Two bytes.
        ''' </summary>
        Public Property Reserved3() As String
            Get
                ' Spaces are trimmed away when reading.
                Return Trim(System.Text.Encoding.ASCII.GetString(_Reserved3))
            End Get
            Set(ByVal value As String)
                ' Keeps the first two characters.
                _Reserved3 = System.Text.Encoding.ASCII.GetBytes(value.PadRight(2 + 1).Remove(2))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' 14 bytes, like ORDERBYPRICE, but the trailing Short is Reserved.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
  Public Structure ORDERBYPRICECurr
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public Quantity As Integer
        ''' <summary>
        ''' Offset 4, scaled by 100.
        ''' </summary>
        Private _OrderPrice As Integer ' * 100
        ''' <summary>
        ''' Same scaling as ORDERBYPRICE.OrderPrice.
        ''' </summary>
        Public Property OrderPrice() As Single
            Get
                ' Wire 123450 reads as 1234.5.
                Return _OrderPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Rounds with CInt, ties to even.
                _OrderPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 8.
        ''' </summary>
        Public NoOfOrders As Integer
        ''' <summary>
        ''' Takes the two bytes that ORDERBYPRICE names BuyBackIndicator.
        ''' </summary>
        Public Reserved As Short


    End Structure

    ''' <summary>
    ''' Also 243 bytes, but here the prices are raw Integers, not scaled Singles. The ten levels of
    ''' OrderByPriceMD cover the 140 bytes that MARKETPICTURE splits into BestBuys and BestSells, so
    ''' entries 0 to 4 line up with BestBuys and entries 5 to 9 with BestSells.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MARKETPICTUREMCXold

        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BroadcastMessageHeader As BCAST_HEADER_MCX
        ''' <summary>
        ''' One reserved byte, kept as an array, where MARKETPICTURE uses a Byte field.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
            Private _Reserved1() As Byte
        ''' <summary>
        ''' Offset 17.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
            Private _Reserved2() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1)> _
            Private _IndexFlag() As Byte
        ''' <summary>
        ''' Offset 23.
        ''' </summary>
        Public TotalQuantityTraded As Integer
        ''' <summary>
        ''' Raw wire integer: 250075 stays 250075 here, with no division by 100.
        ''' </summary>
        Public LastTradedPrice As Integer
        ''' <summary>
        ''' Offset 31.
        ''' </summary>
        Public LastTradedQuantity As Integer
        ''' <summary>
        ''' Offset 35.
        ''' </summary>
        Public LastTradeTime As Integer
        ''' <summary>
        ''' Offset 39, a raw Integer.
        ''' </summary>
        Public AverageTradedPrice As Integer

        ''' <summary>
        ''' Ten 14-byte levels starting at offset 43.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> _
        Public OrderByPriceMD() As ORDERBYPRICE
        ''' <summary>
        ''' Offset 183, after the 140-byte array.
        ''' </summary>
        Public TotalBuyQuantity As Double
        ''' <summary>
        ''' Offset 191.
        ''' </summary>
        Public TotalSellQuantity As Double
        ''' <summary>
        ''' Offsets 199 to 200.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> _
            Private _Reserved3() As Byte
        ''' <summary>
        ''' Offset 201, a raw Integer with no division by 100.
        ''' </summary>
        Public ClosePrice As Integer
        ''' <summary>
        ''' Offset 205.
        ''' </summary>
        Public OpenPrice As Integer
        ''' <summary>
        ''' Offset 209.
        ''' </summary>
        Public HighPrice As Integer
        ''' <summary>
        ''' Offset 213.
        ''' </summary>
        Public LowPrice As Integer
        ''' <summary>
        ''' Offsets 217 to 218, where MARKETPICTURE has BuyBackIndicatorFlag.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> _
            Private _Reserved4() As Byte
        ''' <summary>
        ''' Offsets 219 to 222.
        ''' </summary>
        Public OpenInterestDetails As OPENINTERESTDETAILS
        ''' <summary>
        ''' Offset 223.
        ''' </summary>
        Public TotalTrades As Integer
        ''' <summary>
        ''' Offset 227.
        ''' </summary>
        Public HighestPriceEver As Integer
        ''' <summary>
        ''' Offset 231.
        ''' </summary>
        Public LowestPriceEver As Integer
        ''' <summary>
        ''' Offset 235, the last eight bytes.
        ''' </summary>
        Public TotalTradedValue As Double

        ''' <summary>
        ''' One character, space if empty.
        ''' </summary>
        Public Property IndexFlag() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_IndexFlag))
            End Get
            Set(ByVal Value As String)
                _IndexFlag = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(1 + 1).Remove(1))
            End Set
        End Property


    End Structure
    ''' <summary>
    ''' 16 + 2 + 38 + 2 + 16 + 4 + 8 + 12 + 5 + 36 + 2 = 141 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MARKETCLOSESTATISTICS
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_MCX
        ''' <summary>
        ''' Two reserved bytes between the header and the instrument block.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> _
            Private _Reserved() As Byte
        ''' <summary>
        ''' Offsets 18 to 55.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BCAST_INSTRUMENT_INFO As BCAST_INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 56, two bytes.
        ''' </summary>
        Public Reserved1 As Short
        ''' <summary>
        ''' Scaled by 100, like the market picture prices.
        ''' </summary>
        Private _OpenPrice As Integer
        ''' <summary>
        ''' Offset 58. Wire 150000 reads as 1500.
        ''' </summary>
        Public Property OpenPrice() As Single
            Get
                ' Wire divided by 100.
                Return _OpenPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Scales by 100 and rounds with CInt.
                _OpenPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 62.
        ''' </summary>
        Private _HighPrice As Integer
        Public Property HighPrice() As Single
            Get
                ' Same scaling as OpenPrice.
                Return _HighPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as OpenPrice.
                _HighPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 66.
        ''' </summary>
        Private _LowPrice As Integer
        Public Property LowPrice() As Single
            Get
                ' Same scaling as OpenPrice.
                Return _LowPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as OpenPrice.
                _LowPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 70.
        ''' </summary>
        Private _ClosePrice As Integer
        Public Property ClosePrice() As Single
            Get
                ' Same scaling as OpenPrice.
                Return _ClosePrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as OpenPrice.
                _ClosePrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 74.
        ''' </summary>
        Public TotalQuantityTraded As Integer
        ''' <summary>
        ''' Eight-byte Long scaled by 100, read back as a Double: 1234567 gives 12345.67. CLng in
        ''' the setter rounds to the nearest integer, ties going to the even one.
        ''' </summary>
        Private _TotalValueTraded As Long
        ''' <summary>
        ''' Double carries about 15 significant digits, so large traded values survive the division
        ''' unchanged.
        ''' </summary>
        Public Property TotalValueTraded() As Double
            Get
                ' Long divided by Integer 100 gives a Double.
                Return _TotalValueTraded / 100
            End Get
            Set(ByVal value As Double)
                ' Scales by 100. CLng throws OverflowException past the Long range.
                _TotalValueTraded = CLng(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 86.
        ''' </summary>
        Private _PreviousDaysClosePrice As Integer
        Public Property PreviousDaysClosePrice() As Single
            Get
                ' Same scaling as OpenPrice.
                Return _PreviousDaysClosePrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as OpenPrice.
                _PreviousDaysClosePrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 90.
        ''' </summary>
        Private _HighestPriceEver As Integer
        Public Property HighestPriceEver() As Single
            Get
                ' Same scaling as OpenPrice.
                Return _HighestPriceEver / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as OpenPrice.
                _HighestPriceEver = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 94.
        ''' </summary>
        Private _LowestPriceEver As Integer
        Public Property LowestPriceEver() As Single
            Get
                ' Same scaling as OpenPrice.
                Return _LowestPriceEver / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as OpenPrice.
                _LowestPriceEver = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Five reserved bytes, so InstrumentIdentifier starts at offset 103.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)> _
            Private _Reserved2() As Byte
        ''' <summary>
        ''' Offset 103.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 107.
        ''' </summary>
        Public Reserved3 As Integer
        ''' <summary>
        ''' Offset 111.
        ''' </summary>
        Public LastUpdateTime As Integer
        ''' <summary>
        ''' Offset 115.
        ''' </summary>
        Public TotalTrades As Integer
        ''' <summary>
        ''' Offset 119.
        ''' </summary>
        Public CurrentOpenInterest As Integer
        ''' <summary>
        ''' Offset 123.
        ''' </summary>
        Public HighestEverOpenInterest As Integer
        ''' <summary>
        ''' Offset 127.
        ''' </summary>
        Public LowestEverOpenInterest As Integer
        ''' <summary>
        ''' Offset 131.
        ''' </summary>
        Private _AverageTradedPrice As Integer
        Public Property AverageTradedPrice() As Single
            Get
                ' Same scaling as OpenPrice.
                Return _AverageTradedPrice / 100
            End Get
            Set(ByVal value As Single)
                ' Same rounding rule as OpenPrice.
                _AverageTradedPrice = CInt(value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Offset 135.
        ''' </summary>
        Public DateofMarketStatistics As Integer
        ''' <summary>
        ''' Last field, at offset 139.
        ''' </summary>
        Public SessionID As Short

        ''' <summary>
        ''' Two bytes.
        ''' </summary>
        Public Property Reserved() As String
            Get
                ' Spaces are trimmed away when reading.
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                ' Keeps the first two characters.
                _Reserved = Text.Encoding.ASCII.GetBytes(value.PadRight(2 + 1).Remove(2))
            End Set
        End Property


        ''' <summary>
        ''' Five bytes.
        ''' </summary>
        Public Property Reserved2() As String
            Get
                ' Spaces are trimmed away when reading.
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved2))
            End Get
            Set(ByVal value As String)
                ' Keeps the first five characters.
                _Reserved2 = Text.Encoding.ASCII.GetBytes(value.PadRight(5 + 1).Remove(5))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' 16 + 12 + 34 + 2 + 240 = 304 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
       Public Structure EXCHANGEMESSAGES
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_MCX
        ''' <summary>
        ''' Offsets 16 to 27.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> _
            Private _Reserved() As Byte
        ''' <summary>
        ''' Offsets 28 to 61.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=34)> _
            Private _Reserved1() As Byte
        ''' <summary>
        ''' Two bytes just before the 240-byte text.
        ''' </summary>
        Public MessageLength As Short
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=240)> _
            Private _Message() As Byte

        ''' <summary>
        ''' Twelve bytes.
        ''' </summary>
        Public Property Reserved() As String
            Get
                ' Spaces are trimmed away when reading.
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved))
            End Get
            Set(ByVal value As String)
                ' Space-filled to 12 bytes.
                _Reserved = Text.Encoding.ASCII.GetBytes(value.PadRight(12 + 1).Remove(12))
            End Set
        End Property
        ''' <summary>
        ''' Thirty-four bytes.
        ''' </summary>
        Public Property Reserved1() As String
            Get
                ' Spaces are trimmed away when reading.
                Return Trim(Text.Encoding.ASCII.GetString(_Reserved1))
            End Get

            Set(ByVal value As String)
                ' Space-filled to 34 bytes.
                _Reserved1 = Text.Encoding.ASCII.GetBytes(value.PadRight(34 + 1).Remove(34))
            End Set
        End Property


        ''' <summary>
        ''' Offsets 64 to 303.
        ''' </summary>
        Public Property Message() As String
            Get
                ' The getter decodes all 240 bytes; MessageLength is not used to cut it.
                Return Trim(Text.Encoding.ASCII.GetString(_Message))
            End Get

            Set(ByVal value As String)
                ' Space-filled to 240 bytes. Text beyond 240 characters is cut.
                _Message = Text.Encoding.ASCII.GetBytes(value.PadRight(240 + 1).Remove(240))
            End Set
        End Property

    End Structure
#End Region

#Region "Exchange Initiated Messages"


    ''' <summary>
    ''' 16 + 2 + 4 + 4 + 4 = 30 bytes. The prices are raw Integers, with no scaling in this
    ''' structure.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure CHANGEOFDAILYPRICERANGENOTIFICATION
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16, two bytes.
        ''' </summary>
        Public Reserved As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public InstrumentIdentified As Integer
        ''' <summary>
        ''' Raw wire integer.
        ''' </summary>
        Public LowPrice As Integer
        ''' <summary>
        ''' Offset 26.
        ''' </summary>
        Public HighPrice As Integer
    End Structure

    ''' <summary>
    ''' The same body as CHANGEOFDAILYPRICERANGENOTIFICATION, behind the broadcast header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
     Public Structure DPRChangeBCast
        ''' <summary>
        ''' Offsets 0 to 15, the broadcast header.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public Reserved As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public InstrumentIdentified As Integer
        ''' <summary>
        ''' Offset 22.
        ''' </summary>
        Public LowPrice As Integer
        ''' <summary>
        ''' Offset 26.
        ''' </summary>
        Public HighPrice As Integer
    End Structure

    ''' <summary>
    ''' No header: four Integers, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure DPRNotification
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public ExchangeTimeStamp As Integer
        ''' <summary>
        ''' Offset 4.
        ''' </summary>
        Public InstrumentIdentified As Integer
        ''' <summary>
        ''' Offset 8.
        ''' </summary>
        Public LowPrice As Integer
        ''' <summary>
        ''' Offset 12.
        ''' </summary>
        Public HighPrice As Integer
    End Structure

    ''' <summary>
    ''' Header plus a 4-byte count: 20 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure ENDOFMARGINCHANGENOTIFICATION
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public NumberofRecordsUpdated As Integer

    End Structure


    ''' <summary>
    ''' 16 + 8 + 4 + 4 = 32 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure EXCHANGEORDERCANCELLATIONNOTIFICATION
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16, a signed Long.
        ''' </summary>
        Public ExchangeOrderNumber As Long
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public OrderTime As Integer
        ''' <summary>
        ''' Offset 28.
        ''' </summary>
        Public LogonID As Integer

    End Structure

    ''' <summary>
    ''' Only the 16-byte header; the message code alone says what it is.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure EndOfErrorCodesDownload
        ''' <summary>
        ''' The whole 16-byte structure.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
    End Structure

    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure EndOfGroupLevelHaltDownload
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
    End Structure
    ''' <summary>
    ''' The header plus a four-byte count, 20 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure EndOfTriggeredAlertHistory
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public MessageCount As Integer
    End Structure

    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure EndofMessageDownloadResponse
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

    End Structure


    ''' <summary>
    ''' The header plus a four-byte time, 20 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure ErrorCodesDownloadRequest
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public LastUpdatedTime As Integer
    End Structure

    ''' <summary>
    ''' 16 + 2 + 2 + 4 = 24 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure GroupLevelHaltInfo
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public GroupId As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public Status As Short
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public TriggerTime As Integer


    End Structure

    ''' <summary>
    ''' Only the 16-byte header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure HEARTBEAT
        ''' <summary>
        ''' The whole 16-byte structure.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

    End Structure


    ''' <summary>
    ''' Eight Integers: 32 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure HOSTTIMEINFO
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public Time As Integer
        ''' <summary>
        ''' Offset 4.
        ''' </summary>
        Public Year As Integer
        ''' <summary>
        ''' Offset 8.
        ''' </summary>
        Public Month As Integer
        ''' <summary>
        ''' Offset 12.
        ''' </summary>
        Public Day As Integer
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public Hour As Integer
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public Min As Integer
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public Sec As Integer
        ''' <summary>
        ''' Offset 28.
        ''' </summary>
        Public DayOfWeek As Integer

    End Structure

    ''' <summary>
    ''' Each InstrumentInfo entry is a 19-byte INSTRUMENT_INFO.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure INDIVIDUALLEGORDERDETAILS
        ''' <summary>
        ''' SizeConst counts array elements, so this reserves 19 × 19 = 361 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=19)> _
            Public InstrumentInfo() As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 361.
        ''' </summary>
        Public BuyOrSell As Short '01 =Buy 02 =Sell
        ''' <summary>
        ''' Offset 363.
        ''' </summary>
        Public OrderPrice As Integer
        ''' <summary>
        ''' Offset 367, eight bytes.
        ''' </summary>
        Public ExchangeOrderNumber As Double
        ''' <summary>
        ''' Offset 375.
        ''' </summary>
        Public PendingOrderQuantity As Integer
        ''' <summary>
        ''' Offset 379.
        ''' </summary>
        Public OrderQuantity As Integer
        ''' <summary>
        ''' One byte at offset 383.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public OrderAttributes As ORDERATTRIBUTES

    End Structure

    ''' <summary>
    ''' 4 + 2 + 4 + 8 + 4 + 4 + 1 = 27 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure INDIVIDUALLEGRESPONSEDETAILS
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 4.
        ''' </summary>
        Public BuyOrSell As Short '01 =Buy 02 =Sell
        ''' <summary>
        ''' Offset 6.
        ''' </summary>
        Public OrderPrice As Integer
        ''' <summary>
        ''' Offset 10.
        ''' </summary>
        Public ExchangeOrderNumber As Long
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public OrderQuantity As Integer
        ''' <summary>
        ''' Offset 22.
        ''' </summary>
        Public QuantityTradedToday As Integer
        ''' <summary>
        ''' One byte at offset 26.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public OrderAttributes As ORDERATTRIBUTES

    End Structure

    ''' <summary>
    ''' 4 + 2 + 8 + 8 + 2 + 2 + 8 + 8 = 42 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
     Public Structure INSTRUMENT_MGN_ATTRIBUTES
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 4, two bytes.
        ''' </summary>
        Public FlatorPercentageconfigurationforInitialMargin As Short '(F flat / P Percentage) 1
        ''' <summary>
        ''' Offset 6.
        ''' </summary>
        Public InitialBuyMarginRate As Double
        ''' <summary>
        ''' Offset 14.
        ''' </summary>
        Public InitialSellMarginRate As Double
        ''' <summary>
        ''' Offset 22.
        ''' </summary>
        Public InitialMarginSpreadBenefitOnorOffFlag As Short
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public FlatorPercentageconfigurationforSpecialMargin As Short
        ''' <summary>
        ''' Offset 26.
        ''' </summary>
        Public SpecialBuyMarginRate As Double
        ''' <summary>
        ''' Offset 34.
        ''' </summary>
        Public SpecialSellMarginRate As Double
    End Structure

    ''' <summary>
    ''' 19 + 2 + 42 + 42 = 105 bytes: the old margin attributes first, then the new ones.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure INSTRUMENT_MGN_INFO
        ''' <summary>
        ''' Offsets 0 to 18.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public InstrumentInfo As INSTRUMENT_INFO
        ''' <summary>
        ''' Offset 19.
        ''' </summary>
        Public Reserved As Short
        ''' <summary>
        ''' Old values first; InstMgnAttNew follows right after.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public InstrumentMgnAttribOld As INSTRUMENT_MGN_ATTRIBUTES
        ''' <summary>
        ''' Offsets 63 to 104.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public InstMgnAttNew As INSTRUMENT_MGN_ATTRIBUTES
    End Structure

    ''' <summary>
    ''' Uses Pack=2, unlike its neighbours. The 16-byte header ends on an even offset, and the two
    ''' Integers land at 16 and 20, so no padding is added: 24 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=2)> _
    Public Structure INVITATION_RESPONSE
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MsgHeader As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public MessageID As Integer
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public InvitationCount As Integer

    End Structure


    ''' <summary>
    ''' A 2-byte quantity followed by the leg details.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure LATESTMULTILEGORDERINFORMATION

        ''' <summary>
        ''' Offset 0, two bytes.
        ''' </summary>
        Public PendingQuantity As Short 'Absolute or DiscQty
        ''' <summary>
        ''' Follows at offset 2.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public IndividualLegOrderDetails As INDIVIDUALLEGORDERDETAILS
    End Structure

    ''' <summary>
    ''' Only the 16-byte header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure LimitsDownloadRequest
        ''' <summary>
        ''' The whole 16-byte structure.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

    End Structure

    ''' <summary>
    ''' Header plus six 8-byte Doubles: 64 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure LimitsDownloadResponseNotification
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public DailyFutureBuyLimit As Double
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public DailyFutureSellLimit As Double
        ''' <summary>
        ''' Offset 32.
        ''' </summary>
        Public DailySpotBuyLimit As Double
        ''' <summary>
        ''' Offset 40.
        ''' </summary>
        Public DailySpotSellLimit As Double
        ''' <summary>
        ''' Offset 48.
        ''' </summary>
        Public DailyOptionBuyLimit As Double
        ''' <summary>
        ''' Offset 56.
        ''' </summary>
        Public DailyOptionSellLimit As Double

    End Structure
    ''' <summary>
    ''' Only the 16-byte header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
        Public Structure LogoffRequest


        ''' <summary>
        ''' The whole 16-byte structure.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
    End Structure


    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure LogoffResponse
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

    End Structure

    ''' <summary>
    ''' 16 + 2 + 105 = 123 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MARGINCHANGENOTIFICATION
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16. A single INSTRUMENT_MGN_INFO follows.
        ''' </summary>
        Public NoofRecords As Short
        ''' <summary>
        ''' Offsets 18 to 122.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public INST_MGN_INFO As INSTRUMENT_MGN_INFO
    End Structure

    ''' <summary>
    ''' 16 + 2 + 2 = 20 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MARKETCLOSENOTIFICATION
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public MarketType As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public SessionID As Short

    End Structure

    ''' <summary>
    ''' 16 + 2 + 2 = 20 bytes, the same as MARKETCLOSENOTIFICATION.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MARKETOPENNOTIFICATION
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public MarketType As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public SessionID As Short


    End Structure

    ''' <summary>
    ''' 16 + 2 + 4 + 2 + 24 + 2 + 24 = 74 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
  Public Structure MOSTACTIVECONTRACTSBYVOLUMEANDVALUEINFO
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public InstrumentClass As Short '1 = A and T 2=Commodity
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public LastUpdateTime As Integer
        ''' <summary>
        ''' Offset 22.
        ''' </summary>
        Public NumberOfMostActiveVolumeElements As Short 'this count is namely 5
        ''' <summary>
        ''' Offsets 24 to 47.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MostActiveInstrumentInfobyVolume As MOSTACTIVEINSTRUMENTINFO
        ''' <summary>
        ''' Offset 48.
        ''' </summary>
        Public NumberOfMostActiveValueElements As Short 'this count is namely 5
        ''' <summary>
        ''' Offsets 50 to 73.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
            Public MostActiveInstrumentInfobyValue As MOSTACTIVEINSTRUMENTINFO
    End Structure

    ''' <summary>
    ''' 4 + 8 + 8 + 4 = 24 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MOSTACTIVEINSTRUMENTINFO
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 4.
        ''' </summary>
        Public TotalQuantityTraded As Double
        ''' <summary>
        ''' Offset 12.
        ''' </summary>
        Public TotalValueTraded As Double
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public LastTradedPrice As Integer
    End Structure


    ''' <summary>
    ''' Wraps exactly one LATESTMULTILEGORDERSTATE, so its layout begins with that structure's
    ''' header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MULTILEGORDERDOWNLOAD
        ''' <summary>
        ''' The sole field, starting at offset 0.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public stLatestMultiLegOrderState As LATESTMULTILEGORDERSTATE

    End Structure

    ''' <summary>
    ''' Seven last-seen times, one per kind of record, plus a 4-byte Reserved: 16 + 32 = 48 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MessageDownloadRequest
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public LastOrderTime As Integer
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public LastTradeTime As Integer
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public LastSpreadTradeTime As Integer
        ''' <summary>
        ''' Offset 28.
        ''' </summary>
        Public LastTradeModificationTime As Integer
        ''' <summary>
        ''' Offset 32.
        ''' </summary>
        Public LastDITime As Integer
        ''' <summary>
        ''' Offset 36.
        ''' </summary>
        Public LastMultiLegOrderTime As Integer
        ''' <summary>
        ''' Offset 40.
        ''' </summary>
        Public LastMultiLegTradeTime As Integer
        ''' <summary>
        ''' Offset 44.
        ''' </summary>
        Public Reserved As Integer


    End Structure
    ''' <summary>
    ''' A header and a status, then the wrapped multi-leg order image with its own header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
     Public Structure MultiLegOrderDownloadResponse
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public TransactionStatus As Short
        ''' <summary>
        ''' Starts at offset 18 with its own header.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MultiLegOrderDownload As MULTILEGORDERDOWNLOAD 'stLatestMultiLegOrderState
    End Structure

    ''' <summary>
    ''' 16 + 8 + 2 + 46 = 72 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure MultiLegTradeDownloadNotification
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        'Long Enhance change  ORDERNO, 
        Public ExchangeMultiLegReferenceNumber As ULong
        ''' <summary>
        ''' Two bytes just before the 46-byte trade body.
        ''' </summary>
        Public MLOrderAttributeIdentifier As Short
        ''' <summary>
        ''' Offsets 26 to 71.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public TRADENOTIFICATION As TRADENOTIFICATION

    End Structure

    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
       Public Structure OIAlertDnldEndMsg
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
    End Structure
    ''' <summary>
    ''' The header plus a four-byte time, 20 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure OIAlertDnldReq
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public LastDnldTime As Integer


    End Structure

    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OIAlertDnldStrtMsg
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
    End Structure

    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure OIViolationsDnldEndMsg
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
    End Structure

    ''' <summary>
    ''' The header plus a four-byte time, 20 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OIViolationsDnldReq
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public LastDnldTime As Integer

    End Structure


    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OIViolationsDnldStrtMsg
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
    End Structure

    ''' <summary>
    ''' One four-byte field, with no ToString.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
     Public Structure OPENINTERESTDETAILSCurr
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public CurrentOpenInterest As Int32
    End Structure
    ''' <summary>
    ''' Wraps exactly one LATESTORDERSTATE.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure ORDERDOWNLOAD
        ''' <summary>
        ''' The sole field, starting at offset 0.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public LatestOrderState As LATESTORDERSTATE

    End Structure
    ''' <summary>
    ''' 16 + 8 + 4 + 4 = 32 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderCancelConfirmation
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

        'Long Enhance chnage / Long change
        Public ExchangeOrderNumber As ULong
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public OrderTime As Integer
        ''' <summary>
        ''' Offset 28.
        ''' </summary>
        Public LogonID As Integer

    End Structure
    ''' <summary>
    ''' 16 + 8 + 4 + 4 = 32 bytes, like the confirmation.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderCancelRejection
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

        'Long Enhance chnage / Long change
        Public ExchangeOrderNumber As ULong
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public OrderTime As Integer
        ''' <summary>
        ''' Offset 28.
        ''' </summary>
        Public LogonID As Integer

    End Structure

    ''' <summary>
    ''' 16 + 8 + 4 + 2 + 8 + 4 = 42 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure OrderCancellationRequest

        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

        'Long Enhance chnage / Long change
        Public ExchangeOrderNumber As ULong
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public LogonID As Integer
        ''' <summary>
        ''' Offset 28.
        ''' </summary>
        Public StrategyID As Short
        ''' <summary>
        ''' Offset 30.
        ''' </summary>
        Public StrategyTriggerSeqNo As ULong
        ''' <summary>
        ''' Offset 38.
        ''' </summary>
        Public InstrumentIdentifier As Integer

    End Structure

    ''' <summary>
    ''' No header: 4 + 8 + 4 + 4 = 20 bytes. Embedded in each of the resubmit messages.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure RESUBMITTRADESFORAPPROVAL
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public LogonID As Integer
        'Long Enhance chnage / Long change
        Public OrderNumber As ULong
        ''' <summary>
        ''' Offset 12.
        ''' </summary>
        Public TradeNumber As Integer
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public TradeSplitNumber As Integer

    End Structure
    ''' <summary>
    ''' 16 + 20 + 2 + 4 = 42 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure ResubmitforApprovalConfirmation
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 35.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public ResubmitTradesForApproval As RESUBMITTRADESFORAPPROVAL
        ''' <summary>
        ''' Offset 36.
        ''' </summary>
        Public Status As Short
        ''' <summary>
        ''' Offset 38.
        ''' </summary>
        Public ConfirmationTime As Integer
    End Structure
    ''' <summary>
    ''' 16 + 20 = 36 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
  Public Structure ResubmitforApprovalRequest

        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

        ''' <summary>
        ''' Offsets 16 to 35.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public ResubmitTradesForApproval As RESUBMITTRADESFORAPPROVAL

    End Structure

    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure STARTOFMARGINCHANGENOTIFICATION
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

    End Structure

    ''' <summary>
    ''' Header plus fourteen Shorts: 16 + 28 = 44 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure SYSTEMINFORMATIONDOWNLOAD

        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX


        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public MarketStatus As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public DisQtyPerAllowed As Short
        ''' <summary>
        ''' Offset 20.
        ''' </summary>
        Public SessionID As Short 'Session ID
        ''' <summary>
        ''' Offset 22.
        ''' </summary>
        Public TradeModificationTimeIndicator As Short 'Trd Mdfctn Time Ind.
        ''' <summary>
        ''' Offset 24.
        ''' </summary>
        Public DeliveryInstructionModificationTimeIndicator As Short 'Delivery Inst Mdfctn Time Ind.
        ''' <summary>
        ''' Offset 26.
        ''' </summary>
        Public SpecialSessionStatus As Short 'Special Session Sts
        ''' <summary>
        ''' Offset 28.
        ''' </summary>
        Public SpecialSessionID As Short
        ''' <summary>
        ''' Offset 30.
        ''' </summary>
        Public AuctionMarketStatus As Short
        ''' <summary>
        ''' Offset 32.
        ''' </summary>
        Public AuctionBuyInSessionID As Short
        ''' <summary>
        ''' Offset 34.
        ''' </summary>
        Public AuctionSellOutSessionID As Short
        ''' <summary>
        ''' Offset 36.
        ''' </summary>
        Public TradingBuyInSessionID As Short
        ''' <summary>
        ''' Offset 38.
        ''' </summary>
        Public TradingSellOutSessionID As Short
        ''' <summary>
        ''' Offset 40.
        ''' </summary>
        Public PostCloseSessionStatus As Short
        ''' <summary>
        ''' Offset 42.
        ''' </summary>
        Public PostCloseSessionID As Short
    End Structure

    ''' <summary>
    ''' Two TRADEDOWNLOADINFO blocks back to back after the header.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure SpreadTradeDownloadNotification
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
        ''' <summary>
        ''' Offsets 16 to 222.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public TradeDnldInfo1 As TRADEDOWNLOADINFO
        ''' <summary>
        ''' Offsets 223 to 429.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public TradeDnldInfo2 As TRADEDOWNLOADINFO
    End Structure
    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure StartOfErrorCodesDownload
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX
    End Structure

    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure StartOfGroupLevelHaltDownload

        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

    End Structure
    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure StartOfTriggeredAlertHistory
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

    End Structure
    ''' <summary>
    ''' Header only, 16 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure StartofMessageDownloadResponse


        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX


    End Structure

    ''' <summary>
    ''' Four Integers: 16 bytes, with prices as raw Integers.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
     Public Structure TOPGAINERLOSERINSTRUMENTINFO
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 4.
        ''' </summary>
        Public PreviousClosePrice As Integer
        ''' <summary>
        ''' Offset 8.
        ''' </summary>
        Public LastTradedPrice As Integer
        ''' <summary>
        ''' Offset 12.
        ''' </summary>
        Public PercentageChange As Integer

    End Structure
    ''' <summary>
    ''' The header, then a 2-byte class, a 4-byte time and a 2-byte count, then two 16-byte blocks
    ''' and a final 2-byte count.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
   Public Structure TOPGAINERSLOSERSCONTRACTINFO

        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public BCAST_HEADER As BCAST_HEADER_MCX


        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public InstrumentClass As Short '1 = A and T 2=Commodity
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public LastUpdateTime As Integer
        ''' <summary>
        ''' Offset 22.
        ''' </summary>
        Public NumberOfTopGainerElements As Short 'this count is namely 5
        ''' <summary>
        ''' Offsets 24 to 39.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public TopGainerLoserInstrumentInfoGainers As TOPGAINERLOSERINSTRUMENTINFO
        ''' <summary>
        ''' Offsets 40 to 55.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public opGainerLoserInstrumentInfoLosers As TOPGAINERLOSERINSTRUMENTINFO
        ''' <summary>
        ''' Offset 56.
        ''' </summary>
        Public NumberOfTopLosersElements As Short
    End Structure

#Region "Smart Routing Structures"

    ''' <summary>
    ''' 4 + 8 + 4 + 2 + 4 + 4 = 26 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure TRADEIDENTIFICATIONINFO
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public TradedTime As Integer
        ''' <summary>
        ''' Offset 4.
        ''' </summary>
        Public OrderNumber As Long
        ''' <summary>
        ''' Offset 12.
        ''' </summary>
        Public TradeNumber As Integer
        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public BuyOrSell As Short
        ''' <summary>
        ''' Offset 18.
        ''' </summary>
        Public InstrumentIdentifier As Integer
        ''' <summary>
        ''' Offset 22.
        ''' </summary>
        Public TradeSplitNumber As Integer
    End Structure



    ''' <summary>
    ''' Header plus a 4-byte time: 20 bytes.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
     Public Structure TriggeredAlertHistoryRequest
        ''' <summary>
        ''' Offsets 0 to 15.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> _
        Public MSG_HDR As MSG_HDR_MCX

        ''' <summary>
        ''' Offset 16.
        ''' </summary>
        Public LastUpdatedTime As Integer
    End Structure

#End Region

#End Region


End Module
