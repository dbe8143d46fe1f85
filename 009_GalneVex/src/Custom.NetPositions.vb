' Define fixed-layout records for net positions, pending orders, BadOrders, trades, events,
' back-test requests and pivot watches, with properties that turn the packed fields into .NET
' values and back. Each container structure holds a fixed-size Data array of detail records and an
' Int16 flag exposed as DownloadComplete. Detail records keep text in fixed-length ASCII byte
' arrays and amounts in integers scaled by 100, and their properties convert in both directions on
' every access. Timestamps pass through SecondsFrom1980 and SecondsFrom1980ToDt, and
' segment-dependent prices pass through GetPrice and SetPrice, so Segment must be assigned before
' those prices. PivotWatchDet derives pivot levels and a rank from PrevHigh, PrevLow, PrevClose
' and LastRate.
Imports GalneVex.mdlAdmin
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.clsLib
Imports System.Runtime.InteropServices
Imports System.Text
Partial Public Module Custom

#Region " Constants "
    Partial Public Structure ScripwiseNetPosn_Data

#Region "Properties"
        ''' <summary>
        ''' These properties work on byte and scaled fields kept with the structure. Text setters
        ''' always produce exactly the padded length, and numeric setters multiply by 100.
        ''' </summary>
        Public Property ScripName() As String
            Get
                ' NULs are removed before Trim because VB's Trim strips only spaces. A buffer
                ' filled by unmarshalling can end in NULs, while one built by the setter ends in
                ' spaces, and both read back as the bare text. The byte array must already be
                ' filled, since GetString on Nothing throws.
                Return Trim(Encoding.ASCII.GetString(_ScripName).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(31) followed by Remove(30) yields exactly 30 characters for any input:
                ' "ABC" gets 27 trailing spaces, and a 40-character name keeps only its first 30.
                ' Non-ASCII characters become '?' in GetBytes, and a Nothing value throws
                ' NullReferenceException.
                _ScripName = Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property
        Public Property Segment() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Segment).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Same pad-then-cut pattern cut to 2 characters: "X" becomes "X " and "ABCD"
                ' becomes "AB".
                _Segment = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property Category() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Category).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' One character only. An empty string becomes a single space, which the getter
                ' trims back to an empty string.
                _Category = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' Amounts are stored as whole hundredths. Setting 1234.56 stores 123456, and since / in VB
        ''' is floating-point division, the getter returns 1234.56 rather than a truncated 1234.
        ''' </summary>
        Public Property BuyVal() As Double
            Get
                Return _BuyVal / 100
            End Get
            Set(ByVal Value As Double)
                ' CLng rounds to the nearest whole number with halves going to the even neighbour,
                ' so anything finer than a hundredth is rounded away before storage.
                _BuyVal = CLng(Value * 100)
            End Set
        End Property
        Public Property SellVal() As Double
            Get
                Return _SellVal / 100
            End Get
            Set(ByVal Value As Double)
                _SellVal = CLng(Value * 100)
            End Set
        End Property
        Public Property GrossTrd() As Double
            Get
                Return _GrossTrd / 100
            End Get
            Set(ByVal Value As Double)
                _GrossTrd = CLng(Value * 100)
            End Set
        End Property
        Public Property Exposure() As Double
            Get
                Return _Exposure / 100
            End Get
            Set(ByVal Value As Double)
                _Exposure = CLng(Value * 100)
            End Set
        End Property
        Public Property BkdPL() As Double
            Get
                Return _BkdPL / 100
            End Get
            Set(ByVal Value As Double)
                _BkdPL = CLng(Value * 100)
            End Set
        End Property
        Public Property MTMPL() As Double
            Get
                Return _MTMPL / 100
            End Get
            Set(ByVal Value As Double)
                _MTMPL = CLng(Value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Stored as 1 for True and 0 for False. The getter tests for exactly 1, so any other
        ''' stored value reads as False.
        ''' </summary>
        Public Property AtCkt() As Boolean
            Get
                Return _AtCkt = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _AtCkt = 1
                Else
                    _AtCkt = 0
                End If

            End Set
        End Property

#End Region

    End Structure
    ''' <summary>
    ''' Block of cNOOFRECS scrip records followed by a 2-byte flag. With Pack:=1 and a 133-byte
    ''' SCNetPosn_Data, the block marshals to 25 × 133 + 2 = 3327 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SCNetPosn
        ''' <summary>
        ''' cNOOFRECS also feeds SizeConst below, so changing it changes the marshalled block size
        ''' on this side only.
        ''' </summary>
        Const cNOOFRECS = 25
        ''' <summary>
        ''' A new SCNetPosn has Data = Nothing. The marshaller copies exactly cNOOFRECS elements
        ''' inline, so the array must be allocated with that many before marshalling.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As SCNetPosn_Data
        ''' <summary>
        ''' The flag follows the whole Data array in the layout, so it occupies the last two bytes
        ''' of the block.
        ''' </summary>
        Private _DownloadComplete As Int16
        Public Property DownloadComplete() As Boolean
            Get
                ' Only a stored value of exactly 1 reads as True; 0 or any other value reads as
                ' False.
                Return _DownloadComplete = 1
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
    ''' <summary>
    ''' Pack:=1 leaves no padding, so each field's offset is the sum of the sizes before it.
    ''' ScripCode (4), ScripName (30), Segment (2) and Category (1) put HoldQty at byte 37.
    ''' Reordering or resizing any field shifts every later offset and breaks any reader that
    ''' expects the current layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure SCNetPosn_Data
#Region "Declerations"
        Public ScripCode As UInt32
        ''' <summary>
        ''' SizeConst fixes this field at 30 bytes, which is what the ScripName setter's
        ''' 30-character cut must match.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _ScripName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Segment() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Category() As Byte
        Public HoldQty As Int32
        ''' <summary>
        ''' Rates are Int32 and values Int64, both in hundredths. An Int32 caps a rate at
        ''' 21474836.47, and above that CInt in the setter throws OverflowException.
        ''' </summary>
        Private _HoldRate As Int32
        Private _HoldVal As Long
        Public BuyQty As Int32
        Private _BuyRate As Int32
        Private _BuyVal As Long
        Public SellQty As Int32
        Private _SellRate As Int32
        Private _SellVal As Long
        Public NetQty As Int32
        Private _LTP As Int32
        Private _LiqVal As Long
        Private _GrossTrd As Long
        Private _Exposure As Long
        Private _BkdPL As Long
        Private _MTMPL As Long
#End Region
#Region "Properties"
        ''' <summary>
        ''' Same text conversion as in ScripwiseNetPosn_Data. Here the 30-byte SizeConst on
        ''' _ScripName is what the 30-character cut matches.
        ''' </summary>
        Public Property ScripName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ScripName).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ScripName = Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property
        Public Property Segment() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Segment).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Segment = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property Category() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Category).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Category = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        ''' <summary>
        ''' The stored Int32 is exact, but Single keeps only about seven significant digits. A rate
        ''' such as 123456.78 can therefore come back with its last digit altered.
        ''' </summary>
        Public Property HoldRate() As Single
            Get
                Return _HoldRate / 100
            End Get
            Set(ByVal Value As Single)
                ' CInt rounds halves to even, as CLng does for the Int64 amounts.
                _HoldRate = CInt(Value * 100)
            End Set
        End Property
        Public Property HoldVal() As Double
            Get
                Return _HoldVal / 100
            End Get
            Set(ByVal Value As Double)
                _HoldVal = CLng(Value * 100)
            End Set
        End Property
        Public Property BuyRate() As Single
            Get
                Return _BuyRate / 100
            End Get
            Set(ByVal Value As Single)
                _BuyRate = CInt(Value * 100)
            End Set
        End Property
        Public Property BuyVal() As Double
            Get
                Return _BuyVal / 100
            End Get
            Set(ByVal Value As Double)
                _BuyVal = CLng(Value * 100)
            End Set
        End Property
        Public Property SellRate() As Single
            Get
                Return _SellRate / 100
            End Get
            Set(ByVal Value As Single)
                _SellRate = CInt(Value * 100)
            End Set
        End Property
        Public Property SellVal() As Double
            Get
                Return _SellVal / 100
            End Get
            Set(ByVal Value As Double)
                _SellVal = CLng(Value * 100)
            End Set
        End Property
        ''' <summary>
        ''' LTP follows the same fixed ×100 scaling as the other rates, unlike the segment-based
        ''' LastRate in the event and pivot records.
        ''' </summary>
        Public Property LTP() As Single
            Get
                Return _LTP / 100
            End Get
            Set(ByVal Value As Single)
                _LTP = CInt(Value * 100)
            End Set
        End Property
        Public Property LiqVal() As Double
            Get
                Return _LiqVal / 100
            End Get
            Set(ByVal Value As Double)
                _LiqVal = CLng(Value * 100)
            End Set
        End Property
        Public Property GrossTrd() As Double
            Get
                Return _GrossTrd / 100
            End Get
            Set(ByVal Value As Double)
                _GrossTrd = CLng(Value * 100)
            End Set
        End Property
        Public Property Exposure() As Double
            Get
                Return _Exposure / 100
            End Get
            Set(ByVal Value As Double)
                _Exposure = CLng(Value * 100)
            End Set
        End Property
        Public Property BkdPL() As Double
            Get
                Return _BkdPL / 100
            End Get
            Set(ByVal Value As Double)
                _BkdPL = CLng(Value * 100)
            End Set
        End Property
        Public Property MTMPL() As Double
            Get
                Return _MTMPL / 100
            End Get
            Set(ByVal Value As Double)
                _MTMPL = CLng(Value * 100)
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Same block shape as SCNetPosn, but each record adds a 10-byte client code and a 50-byte
    ''' client name: 193 bytes per record, so 25 × 193 + 2 = 4827 bytes per block.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure AllNetPosn
        Const cNOOFRECS = 25
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As AllNetPosn_Data
        Private _DownloadComplete As Int16
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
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
    ''' <summary>
    ''' From ScripCode onward the field order matches SCNetPosn_Data exactly. The two leading client
    ''' fields shift every later offset by 60 bytes, putting ScripCode at byte 60.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure AllNetPosn_Data
