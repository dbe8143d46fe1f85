' Defines fixed-layout structures that mirror a binary message: a request carrying one ten-byte
' dealer field, and a response holding forty NFNOSegment records followed by a count, a total and
' a last-packet flag. Every structure uses sequential layout with Pack 1, so fields sit back to
' back in declaration order and each field's byte offset follows from the sizes of the fields
' before it. Text is held in fixed-width byte arrays that pass through Byte2String and String2Byte
' from ClassLibrary. Most numbers are held as Long values scaled by 100 and shown as Double
' properties, while a few Long, Short and Integer fields are public and carry raw values.
Imports ClassLibrary

Public Module mdlHawkeye

#Region "Request Structures ..."
    ''' <summary>
    ''' The request is exactly 10 bytes: one byte array and no padding. Only fields take space in
    ''' the layout, so the Dealer property adds nothing to the size.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure CombRepReq
        ''' <summary>
        ''' In a new structure this array is Nothing until the setter runs or marshalling fills it.
        ''' The SizeConst of 10 and the width of 10 passed to String2Byte in the setter describe the
        ''' same slot and must be changed together.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _Dealer() As Byte
        Public Property Dealer() As String
            Get
                ' Decoding is left wholly to Byte2String, so trimming or padding of the returned
                ' text is whatever that routine does with the 10 raw bytes.
                Return Byte2String(_Dealer)
            End Get
            Set(ByVal Value As String)
                ' The setter assigns a whole new array to the field instead of writing into the
                ' old one, so the field's length is whatever String2Byte returns for width 10.
                _Dealer = String2Byte(Value, 10)
            End Set
        End Property
    End Structure
#End Region

#Region "Response Structures ..."
    ''' <summary>
    ''' Size with Pack 1: 40 segments of 862 bytes give 34480 bytes, then 2 bytes for NoOfRecs, 4
    ''' for TotRecs and 1 for the flag, 34487 bytes in all. Any change to a segment's fields changes
    ''' this total and every offset after the array.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure NFNOSegResponse
        ''' <summary>
        ''' The constant is used by the SizeConst below and by callers, so a single value fixes both
        ''' the layout width and the number of elements to allocate.
        ''' </summary>
        Public Const cNoOfRecs As Short = 40

        ''' <summary>
        ''' Elements are laid inline, not as pointers, so this array must hold exactly cNoOfRecs
        ''' elements to match the declared layout. A default-constructed response has Nothing here
        ''' until an array is assigned or the structure is filled by marshalling.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=cNoOfRecs)> Public NFNOSegment() As NFNOSegment
        ''' <summary>
        ''' Raw 2-byte value with no scaling. Pack 1 puts it straight after the segment array, at
        ''' byte offset 34480.
        ''' </summary>
        Public NoOfRecs As Short
        ''' <summary>
        ''' Raw 4-byte value at offset 34482. Pack 1 leaves it unaligned instead of padding it to a
        ''' 4-byte boundary.
        ''' </summary>
        Public TotRecs As Integer
        ''' <summary>
        ''' One byte at offset 34486, the last byte of the response. It is exposed only as a Boolean
        ''' through LastPkt.
        ''' </summary>
        Private _LastPkt As Byte
        Public Property LastPkt() As Boolean
            Get
                ' Only the exact byte 1 reads as True. A byte of 2 or 255 from the wire reads as
                ' False, the same as 0.
                Return _LastPkt = 1
            End Get
            Set(ByVal Value As Boolean)
                ' The setter writes only 0 or 1, so a round trip through the property turns any
                ' other incoming byte into one of these two values.
                If Value = True Then : _LastPkt = 1
                Else : _LastPkt = 0
                End If
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' One record is 862 bytes: nine byte-array text fields totalling 182 bytes come first, then 85
    ''' eight-byte Long fields. Properties add no bytes, so the layout is set by the private and
    ''' public fields alone, in declaration order.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure NFNOSegment
#Region "String Structures"
        ''' <summary>
        ''' BranchName starts at offset 0 and fills bytes 0 to 39. Each later text field starts
        ''' where the one before it ends.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=40)> Private _BranchName() As Byte
        Public Property BranchName() As String
            Get
                Return Byte2String(_BranchName)
            End Get
            Set(ByVal Value As String)
                _BranchName = String2Byte(Value, 40)
            End Set
        End Property

        ''' <summary>
        ''' Offset 40. BranchCode, FamilyCode, GroupCode and RMCode are each 10 bytes, so they begin
        ''' at 40, 50, 60 and 70.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _BranchCode() As Byte
        Public Property BranchCode() As String
            Get
                Return Byte2String(_BranchCode)
            End Get
            Set(ByVal Value As String)
                _BranchCode = String2Byte(Value, 10)
            End Set
        End Property

        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _FamilyCode() As Byte
        Public Property FamilyCode() As String
            Get
                Return Byte2String(_FamilyCode)
            End Get
            Set(ByVal Value As String)
                _FamilyCode = String2Byte(Value, 10)
            End Set
        End Property

        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _GroupCode() As Byte
        Public Property GroupCode() As String
            Get
                Return Byte2String(_GroupCode)
            End Get
            Set(ByVal Value As String)
                _GroupCode = String2Byte(Value, 10)
            End Set
        End Property

        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _RMCode() As Byte
        Public Property RMCode() As String
            Get
                Return Byte2String(_RMCode)
            End Get
            Set(ByVal Value As String)
                _RMCode = String2Byte(Value, 10)
            End Set
        End Property

        ''' <summary>
        ''' Offset 80, 30 bytes wide. ClientName follows at offset 110 with the same width.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=30)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                _ClientCode = String2Byte(Value, 30)
            End Set
        End Property

        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=30)> Private _ClientName() As Byte
        Public Property ClientName() As String
            Get
                Return Byte2String(_ClientName)
            End Get
            Set(ByVal Value As String)
                _ClientName = String2Byte(Value, 30)
            End Set
        End Property

        ''' <summary>
        ''' Two bytes at offset 140, the narrowest text field. Any text String2Byte receives here is
        ''' held to width 2 in the setter.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=2)> Private _Category() As Byte
        Public Property Category() As String
            Get
                Return Byte2String(_Category)
            End Get
            Set(ByVal Value As String)
                _Category = String2Byte(Value, 2)
            End Set
        End Property

        ''' <summary>
        ''' Last text field, 40 bytes at offset 142, ending at byte 182 where the Long fields begin.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=40)> Private _SalesPerson() As Byte
        Public Property SalesPerson() As String
            Get
                Return Byte2String(_SalesPerson)
            End Get
            Set(ByVal Value As String)
                _SalesPerson = String2Byte(Value, 40)
            End Set
        End Property
