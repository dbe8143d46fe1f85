' Defines fixed-layout, one-byte-packed structures for trade modifications, delivery intentions,
' margin requests and responses, holdings, order and trade reports, and trade requests. Text is
' stored in fixed-length ASCII byte arrays and money in scaled integers, and typed properties
' convert on every get and set. The order and size of the fields in each structure define its
' binary layout. Request structures carry a client code and, for reports, a time range and token.
' Response structures hold a fixed number of record slots plus a DownloadComplete flag that reads
' True only when the stored short is 1.
Imports System.Runtime.InteropServices
Imports ClassLibrary.mdlCommon
Imports System.Text

Partial Public Module Custom
    ''' <summary>
    ''' Because Pack is 1, no padding is inserted, so the order and type of each field up to _ErrMsg
    ''' fix the byte offsets. Reordering, inserting or retyping any of them changes the layout every
    ''' reader of this structure depends on.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TrdModf
        ''' <summary>
        ''' The StrikePrice getter and setter both pass this value to GetPrice and SetPrice. Assign
        ''' Seg before StrikePrice, because changing Seg afterwards changes how the stored integer
        ''' is read back.
        ''' </summary>
        Public Seg As ExchSegment
        Public Token As UInt32
        ''' <summary>
        ''' The fixed SizeConst means this array must hold exactly cMaxSymLen bytes. The Symbol
        ''' setter always builds an array of exactly that length; assigning the array any other way
        ''' skips that guarantee.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxSymLen)> Private _Symbol() As Byte
        Public InstType As eInstType
        Public UnderlyingType As eUnderlyingType
        ''' <summary>
        ''' This is the raw integer written by ExpiryDate through SecondsFrom1980. It is public, so
        ''' writing it directly skips the conversion, and the property then reads back whatever
        ''' integer was stored.
        ''' </summary>
        Public _ExpiryDate As Int32
        ''' <summary>
        ''' This holds the integer produced by SetPrice for the Seg value current at the time of
        ''' setting, not the Single price itself.
        ''' </summary>
        Private _StrikePrice As Int32
        Public OrdType As eOrderType
        Public TrdModfID As Int32
        Public ExchOrdID As UInt64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _OrderRequesterCode() As Byte
        Public _LastModfTime As Int32
        Public ExchTradeID As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _IMTradeID() As Byte
        Public OldClientType As eProCli
        ''' <summary>
        ''' In VB "/" is floating-point division, so this width is cMaxClientCodeLen*3/2 converted
        ''' to an integer. The matching setter repeats the same expression, so the two must change
        ''' together or the buffer length will no longer match SizeConst.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen * 3 / 2)> Private _OldClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen * 3 / 2)> Private _OldParticipantID() As Byte
        Public NewClientType As eProCli
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen * 3 / 2)> Private _NewClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen * 3 / 2)> Private _NewParticipantID() As Byte
        Public NNFField As Int64
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxMsgLen)> Private _ErrMsg() As Byte

        ''' <summary>
        ''' The fields from here down carry no MarshalAs size. The String fields are therefore not
        ''' fixed-width inline buffers like the byte arrays above, and only the block above has set
        ''' widths.
        ''' </summary>
        Public ReqType As eRequestType
        Public TradePlacedBy As String
        Public TradePlacedFor As String
        Public ParticipantID As String
        Public ProdType As eProdType
        Public LocalReqID As UInt16
        Private _LocalReqTime As Int32
        Private _OldQty As Int32
        Public TrdPrice As Single
        Public MarketLot As Int32
        Public TickSize As Single
        Public PreOpen As Boolean
        Public TerminalID As String
        Public ValidityDate As Date
        Public ECIP As String
        Public TrdReqType As eOrderType
        Public Series As String
        Public OptionType As String
        ''' <summary>
        ''' This field is public and is also wrapped by TradeQty, so reads and writes through either
        ''' name share the same storage.
        ''' </summary>
        Public m_TrdQty As Int32
        Public ExchOrderTime As Int32
        Public ExchTradeTime As Int32
        Public OldOrderNumber As Int64
        Public OldTrdNumber As Int64
        Public OldTradedQty As Int32


        Public OldBrokerTradeID As UInt64
        Public OldTradePlacedBy As String
        Public OldTradePlacedFor As String

        ''' <summary>
        ''' Symbol of the trade, e.g. ACC; used for cash and derivatives both
        ''' </summary>
        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal Value As String)
                ' There is no trim and no NUL terminator. The value is padded with spaces to
                ' cMaxSymLen+1 characters and then cut back to exactly cMaxSymLen. For example,
                ' "ACC" becomes "ACC" followed by cMaxSymLen-3 spaces, and a longer symbol is
                ' truncated. Characters outside ASCII are encoded as "?", and Nothing throws
                ' NullReferenceException.
                _Symbol = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxSymLen + 1).Remove(cMaxSymLen))
            End Set
        End Property

        ''' <summary>
        ''' For Derivatives, SPD Derivatives only; Expiry date of the trade
        ''' </summary>
        Public Property ExpiryDate() As DateTime
            Get
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal Value As DateTime)
                _ExpiryDate = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' For Derivatives, SPD Derivatives only; Strike Price of the trade
        ''' </summary>
        Public Property StrikePrice() As Single
            Get
                ' The same stored integer can yield different prices for different Seg values,
                ' because the segment is passed into GetPrice.
                Return GetPrice(_StrikePrice, Seg)
            End Get
            Set(ByVal Value As Single)
                _StrikePrice = SetPrice(Value, Seg)
            End Set
        End Property

        ''' <summary>
        ''' Client ID; Maximum 10 signed chars allowed
        ''' </summary>
        Public Property OrderRequesterCode() As String
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal Value As String)
                ' The value is trimmed and then a NUL is appended before padding. For example, "
                ' C01 " becomes "C01", NUL, and then spaces up to cMaxClientCodeLen. If the
                ' trimmed code is cMaxClientCodeLen characters or longer, Remove cuts the NUL off
                ' along with any excess, so no terminator is stored.
                Value = Value.Trim & Chr(0)
                _OrderRequesterCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen + 1).Remove(cMaxClientCodeLen))
            End Set
        End Property

        ''' <summary>
        ''' Trader defined field for each trade, Every Trade ID in a day MUST be unique for a trading member
        ''' </summary>
        Public Property IMTradeID() As String
            Get
                Return Byte2String(_IMTradeID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                ' Here is a worked case with the fixed width of 20. "ABC" becomes "ABC" plus NUL
                ' (4 characters), PadRight(21) extends it to 21, and Remove(20) leaves 20 bytes:
                ' "ABC", NUL and 16 spaces. A 25-character ID keeps only its first 20 characters
                ' and loses the NUL.
                _IMTradeID = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        ''' <summary>
        ''' This uses the same SecondsFrom1980 round trip as ExpiryDate, over the public
        ''' _LastModfTime field.
        ''' </summary>
        Public Property LastModfTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_LastModfTime)
            End Get
            Set(ByVal Value As DateTime)
                _LastModfTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property OldClientCode() As String
            Get
                Return Byte2String(_OldClientCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                ' The width expression matches the SizeConst of _OldClientCode. OldParticipantID,
                ' NewClientCode and NewParticipantID below use the same trim, NUL and truncate
                ' pattern.
                _OldClientCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen * 3 / 2 + 1).Remove(cMaxClientCodeLen * 3 / 2))
            End Set
        End Property

        Public Property OldParticipantID() As String
            Get
                Return Byte2String(_OldParticipantID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                _OldParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen * 3 / 2 + 1).Remove(cMaxClientCodeLen * 3 / 2))
            End Set
        End Property

        Public Property NewClientCode() As String
            Get
                Return Byte2String(_NewClientCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                _NewClientCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen * 3 / 2 + 1).Remove(cMaxClientCodeLen * 3 / 2))
            End Set
        End Property

        Public Property NewParticipantID() As String
            Get
                Return Byte2String(_NewParticipantID)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                _NewParticipantID = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen * 3 / 2 + 1).Remove(cMaxClientCodeLen * 3 / 2))
            End Set
        End Property

        Public Property ErrMsg() As String
            Get
                Return Byte2String(_ErrMsg)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                ' Messages longer than cMaxMsgLen after trimming are silently truncated and lose
                ' their NUL terminator.
                _ErrMsg = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxMsgLen + 1).Remove(cMaxMsgLen))
            End Set
        End Property

        ''' <summary>
        ''' This is a plain alias for the public m_TrdQty field, with no conversion or validation.
        ''' </summary>
        Public Property TradeQty() As Integer
            Get
                Return m_TrdQty
            End Get
            Set(ByVal Value As Integer)
                m_TrdQty = Value
            End Set
        End Property

        ''' <summary>
        ''' The time is stored as a SecondsFrom1980 integer even though _LocalReqTime sits in the
        ''' block of fields without MarshalAs.
        ''' </summary>
        Public Property LocalReqTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LocalReqTime)
            End Get
            Set(ByVal Value As Date)
                _LocalReqTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property OldQty() As Int32
            Get
                Return _OldQty
            End Get
            Set(ByVal Value As Int32)
                _OldQty = Value
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' This mirrors TrdModf's layout rules: packed with no padding, and the field order fixes the
    ''' offsets. Symbol, ExpiryDate and StrikePrice behave the same way as in TrdModf, including
    ''' StrikePrice's dependence on Seg.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure DelvIntention
        Public Seg As ExchSegment
        Public Token As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxSymLen)> Private _Symbol() As Byte
        Public InstType As eInstType
        Public UnderlyingType As eUnderlyingType
        Public _ExpiryDate As Int32
        Private _StrikePrice As Int32
        Public ReqType As eRequestType
        Public OrdType As eOrderType
        Public DelvQty As Int32
        ''' <summary>
        ''' The DelvLoc setter fills this with exactly cMaxDelvLocLen bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxDelvLocLen)> Private _DelvLoc() As Byte
        Public DelvQtyAlloc As Int32
        Public _EntryTime As Int32
        Public _LastModfTime As Int32
        Public LocalDelvIntID As Int32
        Public BrokerDelvIntID As Int32
        Public DelvIntNum As Int32
        Public ClientType As eProCli
        ''' <summary>
        ''' ClientCode and DealerCode use the cMaxClientCodeLen*3/2 width, while OrderRequesterCode
        ''' uses plain cMaxClientCodeLen. Each setter below pads to its own field's width.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen * 3 / 2)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _OrderRequesterCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen * 3 / 2)> Private _DealerCode() As Byte
        Public NNFField As Int64
        Public DelvMode As eDelvMode
        Public _EffectiveDate As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxStatusLen)> Private _Status() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxMsgLen)> Private _ErrMsg() As Byte

        ''' <summary>
        ''' These fields come after _ErrMsg, so they are also part of the packed layout. Unlike
        ''' TrdModf, this structure has no unsized String fields.
        ''' </summary>
        Public OldBrokerDelvIntID As Int32
        Public OldDelvQty As Int32


        ''' <summary>
        ''' Symbol of the delivery intention
        ''' </summary>
        Public Property Symbol() As String
            Get
                Return Byte2String(_Symbol)
            End Get
            Set(ByVal Value As String)
                ' As in TrdModf.Symbol, there is no trim and no NUL: the value is space-padded or
                ' truncated to exactly cMaxSymLen.
                _Symbol = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxSymLen + 1).Remove(cMaxSymLen))
            End Set
        End Property

        ''' <summary>
        ''' Expiry date of the delivery intention
        ''' </summary>
        Public Property ExpiryDate() As DateTime
            Get
                Return SecondsFrom1980ToDt(_ExpiryDate)
            End Get
            Set(ByVal Value As DateTime)
                _ExpiryDate = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' Strike Price of the delivery intention
        ''' </summary>
        Public Property StrikePrice() As Single
            Get
                Return GetPrice(_StrikePrice, Seg)
            End Get
            Set(ByVal Value As Single)
                _StrikePrice = SetPrice(Value, Seg)
            End Set
        End Property

        ''' <summary>
        ''' Delivery Location
        ''' </summary>
        Public Property DelvLoc() As String
            Get
                Return Byte2String(_DelvLoc)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                ' Trimmed and NUL-terminated, then fitted to cMaxDelvLocLen. A location that fills
                ' the width loses its terminator.
                _DelvLoc = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxDelvLocLen + 1).Remove(cMaxDelvLocLen))
            End Set
        End Property

        Public Property EntryTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_EntryTime)
            End Get
            Set(ByVal Value As DateTime)
                _EntryTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property LastModfTime() As DateTime
            Get
                Return SecondsFrom1980ToDt(_LastModfTime)
            End Get
            Set(ByVal Value As DateTime)
                _LastModfTime = SecondsFrom1980(Value)
            End Set
        End Property

        ''' <summary>
        ''' Entity placing the Delivery Intention
        ''' </summary>
        Public Property OrderRequesterCode() As String
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                _OrderRequesterCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen + 1).Remove(cMaxClientCodeLen))
            End Set
        End Property

        ''' <summary>
        ''' Client for which the Delivery Intention is placed
        ''' </summary>
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                _ClientCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen * 3 / 2 + 1).Remove(cMaxClientCodeLen * 3 / 2))
            End Set
        End Property

        Public Property DealerCode() As String
            Get
                Return Byte2String(_DealerCode)
            End Get
            Set(ByVal Value As String)
                Value = Value.Trim & Chr(0)
                _DealerCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen * 3 / 2 + 1).Remove(cMaxClientCodeLen * 3 / 2))
            End Set
        End Property

        Public Property EffectiveDate() As DateTime
            Get
                Return SecondsFrom1980ToDt(_EffectiveDate)
            End Get
            Set(ByVal Value As DateTime)
                _EffectiveDate = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property Status() As String
            Get
                Return Byte2String(_Status)
            End Get
            Set(ByVal Value As String)
                ' Unlike DelvLoc, Status is neither trimmed nor NUL-terminated. "OK" is stored as
                ' "OK" followed by spaces to cMaxStatusLen, and leading spaces are kept.
                _Status = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxStatusLen + 1).Remove(cMaxStatusLen))
            End Set
        End Property

        Public Property ErrMsg() As String
            Get
                Return Byte2String(_ErrMsg)
            End Get
            Set(ByVal Value As String)
                ' Unlike TrdModf.ErrMsg, this setter neither trims nor appends a NUL. It only pads
                ' with spaces or truncates to cMaxMsgLen.
                _ErrMsg = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxMsgLen + 1).Remove(cMaxMsgLen))
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' This request carries only a client code. Its width is cMaxClientCodeLen, narrower than the
    ''' 3/2 width used by DelvIntention.ClientCode.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure MarginInfoRequest
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                ' The getter decodes every byte, removes all NUL characters wherever they appear,
                ' then trims surrounding spaces. So "AB" stored as "AB" plus padding reads back as
                ' "AB".
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                ' No NUL is appended. The code is space-padded or truncated to exactly
                ' cMaxClientCodeLen, and the getter's Trim removes the padding again.
                _ClientCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen + 1).Remove(cMaxClientCodeLen))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Each amount is held as an Int64 count of hundredths and exposed as a Double. MgnMult and
    ''' ExpMult are Int32 hundredths, where 0 reads as 1. Several read-only totals are computed from
    ''' the stored fields rather than read from storage.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure MarginInfoResponse
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _ClientCode() As Byte
        Public Seg As ExchSegment
        Private _LedBal As Int64
        Private _PDHV As Int64
        Private _RecPay As Int64
        Private _PL As Int64
        Private _Adhoc As Int64
        Private _MBPOCash As Int64
        Private _MBPOFno As Int64
        Private _MBPOOth As Int64
        Private _MBPO As Int64
        Private _MBOPCash As Int64
        Private _MBOPFno As Int64
        Private _MBOPOth As Int64
        Private _MBOP As Int64
        Private _AvlbMgn As Int64
        ''' <summary>
        ''' A stored value of 0 is treated as a multiplier of 1 by both MgnMult and InitMgn, so an
        ''' unset response behaves as if no multiplier applied.
        ''' </summary>
        Private _MgnMult As Int32
        Private _ActMgn As Int64
        Private _ExpMult As Int32

        Public ReadOnly Property HasData() As Boolean
            Get
                ' Bitwise Or of the Int64 fields is zero only when every listed field is zero, and
                ' the implicit conversion to Boolean turns any nonzero result into True. For
                ' example, if only _AvlbMgn is -500, the result is True. _PL, _MgnMult, _ActMgn
                ' and _ExpMult are not part of this test.
                Return (_LedBal Or _PDHV Or _RecPay Or _Adhoc Or _MBPOCash Or _MBPOFno Or _MBPOOth Or _MBPO Or _MBOPCash Or _MBOPFno Or _MBOPOth Or _MBOP Or _AvlbMgn)
            End Get
        End Property
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen + 1).Remove(cMaxClientCodeLen))
            End Set
        End Property
        Public Property LedBal() As Double
            Get
                ' The getter uses "/", which is Double division, so a raw 1025 reads as 10.25.
                Return _LedBal / 100
            End Get
            Set(ByVal Value As Double)
                ' CLng rounds to the nearest whole number, with ties going to the even number. For
                ' example, 10.25 stores 1025, and 0.125 gives exactly 12.5, which stores 12. The
                ' other money setters below follow the same rule.
                _LedBal = CLng(Value * 100)
            End Set
        End Property
        Public Property PDHV() As Double
            Get
                Return _PDHV / 100
            End Get
            Set(ByVal Value As Double)
                _PDHV = CLng(Value * 100)
            End Set
        End Property
        Public Property RecPay() As Double
            Get
                Return _RecPay / 100
            End Get
            Set(ByVal Value As Double)
                _RecPay = CLng(Value * 100)
            End Set
        End Property

        Public Property PL() As Double
            Get
                Return _PL / 100
            End Get
            Set(ByVal Value As Double)
                _PL = CLng(Value * 100)
            End Set
        End Property

        Public ReadOnly Property AddlMgn() As Double
            Get
                ' The sum of the raw hundredths for ledger balance, PDHV, RecPay, Adhoc and PL is
                ' scaled to units, then multiplied by MgnMult-1. For example, a raw total of
                ' 100000 with _MgnMult 150 gives 1000 * 0.5 = 500. With _MgnMult 0, MgnMult reads
                ' 1, so the result is 0.
                Return ((_LedBal + _PDHV + _RecPay + _Adhoc + _PL) / 100) * (MgnMult - 1)
            End Get
        End Property

        Public ReadOnly Property InitMgn() As Double
            Get
                ' Only ledger balance, PDHV and RecPay are scaled by the multiplier; Adhoc and PL
                ' are added unscaled. For example, LedBal 100000, _MgnMult 150, Adhoc 2000 and PL
                ' -1000 give 150000 + 2000 - 1000 = 151000, then /100 = 1510. A _MgnMult of 0 is
                ' replaced by 100, which is a factor of 1.
                Return ((_LedBal + _PDHV + _RecPay) * (If(_MgnMult = 0, 100, _MgnMult) / 100) + _Adhoc + _PL) / 100
            End Get
        End Property

        Public Property Adhoc() As Double
            Get
                Return _Adhoc / 100
            End Get
            Set(ByVal Value As Double)
                _Adhoc = CLng(Value * 100)
            End Set
        End Property

        Public ReadOnly Property NetMgn() As Double
            Get
                ' This is the same sum as AddlMgn's base but without _PL, and it applies no
                ' multiplier.
                Return (_LedBal + _PDHV + _RecPay + _Adhoc) / 100
            End Get
        End Property

        Public Property MBPOCash() As Double
            Get
                Return _MBPOCash / 100
            End Get
            Set(ByVal Value As Double)
                _MBPOCash = CLng(Value * 100)
            End Set
        End Property


        Public Property MBPOFno() As Double
            Get
                Return _MBPOFno / 100
            End Get
            Set(ByVal Value As Double)
                _MBPOFno = CLng(Value * 100)
            End Set
        End Property

        Public Property MBPOOth() As Double
            Get
                Return _MBPOOth / 100
            End Get
            Set(ByVal Value As Double)
                _MBPOOth = CLng(Value * 100)
            End Set
        End Property

        Public ReadOnly Property MBPO() As Double
            Get
                ' This total is computed from the three component fields, so it changes whenever
                ' MBPOCash, MBPOFno or MBPOOth are set.
                Return (_MBPOCash + _MBPOFno + _MBPOOth) / 100
            End Get
        End Property

        Public Property MBOPCash() As Double
            Get
                Return _MBOPCash / 100
            End Get
            Set(ByVal Value As Double)
                _MBOPCash = CLng(Value * 100)
            End Set
        End Property

        Public Property MBOPFno() As Double
            Get
                Return _MBOPFno / 100
            End Get
            Set(ByVal Value As Double)
                _MBOPFno = CLng(Value * 100)
            End Set
        End Property

        Public Property MBOPOth() As Double
            Get
                Return _MBOPOth / 100
            End Get
            Set(ByVal Value As Double)
                _MBOPOth = CLng(Value * 100)
            End Set
        End Property

        Public ReadOnly Property MBOP() As Double
            Get
                Return (_MBOPCash + _MBOPFno + _MBOPOth) / 100
            End Get
        End Property

        Public ReadOnly Property UtilMgn() As Double
            Get
                ' Both parts are computed sums of their components, so utilised margin is the sum
                ' of all six component fields, divided by 100.
                Return MBOP + MBPO
            End Get
        End Property

        Public Property AvlbMgn() As Double
            Get
                Return _AvlbMgn / 100
            End Get
            Set(ByVal Value As Double)
                _AvlbMgn = CLng(Value * 100)
            End Set
        End Property


        Public Property MgnMult() As Single
            Get
                ' A 0 here reads as 1, so setting MgnMult to 0 can never be read back as 0.
                ' Setting 0.004 rounds to 0 and also reads 1.
                If _MgnMult = 0 Then
                    Return 1
                Else
                    Return _MgnMult / 100
                End If
            End Get
            Set(ByVal Value As Single)
                ' The value is stored in hundredths with CInt rounding; for example, 1.5 stores
                ' 150 and reads back as 1.5.
                _MgnMult = CInt(Value * 100)
            End Set
        End Property

        Public Property ExpMult() As Single
            Get
                ' This follows the same zero-means-1 rule as MgnMult. ExpMult is not used by
                ' AddlMgn or InitMgn.
                If _ExpMult = 0 Then
                    Return 1
                Else
                    Return _ExpMult / 100
                End If
            End Get
            Set(ByVal Value As Single)
                _ExpMult = CInt(Value * 100)
            End Set
        End Property

        Public Property ActMgn() As Double
            Get
                Return _ActMgn / 100
            End Get
            Set(ByVal Value As Double)
                _ActMgn = CLng(Value * 100)
            End Set
        End Property


    End Structure

    ''' <summary>
    ''' This carries one client code plus a fixed block of per-scrip margin records and a completion
    ''' flag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure MarginInfoDetail
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _ClientCode() As Byte
        ''' <summary>
        ''' The array must hold exactly cNOOFRECS (50) MgnDetScripWise elements, each with its own
        ''' fixed symbol buffer, for the layout to match SizeConst.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As MgnDetScripWise
        Private _DownloadComplete As Short

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen + 1).Remove(cMaxClientCodeLen))
            End Set
        End Property

        Public Property DownloadComplete() As Boolean
            Get
                ' Only a stored 1 reads as True; 0, 2 or any other value reads as False. The
                ' setter only ever writes 1 or 0.
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' This is one per-scrip margin row. Token and the fixed-width symbol are followed by nine
    ''' Int64 hundredths amounts, each converted with the same divide-by-100 and CLng rules as
    ''' MarginInfoResponse.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure MgnDetScripWise
        Public Token As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxSymLen)> Private _Symbol() As Byte
        Private _MBPOCash As Int64
        Private _MBPOFno As Int64
        Private _MBPOOth As Int64
        Private _MBOPCash As Int64
        Private _MBOPFno As Int64
        Private _MBOPOth As Int64
        Private _ActMgn As Int64
        Private _ConcMgn As Int64
        Private _ConcDiff As Int64

        Public Property Symbol() As String
            Get
                ' Unlike TrdModf, which uses Byte2String, this getter strips every NUL and trims
                ' spaces directly.
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_Symbol).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _Symbol = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxSymLen + 1).Remove(cMaxSymLen))
            End Set
        End Property

        Public Property MBPOCash() As Double
            Get
                Return _MBPOCash / 100
            End Get
            Set(ByVal Value As Double)
                _MBPOCash = CLng(Value * 100)
            End Set
        End Property
        
        
        Public Property MBPOFno() As Double
            Get
                Return _MBPOFno / 100
            End Get
            Set(ByVal Value As Double)
                _MBPOFno = CLng(Value * 100)
            End Set
        End Property
        
        Public Property MBPOOth() As Double
            Get
                Return _MBPOOth / 100
            End Get
            Set(ByVal Value As Double)
                _MBPOOth = CLng(Value * 100)
            End Set
        End Property
        
        Public Property MBOPCash() As Double
            Get
                Return _MBOPCash / 100
            End Get
            Set(ByVal Value As Double)
                _MBOPCash = CLng(Value * 100)
            End Set
        End Property
        
        Public Property MBOPFno() As Double
            Get
                Return _MBOPFno / 100
            End Get
            Set(ByVal Value As Double)
                _MBOPFno = CLng(Value * 100)
            End Set
        End Property
        
        Public Property MBOPOth() As Double
            Get
                Return _MBOPOth / 100
            End Get
            Set(ByVal Value As Double)
                _MBOPOth = CLng(Value * 100)
            End Set
        End Property
        
        Public Property ActMgn() As Double
            Get
                Return _ActMgn / 100
            End Get
            Set(ByVal Value As Double)
                _ActMgn = CLng(Value * 100)
            End Set
        End Property
        
        Public Property ConcMgn() As Double
            Get
                Return _ConcMgn / 100
            End Get
            Set(ByVal Value As Double)
                _ConcMgn = CLng(Value * 100)
            End Set
        End Property
        
        Public Property ConcDiff() As Double
            Get
                Return _ConcDiff / 100
            End Get
            Set(ByVal Value As Double)
                _ConcDiff = CLng(Value * 100)
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' This has the same single-field layout and client code conversion as MarginInfoRequest.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure HoldingRequest
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen + 1).Remove(cMaxClientCodeLen))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Holdings arrive in fixed blocks of 50 HoldingData slots. DownloadComplete uses the same
    ''' 1-or-0 short encoding as MarginInfoDetail.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure HoldingResponse
        Public Const cNOOFRECS As Integer = 50
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As HoldingData
        Private _DownloadComplete As Short

        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen + 1).Remove(cMaxClientCodeLen))
            End Set
        End Property

        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Client code and dealer code share the cMaxClientCodeLen width. The time bounds and token sit
    ''' between them and are sent as raw integers without conversion.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure OrdersTradesReportRequest
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _ClientCode() As Byte
        Public StartExchTime As Integer
        Public EndExchTime As Integer
        Public Token As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _DealerCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_ClientCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen + 1).Remove(cMaxClientCodeLen))
            End Set
        End Property
        Public Property DealerCode() As String
            Get
                Return Trim(System.Text.ASCIIEncoding.ASCII.GetString(_DealerCode).Replace(Chr(0), ""))
            End Get
            Set(ByVal Value As String)
                _DealerCode = System.Text.ASCIIEncoding.ASCII.GetBytes(Value.PadRight(cMaxClientCodeLen + 1).Remove(cMaxClientCodeLen))
            End Set
        End Property
        ''' <summary>
        ''' The fields are joined with commas in layout order, without quoting. A client "C1", times
        ''' 0 and 0, token 5 and dealer "D1" give "C1,0,0,5,D1". A comma inside a code would
        ''' therefore shift the apparent fields.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim Sb As New Text.StringBuilder
            Sb.Append(ClientCode).Append(",").Append(StartExchTime).Append(",").Append(EndExchTime).Append(",")
            Sb.Append(Token).Append(",").Append(DealerCode)
            Return Sb.ToString
        End Function
    End Structure

    ''' <summary>
    ''' Each response holds up to 15 OrderRequest slots. The ToString loop treats a BrokerOrderID of
    ''' 0 as an empty slot.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure OrdersReportRes
        Public Const cNOOFRECS As Integer = 15
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As OrderRequest
        Private _DownloadComplete As Short

        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property

        Public Overrides Function ToString() As String
            Dim Sb As New StringBuilder
            Dim intLoop As Integer
            ' Indices run from 0 to cNOOFRECS-1, so Data must be allocated with at least 15
            ' elements; if Data is Nothing, this throws. AppendLine ends every emitted line with a
            ' newline, and when all slots are empty the result is an empty string.
            For intLoop = 0 To cNOOFRECS - 1
                If Data(intLoop).BrokerOrderID <> 0 Then
                    Sb.AppendLine(Data(intLoop).ToString)
                End If
            Next
            Return Sb.ToString
        End Function
    End Structure

    ''' <summary>
    ''' This is the same fixed 15-slot pattern with the 1-or-0 completion flag, holding
    ''' SPDOrderRequest records and offering no ToString override.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SPDOrdersReportRes
        Public Const cNOOFRECS As Integer = 15
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As SPDOrderRequest
        Private _DownloadComplete As Short

        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' This holds 20 TradeConf slots. Int16 is the same type as Short, so the flag layout matches
    ''' the other report responses.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure TradesReportRes
        Public Const cNOOFRECS As Integer = 20
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As TradeConf
        Private _DownloadComplete As Int16

        Public Property DownloadComplete() As Boolean
            Get
                Return (_DownloadComplete = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _DownloadComplete = 1
                Else
                    _DownloadComplete = 0
                End If
            End Set
        End Property
    End Structure

    <Serializable()> <StructLayout(LayoutKind.Sequential, Pack:=1)> Partial Public Structure TradeRequest
        ''' <summary>
        ''' This structure is packed with no padding, so every field below, including the
        ''' single-byte flags and fixed byte arrays, sits at an offset fixed by the declaration
        ''' order. Changing the order or types changes the layout.
        ''' </summary>
        Public ReqType As eRequestType
        Public Segment As ExchSegment
        Public TrdReqType As eOrderType
        Public Token As UInt32
        Public OrderType As eOrderType
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxSymLen)> Private _Symbol() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ScripName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Series() As Byte
        Public InstType As eInstType
        Public UnderlyingType As eUnderlyingType
        Public _ExpiryDate As Int32
        Private _StrikePrice As Int32
        ''' <summary>
        ''' Unlike the public enums around it, the quantity type is held in a private field.
        ''' </summary>
        Private _QtyType As eQtyType
        Private _Qty As Int32
        ''' <summary>
        ''' This price is a raw Int32 and is public, so code writing it directly gets no scaling
        ''' from this structure.
        ''' </summary>
        Public _TrdPrice As Int32
        Public ProdType As eProdType
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _OldClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxClientCodeLen)> Private _OrderRequesterCode() As Byte
        Public ProCli As eProCli
        Public LocalTradeID As UInt16
        Private _LocalTradeTime As Int32
        Public _OrdUpdTime As Int32
        Public BrokerOrderID As UInt64
        Public BrokerTradeID As UInt64
        Public _BrokerTradeTime As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxStatusLen)> Private _Status() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cMaxMsgLen)> Private _Msg() As Byte
        Public ExchOrderID As UInt64
        Public ExchTradeID As Int32
        Public _ExchTradeTime As Int32
        Public _LastModifiedTime As Int32
        Public _LastTradedTime As Int32
        ''' <summary>
        ''' _OrderQty is a private field separate from the public OrderQty declared further down.
        ''' Both occupy their own positions in the layout.
        ''' </summary>
        Private _OrderQty As Int32
        Private _TrdQty As Int32
        Private _PendQty As Int32
        Private _OldQty As Int32
        Public OldBrokerTradeID As UInt64
        Public NNFField As Int64
        Public MarketLot As Int32
        ''' <summary>
        ''' _PreOpen, _Retry, _AtMarket and _WithSL are stored as single bytes rather than Booleans,
        ''' which keeps each one exactly one byte wide in the packed layout.
        ''' </summary>
        Private _PreOpen As Byte
        ''' <summary>
        ''' Here ECIP is a UInt32, whereas TrdModf holds its ECIP as a String.
        ''' </summary>
        Public _ECIP As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _TerminalID() As Byte
        Private _Retry As Byte
        Public OrderQty As Int32
        Public StratID As UInt16
        Private _AtMarket As Byte
        Private _WithSL As Byte
        Private _ExPL As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _IMOrderID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _IMTradeID() As Byte
        Public TimeInForce As eTimeInForce
    End Structure

End Module