#Region "Declerations"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ClientName() As Byte
        Public ScripCode As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _ScripName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Segment() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Category() As Byte
        Public HoldQty As Int32
        Private _HoldRate As Int32
        Private _HoldVal As Long
        Public BuyQty As Int32
        Private _BuyRate As Int32
        Private _BuyVal As Long
        Public SellQty As Int32
        Private _SellRate As Int32
        Private _SellVal As Long
        Public NetQty As Int32
        Private _LTP As Int32
        Private _LiqVal As Long
        Private _GrossTrd As Long
        Private _Exposure As Long
        Private _BkdPL As Long
        Private _MTMPL As Long
#End Region
#Region "Properties"

        ''' <summary>
        ''' Padded to 11 and cut at 10 to match the 10-byte SizeConst on _ClientCode.
        ''' </summary>
        Public Property ClientCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ClientName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientName).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Cut to exactly 50 characters; longer names lose their tail.
                _ClientName = Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property ScripName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ScripName).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ScripName = Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property
        Public Property Segment() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Segment).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Segment = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property Category() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Category).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Category = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property HoldRate() As Single
            Get
                Return _HoldRate / 100
            End Get
            Set(ByVal Value As Single)
                _HoldRate = CInt(Value * 100)
            End Set
        End Property
        Public Property HoldVal() As Double
            Get
                Return _HoldVal / 100
            End Get
            Set(ByVal Value As Double)
                _HoldVal = CLng(Value * 100)
            End Set
        End Property
        Public Property BuyRate() As Single
            Get
                Return _BuyRate / 100
            End Get
            Set(ByVal Value As Single)
                _BuyRate = CInt(Value * 100)
            End Set
        End Property
        Public Property BuyVal() As Double
            Get
                Return _BuyVal / 100
            End Get
            Set(ByVal Value As Double)
                _BuyVal = CLng(Value * 100)
            End Set
        End Property
        Public Property SellRate() As Single
            Get
                Return _SellRate / 100
            End Get
            Set(ByVal Value As Single)
                _SellRate = CInt(Value * 100)
            End Set
        End Property
        Public Property SellVal() As Double
            Get
                Return _SellVal / 100
            End Get
            Set(ByVal Value As Double)
                _SellVal = CLng(Value * 100)
            End Set
        End Property
        Public Property LTP() As Single
            Get
                Return _LTP / 100
            End Get
            Set(ByVal Value As Single)
                _LTP = CInt(Value * 100)
            End Set
        End Property
        Public Property LiqVal() As Double
            Get
                Return _LiqVal / 100
            End Get
            Set(ByVal Value As Double)
                _LiqVal = CLng(Value * 100)
            End Set
        End Property
        Public Property GrossTrd() As Double
            Get
                Return _GrossTrd / 100
            End Get
            Set(ByVal Value As Double)
                _GrossTrd = CLng(Value * 100)
            End Set
        End Property
        Public Property Exposure() As Double
            Get
                Return _Exposure / 100
            End Get
            Set(ByVal Value As Double)
                _Exposure = CLng(Value * 100)
            End Set
        End Property
        Public Property BkdPL() As Double
            Get
                Return _BkdPL / 100
            End Get
            Set(ByVal Value As Double)
                _BkdPL = CLng(Value * 100)
            End Set
        End Property
        Public Property MTMPL() As Double
            Get
                Return _MTMPL / 100
            End Get
            Set(ByVal Value As Double)
                _MTMPL = CLng(Value * 100)
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Block of 25 AllPendOrd_Data records of 88 bytes each (10 + 50 + 4 + 3 × 8) plus the 2-byte
    ''' flag, 2202 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure AllPendOrd
        Const cNOOFRECS = 25
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As AllPendOrd_Data
        Private _DownloadComplete As Int16
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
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
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure AllPendOrd_Data
#Region "Declerations"

        ''' <summary>
        ''' ClientCode and ClientName take the first 60 bytes, laid out as in AllNetPosn_Data.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ClientName() As Byte
        ''' <summary>
        ''' Orders is a plain count and is not scaled, unlike the three Int64 amounts that follow,
        ''' which are hundredths.
        ''' </summary>
        Public Orders As Int32
        Private _GrossVal As Long
        Private _MgnOnPend As Long
        Private _AvlbMgn As Long