#End Region

#Region "Numeric Values"
        ''' <summary>
        ''' From here most values are stored as whole hundredths in a Long and shown as a Double.
        ''' This first one sits at offset 182, and each later Long is 8 bytes further on.
        ''' </summary>
        Private _CashLedBal As Long
        Public Property CashLedBal() As Double
            Get
                ' Long divided by the Integer 100 with / gives a Double, so a stored 1234 reads as
                ' 12.34 and a stored -50 reads as -0.5.
                Return _CashLedBal / 100
            End Get
            Set(ByVal Value As Double)
                ' Value * 100 is a Double narrowed to Long, which rounds to the nearest whole
                ' number with ties to even: 0.125 gives 12.5, stored as 12 and read back as 0.12,
                ' while 0.375 gives 38 and reads 0.38. A Value above about 9.22E16 in size
                ' overflows the Long range and throws OverflowException.
                _CashLedBal = Value * 100
            End Set
        End Property

        Private _FNOLedBal As Long
        Public Property FNOLedBal() As Double
            Get
                Return _FNOLedBal / 100
            End Get
            Set(ByVal Value As Double)
                _FNOLedBal = Value * 100
            End Set
        End Property

        Private _Ledger As Long
        Public Property Ledger() As Double
            Get
                Return _Ledger / 100
            End Get
            Set(ByVal Value As Double)
                _Ledger = Value * 100
            End Set
        End Property

        Private _CashHolding As Long
        Public Property CashHolding() As Double
            Get
                Return _CashHolding / 100
            End Get
            Set(ByVal Value As Double)
                _CashHolding = Value * 100
            End Set
        End Property

        Private _CollValue As Long
        Public Property CollValue() As Double
            Get
                Return _CollValue / 100
            End Get
            Set(ByVal Value As Double)
                _CollValue = Value * 100
            End Set
        End Property

        Private _Holding As Long
        Public Property Holding() As Double
            Get
                Return _Holding / 100
            End Get
            Set(ByVal Value As Double)
                _Holding = Value * 100
            End Set
        End Property

        Private _FNObkdPL As Long
        Public Property FNObkdPL() As Double
            Get
                Return _FNObkdPL / 100
            End Get
            Set(ByVal Value As Double)
                _FNObkdPL = Value * 100
            End Set
        End Property

        Private _FNOM2M As Long
        Public Property FNOM2M() As Double
            Get
                Return _FNOM2M / 100
            End Get
            Set(ByVal Value As Double)
                _FNOM2M = Value * 100
            End Set
        End Property

        Private _FNOM2MbkdPL As Long
        Public Property FNOM2MbkdPL() As Double
            Get
                Return _FNOM2MbkdPL / 100
            End Get
            Set(ByVal Value As Double)
                _FNOM2MbkdPL = Value * 100
            End Set
        End Property

        ''' <summary>
        ''' Properties whose names differ only in case or prefix, such as Pspan and Span or
        ''' pExposure and Exposure, each have their own backing field and their own 8 bytes in the
        ''' record.
        ''' </summary>
        Private _Pspan As Long
        Public Property Pspan() As Double
            Get
                Return _Pspan / 100
            End Get
            Set(ByVal Value As Double)
                _Pspan = Value * 100
            End Set
        End Property

        Private _pExposure As Long
        Public Property pExposure() As Double
            Get
                Return _pExposure / 100
            End Get
            Set(ByVal Value As Double)
                _pExposure = Value * 100
            End Set
        End Property

        Private _pTotalreq As Long
        Public Property pTotalreq() As Double
            Get
                Return _pTotalreq / 100
            End Get
            Set(ByVal Value As Double)
                _pTotalreq = Value * 100
            End Set
        End Property

        Private _Span As Long
        Public Property Span() As Double
            Get
                Return _Span / 100
            End Get
            Set(ByVal Value As Double)
                _Span = Value * 100
            End Set
        End Property

        Private _Exposure As Long
        Public Property Exposure() As Double
            Get
                Return _Exposure / 100
            End Get
            Set(ByVal Value As Double)
                _Exposure = Value * 100
            End Set
        End Property

        Private _TotalReq As Long
        Public Property TotalReq() As Double
            Get
                Return _TotalReq / 100
            End Get
            Set(ByVal Value As Double)
                _TotalReq = Value * 100
            End Set
        End Property

        Private _PremiumDrCr As Long
        Public Property PremiumDrCr() As Double
            Get
                Return _PremiumDrCr / 100
            End Get
            Set(ByVal Value As Double)
                _PremiumDrCr = Value * 100
            End Set
        End Property

        Private _OptionM2M As Long
        Public Property OptionM2M() As Double
            Get
                Return _OptionM2M / 100
            End Get
            Set(ByVal Value As Double)
                _OptionM2M = Value * 100
            End Set
        End Property

        Private _Expenses As Long
        Public Property Expenses() As Double
            Get
                Return _Expenses / 100
            End Get
            Set(ByVal Value As Double)
                _Expenses = Value * 100
            End Set
        End Property

        Private _IncrDecMargin As Long
        Public Property IncrDecMargin() As Double
            Get
                Return _IncrDecMargin / 100
            End Get
            Set(ByVal Value As Double)
                _IncrDecMargin = Value * 100
            End Set
        End Property

        Private _ReqCash As Long
        Public Property ReqCash() As Double
            Get
                Return _ReqCash / 100
            End Get
            Set(ByVal Value As Double)
                _ReqCash = Value * 100
            End Set
        End Property

        Private _ReqColl As Long
        Public Property ReqColl() As Double
            Get
                Return _ReqColl / 100
            End Get
            Set(ByVal Value As Double)
                _ReqColl = Value * 100
            End Set
        End Property

        Private _FinalLedgerBal As Long
        Public Property FinalLedgerBal() As Double
            Get
                Return _FinalLedgerBal / 100
            End Get
            Set(ByVal Value As Double)
                _FinalLedgerBal = Value * 100
            End Set
        End Property

        Private _FinalCashReq As Long
        Public Property FinalCashReq() As Double
            Get
                Return _FinalCashReq / 100
            End Get
            Set(ByVal Value As Double)
                _FinalCashReq = Value * 100
            End Set
        End Property

        Private _FinalCollReq As Long
        Public Property FinalCollReq() As Double
            Get
                Return _FinalCollReq / 100
            End Get
            Set(ByVal Value As Double)
                _FinalCollReq = Value * 100
            End Set
        End Property

        Private _PRisk As Long
        Public Property PRisk() As Double
            Get
                Return _PRisk / 100
            End Get
            Set(ByVal Value As Double)
                _PRisk = Value * 100
            End Set
        End Property

        Private _ActRisk As Long
        Public Property ActRisk() As Double
            Get
                Return _ActRisk / 100
            End Get
            Set(ByVal Value As Double)
                _ActRisk = Value * 100
            End Set
        End Property

        Private _UnClrChq As Long
        Public Property UnClrChq() As Double
            Get
                Return _UnClrChq / 100
            End Get
            Set(ByVal Value As Double)
                _UnClrChq = Value * 100
            End Set
        End Property

        Private _BODRMSLmt As Long
        Public Property BODRMSLmt() As Double
            Get
                Return _BODRMSLmt / 100
            End Get
            Set(ByVal Value As Double)
                _BODRMSLmt = Value * 100
            End Set
        End Property

        Private _DPHolding As Long
        Public Property DPHolding() As Double
            Get
                Return _DPHolding / 100
            End Get
            Set(ByVal Value As Double)
                _DPHolding = Value * 100
            End Set
        End Property

        Private _CashMTM As Long
        Public Property CashMTM() As Double
            Get
                Return _CashMTM / 100
            End Get
            Set(ByVal Value As Double)
                _CashMTM = Value * 100
            End Set
        End Property

        Private _FNOMTM As Long
        Public Property FNOMTM() As Double
            Get
                Return _FNOMTM / 100
            End Get
            Set(ByVal Value As Double)
                _FNOMTM = Value * 100
            End Set
        End Property

        Private _CurrMTM As Long
        Public Property CurrMTM() As Double
            Get
                Return _CurrMTM / 100
            End Get
            Set(ByVal Value As Double)
                _CurrMTM = Value * 100
            End Set
        End Property

        Private _TotMTM As Long
        Public Property TotMTM() As Double
            Get
                Return _TotMTM / 100
            End Get
            Set(ByVal Value As Double)
                _TotMTM = Value * 100
            End Set
        End Property

        Private _CashVol As Long
        Public Property CashVol() As Double
            Get
                Return _CashVol / 100
            End Get
            Set(ByVal Value As Double)
                _CashVol = Value * 100
            End Set
        End Property

        Private _FNOVol As Long
        Public Property FNOVol() As Double
            Get
                Return _FNOVol / 100
            End Get
            Set(ByVal Value As Double)
                _FNOVol = Value * 100
            End Set
        End Property

        ''' <summary>
        ''' CurrVol is the 36th Long, at offset 462. It is the last scaled field before the run of
        ''' public raw fields.
        ''' </summary>
        Private _CurrVol As Long
        Public Property CurrVol() As Double
            Get
                Return _CurrVol / 100
            End Get
            Set(ByVal Value As Double)
                _CurrVol = Value * 100
            End Set
        End Property

        ''' <summary>
        ''' These eight public Long fields have no property and no scaling: a stored 5 means 5, not
        ''' 0.05. TotVol sits at offset 470 and MobileNo, the eighth, at offset 526.
        ''' </summary>
        Public TotVol As Long
        Public QtyToPullBOMToVSL As Long
        Public BSEPullQty As Long
        Public NSEPullQty As Long
        Public QtytotranfNSEPoolVB As Long
        Public QtytotranfBSEPoolVB As Long
        Public Position As Long
        ''' <summary>
        ''' As a raw 8-byte integer this field keeps no leading zeros or non-digit characters; any
        ''' formatting is left to whatever reads it.
        ''' </summary>
        Public MobileNo As Long

        ''' <summary>
        ''' Scaled by 100 again, starting at offset 534. The hundredths rule from the numeric region
        ''' applies to each property-backed Long from here on.
        ''' </summary>
        Private _CashTrxObli As Long
        Public Property CashTrxObli() As Double
            Get
                Return _CashTrxObli / 100
            End Get
            Set(ByVal Value As Double)
                _CashTrxObli = Value * 100
            End Set
        End Property

        Private _FNOTrxObli As Long
        Public Property FNOTrxObli() As Double
            Get
                Return _FNOTrxObli / 100
            End Get
            Set(ByVal Value As Double)
                _FNOTrxObli = Value * 100
            End Set
        End Property

        Private _UpdatedLed As Long
        Public Property UpdatedLed() As Double
            Get
                Return _UpdatedLed / 100
            End Get
            Set(ByVal Value As Double)
                _UpdatedLed = Value * 100
            End Set
        End Property

        Private _MCXAgriSpanMgn As Long
        Public Property MCXAgriSpanMgn() As Double
            Get
                Return _MCXAgriSpanMgn / 100
            End Get
            Set(ByVal Value As Double)
                _MCXAgriSpanMgn = Value * 100
            End Set
        End Property

        Private _MCXNonAgriSpanMgn As Long
        Public Property MCXNonAgriSpanMgn() As Double
            Get
                Return _MCXNonAgriSpanMgn / 100
            End Get
            Set(ByVal Value As Double)
                _MCXNonAgriSpanMgn = Value * 100
            End Set
        End Property

        Private _NCDEXAgriSpanMgn As Long
        Public Property NCDEXAgriSpanMgn() As Double
            Get
                Return _NCDEXAgriSpanMgn / 100
            End Get
            Set(ByVal Value As Double)
                _NCDEXAgriSpanMgn = Value * 100
            End Set
        End Property

        Private _NCDEXNonAgriSpanMgn As Long
        Public Property NCDEXNonAgriSpanMgn() As Double
            Get
                Return _NCDEXNonAgriSpanMgn / 100
            End Get
            Set(ByVal Value As Double)
                _NCDEXNonAgriSpanMgn = Value * 100
            End Set
        End Property

        Private _MCXNCDEXAgriSpanMgn As Long
        Public Property MCXNCDEXAgriSpanMgn() As Double
            Get
                Return _MCXNCDEXAgriSpanMgn / 100
            End Get
            Set(ByVal Value As Double)
                _MCXNCDEXAgriSpanMgn = Value * 100
            End Set
        End Property

        Private _MCXNCDEXNonAgriSpanMgn As Long
        Public Property MCXNCDEXNonAgriSpanMgn() As Double
            Get
                Return _MCXNCDEXNonAgriSpanMgn / 100
            End Get
            Set(ByVal Value As Double)
                _MCXNCDEXNonAgriSpanMgn = Value * 100
            End Set
        End Property

        Private _NetAvailable As Long
        Public Property NetAvailable() As Double
            Get
                Return _NetAvailable / 100
            End Get
            Set(ByVal Value As Double)
                _NetAvailable = Value * 100
            End Set
        End Property

        Private _MCXAddMgn As Long
        Public Property MCXAddMgn() As Double
            Get
                Return _MCXAddMgn / 100
            End Get
            Set(ByVal Value As Double)
                _MCXAddMgn = Value * 100
            End Set
        End Property

        Private _NCDEXAddMgn As Long
        Public Property NCDEXAddMgn() As Double
            Get
                Return _NCDEXAddMgn / 100
            End Get
            Set(ByVal Value As Double)
                _NCDEXAddMgn = Value * 100
            End Set
        End Property

        Private _TotMgn As Long
        Public Property TotMgn() As Double
            Get
                Return _TotMgn / 100
            End Get
            Set(ByVal Value As Double)
                _TotMgn = Value * 100
            End Set
        End Property

        Private _MgnShortfall As Long
        Public Property MgnShortfall() As Double
            Get
                Return _MgnShortfall / 100
            End Get
            Set(ByVal Value As Double)
                _MgnShortfall = Value * 100
            End Set
        End Property

        ''' <summary>
        ''' Percentages follow the same scaling, so a stored 1250 reads as 12.5 and setting 12.5
        ''' stores 1250. MTMPerc below works the same way.
        ''' </summary>
        Private _MgnPerc As Long
        Public Property MgnPerc() As Double
            Get
                Return _MgnPerc / 100
            End Get
            Set(ByVal Value As Double)
                _MgnPerc = Value * 100
            End Set
        End Property

        Private _MTM As Long
        Public Property MTM() As Double
            Get
                Return _MTM / 100
            End Get
            Set(ByVal Value As Double)
                _MTM = Value * 100
            End Set
        End Property

        Private _MTMPerc As Long
        Public Property MTMPerc() As Double
            Get
                Return _MTMPerc / 100
            End Get
            Set(ByVal Value As Double)
                _MTMPerc = Value * 100
            End Set
        End Property

        Private _TotalCollaterals As Long
        Public Property TotalCollaterals() As Double
            Get
                Return _TotalCollaterals / 100
            End Get
            Set(ByVal Value As Double)
                _TotalCollaterals = Value * 100
            End Set
        End Property

        Private _InitMgn As Long
        Public Property InitMgn() As Double
            Get
                Return _InitMgn / 100
            End Get
            Set(ByVal Value As Double)
                _InitMgn = Value * 100
            End Set
        End Property

        Private _AddHocMgn As Long
        Public Property AddHocMgn() As Double
            Get
                Return _AddHocMgn / 100
            End Get
            Set(ByVal Value As Double)
                _AddHocMgn = Value * 100
            End Set
        End Property

        Private _OtherMgn As Long
        Public Property OtherMgn() As Double
            Get
                Return _OtherMgn / 100
            End Get
            Set(ByVal Value As Double)
                _OtherMgn = Value * 100
            End Set
        End Property

        Private _IMUtilization As Long
        Public Property IMUtilization() As Double
            Get
                Return _IMUtilization / 100
            End Get
            Set(ByVal Value As Double)
                _IMUtilization = Value * 100
            End Set
        End Property

        Private _OtherUtilization As Long
        Public Property OtherUtilization() As Double
            Get
                Return _OtherUtilization / 100
            End Get
            Set(ByVal Value As Double)
                _OtherUtilization = Value * 100
            End Set
        End Property

        Private _TotUtilization As Long
        Public Property TotUtilization() As Double
            Get
                Return _TotUtilization / 100
            End Get
            Set(ByVal Value As Double)
                _TotUtilization = Value * 100
            End Set
        End Property

        ''' <summary>
        ''' Difference is the 69th Long, at offset 734, and is the last of the scaled run that began
        ''' with CashTrxObli.
        ''' </summary>
        Private _Difference As Long
        Public Property Difference() As Double
            Get
                Return _Difference / 100
            End Get
            Set(ByVal Value As Double)
                _Difference = Value * 100
            End Set
        End Property

        ''' <summary>
        ''' Another raw public Long with no scaling, at offset 734. It sits between two scaled
        ''' fields, so reordering the fields around it would shift the offset of every later field.
        ''' </summary>
        Public PO As Long

        ''' <summary>
        ''' ChequeRec at offset 742 starts the final run of scaled fields, which continues through
        ''' TotHoldingAHC.
        ''' </summary>
        Private _ChequeRec As Long
        Public Property ChequeRec() As Double
            Get
                Return _ChequeRec / 100
            End Get
            Set(ByVal Value As Double)
                _ChequeRec = Value * 100
            End Set
        End Property


        ''' <summary>
        ''' From FNOSpanMgn onward each field is 8 bytes further on: FNOSpanMgn is at 750 and
        ''' FNOExpMgn at 758.
        ''' </summary>
        Private _FNOSpanMgn As Long
        Public Property FNOSpanMgn() As Double
            Get
                Return _FNOSpanMgn / 100
            End Get
            Set(ByVal Value As Double)
                _FNOSpanMgn = Value * 100
            End Set
        End Property

        Private _FNOExpMgn As Long
        Public Property FNOExpMgn() As Double
            Get
                Return _FNOExpMgn / 100
            End Get
            Set(ByVal Value As Double)
                _FNOExpMgn = Value * 100
            End Set
        End Property

        Private _FNONetPrem As Long
        Public Property FNONetPrem() As Double
            Get
                Return _FNONetPrem / 100
            End Get
            Set(ByVal Value As Double)
                _FNONetPrem = Value * 100
            End Set
        End Property

        Private _OptVal As Long
        Public Property OptVal() As Double
            Get
                Return _OptVal / 100
            End Get
            Set(ByVal Value As Double)
                _OptVal = Value * 100
            End Set
        End Property

        Private _CurrNetPrem As Long
        Public Property CurrNetPrem() As Double
            Get
                Return _CurrNetPrem / 100
            End Get
            Set(ByVal Value As Double)
                _CurrNetPrem = Value * 100
            End Set
        End Property

        Private _CurrOptVal As Long
        Public Property CurrOptVal() As Double
            Get
                Return _CurrOptVal / 100
            End Get
            Set(ByVal Value As Double)
                _CurrOptVal = Value * 100
            End Set
        End Property

        Private _CurrTotMgn As Long
        Public Property CurrTotMgn() As Double
            Get
                Return _CurrTotMgn / 100
            End Get
            Set(ByVal Value As Double)
                _CurrTotMgn = Value * 100
            End Set
        End Property

        Private _IncDecMgn As Long
        Public Property IncDecMgn() As Double
            Get
                Return _IncDecMgn / 100
            End Get
            Set(ByVal Value As Double)
                _IncDecMgn = Value * 100
            End Set
        End Property

        ''' <summary>
        ''' TotMTM1 is separate from TotMTM, which has its own field earlier in the record, so the
        ''' two values can differ.
        ''' </summary>
        Private _TotMTM1 As Long
        Public Property TotMTM1() As Double
            Get
                Return _TotMTM1 / 100
            End Get
            Set(ByVal Value As Double)
                _TotMTM1 = Value * 100
            End Set
        End Property

        Private _Adjst As Long
        Public Property Adjst() As Double
            Get
                Return _Adjst / 100
            End Get
            Set(ByVal Value As Double)
                _Adjst = Value * 100
            End Set
        End Property

        Private _NBFCLedger As Long
        Public Property NBFCLedger() As Double
            Get
                Return _NBFCLedger / 100
            End Get
            Set(ByVal Value As Double)
                _NBFCLedger = Value * 100
            End Set
        End Property

        Private _NBFCColl As Long
        Public Property NBFCColl() As Double
            Get
                Return _NBFCColl / 100
            End Get
            Set(ByVal Value As Double)
                _NBFCColl = Value * 100
            End Set
        End Property

        Private _GreaterDebit As Long
        Public Property GreaterDebit() As Double
            Get
                Return _GreaterDebit / 100
            End Get
            Set(ByVal Value As Double)
                _GreaterDebit = Value * 100
            End Set
        End Property

        ''' <summary>
        ''' Last field of the record: the 85th Long, at offset 854, ending at byte 862. Adding a
        ''' field after it grows each of the 40 segments and moves the response's trailing count,
        ''' total and flag.
        ''' </summary>
        Private _TotHoldingAHC As Long
        Public Property TotHoldingAHC() As Double
            Get
                Return _TotHoldingAHC / 100
            End Get
            Set(ByVal Value As Double)
                _TotHoldingAHC = Value * 100
            End Set
        End Property
#End Region
    End Structure
#End Region

End Module