#End Region
#Region "Properties"

        Public Property ClientCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property ClientName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientName).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientName = Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property GrossVal() As Double
            Get
                Return _GrossVal / 100
            End Get
            Set(ByVal Value As Double)
                _GrossVal = CLng(Value * 100)
            End Set
        End Property
        Public Property MgnOnPend() As Double
            Get
                Return _MgnOnPend / 100
            End Get
            Set(ByVal Value As Double)
                _MgnOnPend = CLng(Value * 100)
            End Set
        End Property
        Public Property AvlbMgn() As Double
            Get
                Return _AvlbMgn / 100
            End Get
            Set(ByVal Value As Double)
                _AvlbMgn = CLng(Value * 100)
            End Set
        End Property

#End Region

    End Structure
    ''' <summary>
    ''' Only 10 records per block, so the Data array must be allocated with 10 elements before
    ''' marshalling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure BadOrders
        Const cNOOFRECS = 10
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As BadOrders_Data
        Private _DownloadComplete As Int16
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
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
    ''' <summary>
    ''' Mixes field kinds: fixed ASCII arrays, one-byte 1/0 flags, Int32 prices in hundredths, plain
    ''' quantities, and a field typed eClientType. Because the size of that field comes from the
    ''' enum's underlying type, the record's total size and every later offset depend on it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure BadOrders_Data
#Region "Declerations"
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _OrdReqCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _DealerCode() As Byte
        Public ScripCode As UInt32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)> Private _ScripName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)> Private _Segment() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _Category() As Byte
        ''' <summary>
        ''' BS is one character, and the setter keeps only the first character of whatever is
        ''' assigned.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _BS() As Byte
        Public Qty As Int32
        ''' <summary>
        ''' The single-byte flags sit directly between Int32 fields. Pack:=1 keeps each at one byte
        ''' with no alignment padding.
        ''' </summary>
        Private _AtMkt As Byte
        Private _Rate As Int32
        Private _WithSL As Byte
        Private _SLTrgrd As Byte
        ''' <summary>
        ''' The raw value is in hundredths and is read and written through TrgrPr.
        ''' </summary>
        Private _TrgrPr As Int32 ' Having SL
        Public TrdQty As Int32
        Private _AvgTrdPrice As Int32
        Public BrokerOrderID As Int32
        Public ClientType As eClientType
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> Private _ProdType() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ExchOrderID() As Byte
        ''' <summary>
        ''' This raw timestamp is public as well as wrapped by LastExchTime. Writing it directly
        ''' bypasses SecondsFrom1980, so it must already hold the value that function would produce.
        ''' </summary>
        Public _LastExchTime As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _Status() As Byte
        Public PendQty As Int32
        ''' <summary>
        ''' At 255 bytes this is the largest text field. The Remarks setter pads to 256 and cuts at
        ''' 255 to match.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _Remarks() As Byte
#End Region
#Region "Properties"
        Public Property ClientCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property OrdReqCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_OrdReqCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _OrdReqCode = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property DealerCode() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_DealerCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _DealerCode = Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property ScripName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ScripName).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ScripName = Encoding.ASCII.GetBytes(Value.PadRight(31).Remove(30))
            End Set
        End Property
        Public Property Segment() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Segment).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Segment = Encoding.ASCII.GetBytes(Value.PadRight(3).Remove(2))
            End Set
        End Property
        Public Property Category() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Category).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Category = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property BS() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BS).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _BS = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property AtMkt() As Boolean
            Get
                Return _AtMkt = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _AtMkt = 1
                Else
                    _AtMkt = 0
                End If
            End Set
        End Property
        Public Property Rate() As Single
            Get
                Return _Rate / 100
            End Get
            Set(ByVal Value As Single)
                _Rate = CInt(Value * 100)
            End Set
        End Property
        Public Property WithSL() As Boolean
            Get
                Return _WithSL = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _WithSL = 1
                Else
                    _WithSL = 0
                End If
            End Set
        End Property
        Public Property SLTrgrd() As Boolean
            Get
                Return _SLTrgrd = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _SLTrgrd = 1
                Else
                    _SLTrgrd = 0
                End If
            End Set
        End Property
        Public Property TrgrPr() As Single
            Get
                Return _TrgrPr / 100
            End Get
            Set(ByVal Value As Single)
                _TrgrPr = CInt(Value * 100)
            End Set
        End Property
        Public Property AvgTrdPrice() As Single
            Get
                Return _AvgTrdPrice / 100
            End Get
            Set(ByVal Value As Single)
                _AvgTrdPrice = CInt(Value * 100)
            End Set
        End Property
        ''' <summary>
        ''' One character; an empty value becomes a space and reads back as an empty string.
        ''' </summary>
        Public Property ProdType() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ProdType).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ProdType = Encoding.ASCII.GetBytes(Value.PadRight(2).Remove(1))
            End Set
        End Property
        Public Property ExchOrderID() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ExchOrderID).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ExchOrderID = Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        ''' <summary>
        ''' The setter assigns SecondsFrom1980's result to an Int32 field, so the result must fit
        ''' Int32. The getter hands the raw field to SecondsFrom1980ToDt.
        ''' </summary>
        Public Property LastExchTime() As Date
            Get
                Return SecondsFrom1980ToDt(_LastExchTime)
            End Get
            Set(ByVal Value As Date)
                _LastExchTime = SecondsFrom1980(Value)
            End Set
        End Property
        Public Property Status() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Status).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Cut to 20 characters to match the 20-byte _Status array.
                _Status = Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
        Public Property Remarks() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Remarks).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Remarks = Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(255))
            End Set
        End Property
#End Region
    End Structure
    ''' <summary>
    ''' Block of 10 TradeConf records plus the 2-byte flag. Its marshalled size follows TradeConf's
    ''' layout, and Data needs exactly 10 elements.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure AllTrades
        Const cNOOFRECS = 10
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As TradeConf
        Private _DownloadComplete As Int16
        Public Property DownloadComplete() As Boolean
            Get
                Return _DownloadComplete = 1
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
    ''' <summary>
    ''' Carries only the 20-byte ExchOrderID. The setter pads or cuts any input to exactly 20
    ''' characters.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure EOI
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _ExchOrderID() As Byte
        Public Property ExchOrderID() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ExchOrderID).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ExchOrderID = Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Packs to 18 bytes: Token 4, _FrDt 4, _ToDt 4, Per 2, BkTestID 4. The date fields are public
    ''' raw values as well as properties.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure BkTestReq
        Public Token As UInt32
        Public _FrDt As UInt32
        Public _ToDt As UInt32
        Public Per As Int16
        Public BkTestID As Int32
        Public Property FrDt() As Date
            Get
                Return SecondsFrom1980ToDt(_FrDt)
            End Get
            Set(ByVal Value As Date)
                ' CUInt throws OverflowException if SecondsFrom1980 returns a negative value or
                ' one above the UInt32 range.
                _FrDt = CUInt(SecondsFrom1980(Value))
            End Set
        End Property
        Public Property ToDt() As Date
            Get
                Return SecondsFrom1980ToDt(_ToDt)
            End Get
            Set(ByVal Value As Date)
                _ToDt = CUInt(SecondsFrom1980(Value))
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' LastRate is scaled per Segment through GetPrice and SetPrice. EventVal1, EventVal2 and PChg
    ''' use a fixed factor of 100.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure xDARTEvent
        Public [Event] As eEvents
        Public Segment As ExchSegment
        Public Token As UInt32
        ''' <summary>
        ''' _EventVal1 is 64-bit and _EventVal2 is 32-bit. EventVal1 can therefore carry amounts in
        ''' hundredths beyond the 21474836.47 that fits in _EventVal2.
        ''' </summary>
        Private _EventVal1 As Int64
        Private _EventVal2 As Int32
        Private _LastRate As Int32
        Private _DateTime As Int32
        Public EventType As eEventType
        Private _PChg As Int32
#Region "Properties"

        Public Property EventVal1() As Double
            Get
                Return _EventVal1 / 100
            End Get
            Set(ByVal Value As Double)
                _EventVal1 = CLng(Value * 100)
            End Set
        End Property
        Public Property EventVal2() As Single
            Get
                Return _EventVal2 / 100
            End Get
            Set(ByVal Value As Single)
                _EventVal2 = CInt(Value * 100)
            End Set
        End Property
        ''' <summary>
        ''' Scaling comes from GetPrice and SetPrice, keyed on Segment. Assign Segment before
        ''' setting LastRate; changing Segment afterwards changes what the same stored _LastRate
        ''' reads as.
        ''' </summary>
        Public Property LastRate() As Single
            Get
                Return GetPrice(_LastRate, Segment)
            End Get
            Set(ByVal Value As Single)
                _LastRate = SetPrice(Value, Segment)
            End Set
        End Property
        Public Property DateTime() As Date
            Get
                Return SecondsFrom1980ToDt(_DateTime)
            End Get
            Set(ByVal Value As Date)

                ' The result is stored in an Int32 field, so it must fit that range.
                _DateTime = SecondsFrom1980(Value)
            End Set
        End Property
        Public Property PChg() As Single
            Get
                Return _PChg / 100
            End Get
            Set(ByVal Value As Single)
                ' PChg is kept in hundredths like the fixed-scale amounts: 2.5 stores 250.
                _PChg = CInt(Value * 100)
            End Set
        End Property

#End Region
    End Structure

#End Region
#Region " Pivot Point "
    ''' <summary>
    ''' Request carrying up to 100 scrip codes. NoOfScrips is a separate count, while the marshalled
    ''' ScripCode array is always 100 entries and must be allocated at that length. Packed size is 4
    ''' + 2 + 400 + 2 + 4 = 412 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PivotWatchReq
        Const cNOOFRECS = 100
        Public GroupCode As UInt32
        Public NoOfScrips As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public ScripCode() As UInt32
        ''' <summary>
        ''' Encoded as 1/0 like the DownloadComplete flags; the getter treats only 1 as True.
        ''' </summary>
        Private _SendComp As Int16
        Public AppSocID As Int32
        Public Property SendComp() As Boolean
            Get
                Return _SendComp = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _SendComp = 1
                Else
                    _SendComp = 0
                End If
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Response block of PivotWatchDet entries. NoOfRecs is a separate count, and Data must still
    ''' hold 100 elements to marshal.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PivotWatch
        Const cNOOFRECS = 100
        Public NoOfRecs As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As PivotWatchDet
        Private _SendComp As Int16
        Public AppSocID As Int32
        Public Property SendComp() As Boolean
            Get
                Return _SendComp = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    _SendComp = 1
                Else
                    _SendComp = 0
                End If
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' The raw price fields are public but encoded per Segment. Read and write them through the
    ''' properties, with Segment set first, so GetPrice and SetPrice apply the matching scale.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Public Structure PivotWatchDet
        Public Segment As ExchSegment
        Public Token As UInt32
        Public _LastRate As Int32
        Public _PrevClose As Int32
        Public _PrevHigh As Int32
        Public _PrevLow As Int32
#Region "Properties"

        Public Property LastRate() As Single
            Get
                Return GetPrice(_LastRate, Segment)
            End Get
            Set(ByVal Value As Single)
                _LastRate = SetPrice(Value, Segment)
            End Set
        End Property
        Public Property PrevClose() As Single
            Get
                Return GetPrice(_PrevClose, Segment)
            End Get
            Set(ByVal Value As Single)
                _PrevClose = SetPrice(Value, Segment)
            End Set
        End Property

        Public Property PrevHigh() As Single
            Get
                Return GetPrice(_PrevHigh, Segment)
            End Get
            Set(ByVal Value As Single)
                _PrevHigh = SetPrice(Value, Segment)
            End Set
        End Property
        Public Property PrevLow() As Single
            Get
                Return GetPrice(_PrevLow, Segment)
            End Get
            Set(ByVal Value As Single)
                _PrevLow = SetPrice(Value, Segment)
            End Set
        End Property
        ''' <summary>
        ''' Every derived level is recomputed from the decoded prices on each read. Nothing is
        ''' cached, so the levels always follow the current raw fields.
        ''' </summary>
        Public ReadOnly Property Range() As Single
            Get
                Return PrevHigh - PrevLow
            End Get
        End Property
        ''' <summary>
        ''' Example with PrevHigh 110, PrevLow 90 and PrevClose 100: PivotPoint = 300 / 3 = 100, and
        ''' Range = 110 − 90 = 20.
        ''' </summary>
        Public ReadOnly Property PivotPoint() As Single
            Get
                Return (PrevHigh + PrevLow + PrevClose) / 3
            End Get
        End Property

        ''' <summary>
        ''' With the example values: Support3 = 90 − 2 × (110 − 100) = 70.
        ''' </summary>
        Public ReadOnly Property Support3() As Single
            Get
                Return PrevLow - (2 * (PrevHigh - PivotPoint))
            End Get
        End Property
        ''' <summary>
        ''' With the example values: 100 − 20 = 80.
        ''' </summary>
        Public ReadOnly Property Support2() As Single
            Get
                Return PivotPoint - Range
            End Get
        End Property
        ''' <summary>
        ''' With the example values: 2 × 100 − 110 = 90.
        ''' </summary>
        Public ReadOnly Property Support1() As Single
            Get
                Return (2 * PivotPoint) - PrevHigh
            End Get
        End Property
        ''' <summary>
        ''' With the example values: 2 × 100 − 90 = 110.
        ''' </summary>
        Public ReadOnly Property Resist1() As Single
            Get
                Return (2 * PivotPoint) - PrevLow
            End Get
        End Property
        ''' <summary>
        ''' With the example values: 100 + 20 = 120.
        ''' </summary>
        Public ReadOnly Property Resist2() As Single
            Get
                Return PivotPoint + Range
            End Get
        End Property
        ''' <summary>
        ''' With the example values: 110 + 2 × (100 − 90) = 130.
        ''' </summary>
        Public ReadOnly Property Resist3() As Single
            Get
                Return PrevHigh + (2 * (PivotPoint - PrevLow))
            End Get
        End Property
        ''' <summary>
        ''' Support1 is 2P − H and Resist1 is 2P − L, so this equals 2P − (H + L) / 2. Example: (90
        ''' + 110) / 2 = 100.
        ''' </summary>
        Public ReadOnly Property MidPoint() As Single
            Get
                Return (Support1 + Resist1) / 2
            End Get
        End Property
        ''' <summary>
        ''' Tests levels above the pivot from the highest down, then levels below from the lowest
        ''' up, and returns the first band the rate has passed. With levels
        ''' 70/80/90/100/110/120/130: LastRate 115 passes R1 but not R2 and returns 2; 85 is below
        ''' S1 only and returns -2; exactly 110 is not above R1 and returns 1. When LastRate equals
        ''' PivotPoint no branch matches, and the property returns Single's default of 0.
        ''' </summary>
        Public ReadOnly Property Rank() As Single
            Get
                If LastRate > Resist3 Then : Return 4
                ElseIf LastRate > Resist2 Then : Return 3
                ElseIf LastRate > Resist1 Then : Return 2
                ElseIf LastRate > PivotPoint Then : Return 1
                ElseIf LastRate < Support3 Then : Return -4
                ElseIf LastRate < Support2 Then : Return -3
                ElseIf LastRate < Support1 Then : Return -2
                ElseIf LastRate < PivotPoint Then : Return -1
                End If
            End Get
        End Property
        ''' <summary>
        ''' Default property, so a PivotWatchDet value d can be indexed directly as
        ''' d(ePivotPoint.R1).
        ''' </summary>
        Default Public ReadOnly Property PRS(ByVal PP As ePivotPoint) As Single
            Get
                ' Maps each of the seven listed ePivotPoint members to its level. Any other value
                ' matches no Case, and the property returns 0.
                Select Case PP
                    Case ePivotPoint.R3
                        Return Resist3
                    Case ePivotPoint.R2
                        Return Resist2
                    Case ePivotPoint.R1
                        Return Resist1
                    Case ePivotPoint.PP
                        Return PivotPoint
                    Case ePivotPoint.S1
                        Return Support1
                    Case ePivotPoint.S2
                        Return Support2
                    Case ePivotPoint.S3
                        Return Support3
                End Select
            End Get
        End Property
#End Region
    End Structure
#End Region

End Module
