' Defines byte-packed structures that are marshalled as fixed-size raw memory blocks, covering
' login rights, broker settings, password change and reset, log-off, client detail lookup and fund
' transfer. Each text field is a private byte array whose MarshalAs SizeConst fixes its width,
' paired with a string property. Setters pad or cut the string to exactly that width and encode it
' as ASCII. Getters decode the bytes, either inline by dropping nulls and trimming, or through
' Bytes2Str or Byte2String. Flag fields are single bytes exposed as Boolean properties. With
' Sequential layout and Pack:=1, declared field order is the byte order, so reordering or resizing
' a field shifts everything after it.
Imports ClassLibrary.mdlCommon

Partial Public Module Custom

    Partial Structure ClientLoginResponse

        ''' <summary>
        ''' Each of the five read-only flags below tests one bit of Rights, using masks 1, 2, 4, 8
        ''' and 16. For example Rights = 9 (binary 01001) makes AdvCharting and RunAlgo True and the
        ''' other three False. Bits above 16 are read by none of them.
        ''' </summary>
        Public ReadOnly Property AdvCharting() As Boolean
            Get
                Return (Rights And 1) <> 0
            End Get
        End Property
        Public ReadOnly Property AdvTerminal() As Boolean
            Get
                Return (Rights And 2) <> 0
            End Get
        End Property
        Public ReadOnly Property ChartingOnly() As Boolean
            Get
                Return (Rights And 4) <> 0
            End Get
        End Property
        Public ReadOnly Property RunAlgo() As Boolean
            Get
                Return (Rights And 8) <> 0
            End Get
        End Property
        Public ReadOnly Property ATSMode() As Boolean
            Get
                Return (Rights And 16) <> 0
            End Get
        End Property
        Public Property ClientCode() As String
            Get
                ' Decoding drops every null byte anywhere in the buffer, not only trailing ones,
                ' and Trim then strips leading and trailing spaces. A 12-byte field holding "AB1"
                ' followed by nine spaces or nine zeros reads back as "AB1".
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(13).Remove(12) always yields exactly 12 characters: short values are
                ' space-filled and longer ones keep only their first 12. ASCII.GetBytes gives one
                ' byte per character, with non-ASCII characters becoming "?", so the array exactly
                ' fills the 12-byte field. A Nothing value raises NullReferenceException before
                ' the field is changed.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Two 16-byte ASCII fields back to back make a 32-byte block with Pack:=1: UserInfo at bytes
    ''' 0-15 and TerminalID at bytes 16-31.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure UserInfoDet

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)> Private _UserInfo() As Byte

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16)> Private _TerminalID() As Byte

        Public Property UserInfo() As String
            Get
                ' Until a value is assigned or unmarshalled, the array field of a new instance is
                ' Nothing, and Encoding.GetString raises ArgumentNullException on it.
                Return Trim(System.Text.Encoding.ASCII.GetString(_UserInfo).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(17).Remove(16) gives exactly 16 characters. For example "T1" is stored
                ' as "T1" plus 14 spaces, and the getter trims it back to "T1".
                _UserInfo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(17).Remove(16))
            End Set
        End Property
        Public Property TerminalID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_TerminalID).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(17).Remove(16))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Text widths here are written as N - 1, and each setter pads to N characters and then removes
    ''' from index N - 1. The string therefore fills all N - 1 bytes with no byte reserved for a
    ''' terminator. One-byte flags, an enum, integers and two 8-byte Long/4-byte Integer limits are
    ''' interleaved in the fixed order below.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure BrokerRights
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11 - 1)> Private _ShortBrokerName() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=76 - 1)> Private _BrokerName() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _BrokerWebSite() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _BackOffURL() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _BODealerURL() As Byte
        ''' <summary>
        ''' These private flag bytes are reachable only through their Boolean properties, which
        ''' write only 0 or 1.
        ''' </summary>
        Private _RtSplitterVisible As Byte
        Private _BottHorizSplitterVisible As Byte
        Private _BottVertSplitterVisible As Byte
        Private _SeparateIndicesToolBar As Byte
        Private _ShowEventsInTab As Byte
        Private _ICONTabVisible As Byte
        ''' <summary>
        ''' An enum field marshals as its underlying integer type, so the byte count taken here, and
        ''' the offset of every later field, depends on eDockStyle's base type.
        ''' </summary>
        Public DockICONTabAt As eDockStyle
        Private _ShowMgnSumm As Byte
        '-------------- Start of 18 OCT 2003 changes ------------------
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _PayinSite() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _PayoutSite() As Byte
        ''' <summary>
        ''' One bit per ExchSegment value. It is read and written through the default PayInSegAllwd
        ''' property rather than as a plain number.
        ''' </summary>
        Public _PayInSeg As Integer
        '-------------- End of 18 OCT 2003 changes ------------------
        '----------- Start of 4 Nov 2003 changes --------------------
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _ScripInfo() As Byte
        '----------- End of 4 Nov 2003 changes --------------------
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _ScripInfoMenuItems() As Byte
        '----------- Start of 5 Jan 2004 changes --------------------
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _ResearchURL() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _NewsURL() As Byte
        '----------- End of 5 Jan 2004 changes --------------------
        Public _ColorScheme As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=101 - 1)> Private _SEBIRegnNo() As Byte
        ''' <summary>
        ''' These flag bytes are Public, so code can write any byte value directly. Their Boolean
        ''' properties read every value other than 1 as False.
        ''' </summary>
        Public _AllowSpread As Byte
        Public _SegmentFormat As Byte
        Public _SymbolFormat As Byte
        '----------------- End of changes 15 Jun 2005 ----------------
        Public _NCDEXFix As Byte
        '----------------- End of changes 26 Sep 2005 ----------------
        Public _ShowPivotWatch As Byte
        '----------------- End of changes mar 31 2010 ----------------
        Public _TabbedMW As Byte
        '----------------- End of changes july 29 2010 ----------------
        Public _ShowDepUsedAsMinus As Byte
        '----------------- End of changes 14 Dec 2010 ----------------
        Public _OrderEntryODINStyle As Byte
        Public _CloseMktWatchOnEsc As Byte
        '----------------- End of changes 22 Jan 2011 ----------------
        Public _GetAllClientsDataForBooks As Byte
        Public _CloseOrdWndAfterPlace As Byte
        '---------------- End of Changes 13 Jun 2011 ----------------------
        Public _SubmitOrderInMsgBox As Byte
        '---------------- End of Changes 30 Jan 2012 ----------------------
        Public _MWPLAlertOnly As Byte
        '---------------- End of Changes 24 Apr 2012 ----------------------

        '----------------- End of changes 19 mar 2013 ----------------
        Public MaxCMSingleOrdVal As Long
        Public MaxCMSingleOrdQty As Integer
        ''' <summary>
        ''' Both default password fields are 12 bytes and are written through the same pad-to-13,
        ''' cut-at-12 rule used for client codes.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13 - 1)> Private _DefPwd() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=13 - 1)> Private _DefTrxPwd() As Byte

        Public Property ShortBrokerName() As String
            Get
                ShortBrokerName = Bytes2Str(_ShortBrokerName)
            End Get
            Set(ByVal Value As String)
                ' With width 10, "XYZ" is padded to 11 characters and cut to "XYZ" plus 7 spaces.
                ' A 13-character name keeps its first 10 characters.
                _ShortBrokerName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(11 - 1))
            End Set
        End Property
        Public Property BrokerName() As String
            Get
                BrokerName = Bytes2Str(_BrokerName)
            End Get
            Set(ByVal Value As String)
                _BrokerName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(76).Remove(76 - 1))
            End Set
        End Property
        Public Property BrokerWebSite() As String
            Get
                BrokerWebSite = Bytes2Str(_BrokerWebSite)
            End Get
            Set(ByVal Value As String)
                _BrokerWebSite = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
        Public Property BackOffURL() As String
            Get
                BackOffURL = Bytes2Str(_BackOffURL)
            End Get
            Set(ByVal Value As String)
                _BackOffURL = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
        Public Property BODealerURL() As String
            Get
                BODealerURL = Bytes2Str(_BODealerURL)
            End Get
            Set(ByVal Value As String)
                _BODealerURL = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
        ''' <summary>
        ''' Every Boolean flag in this structure follows this pattern. The getter is True only when
        ''' the byte is exactly 1, so a stored 2 or 255 reads False. The setter writes only 1 or 0,
        ''' so values set through the property round-trip.
        ''' </summary>
        Public Property RtSplitterVisible() As Boolean
            Get
                RtSplitterVisible = (_RtSplitterVisible = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _RtSplitterVisible = CType(1, Byte) Else _RtSplitterVisible = CType(0, Byte)
            End Set
        End Property
        Public Property BottHorizSplitterVisible() As Boolean
            Get
                BottHorizSplitterVisible = (_BottHorizSplitterVisible = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _BottHorizSplitterVisible = CType(1, Byte) Else _BottHorizSplitterVisible = CType(0, Byte)
            End Set
        End Property
        Public Property BottVertSplitterVisible() As Boolean
            Get
                BottVertSplitterVisible = (_BottVertSplitterVisible = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _BottVertSplitterVisible = CType(1, Byte) Else _BottVertSplitterVisible = CType(0, Byte)
            End Set
        End Property
        Public Property SeparateIndicesToolBar() As Boolean
            Get
                SeparateIndicesToolBar = (_SeparateIndicesToolBar = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _SeparateIndicesToolBar = CType(1, Byte) Else _SeparateIndicesToolBar = CType(0, Byte)
            End Set
        End Property
        Public Property ShowEventsInTab() As Boolean
            Get
                ShowEventsInTab = (_ShowEventsInTab = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ShowEventsInTab = CType(1, Byte) Else _ShowEventsInTab = CType(0, Byte)
            End Set
        End Property
        Public Property ICONTabVisible() As Boolean
            Get
                ICONTabVisible = (_ICONTabVisible = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ICONTabVisible = CType(1, Byte) Else _ICONTabVisible = CType(0, Byte)
            End Set
        End Property
        Public Property ShowMgnSumm() As Boolean
            Get
                ShowMgnSumm = (_ShowMgnSumm = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ShowMgnSumm = CType(1, Byte) Else _ShowMgnSumm = CType(0, Byte)
            End Set
        End Property
        ''' <summary>
        ''' Default indexed property, so a BrokerRights value br is queried as br(seg). The mask is
        ''' 2 raised to the segment's integer value: Seg = 3 gives mask 8, and the getter is True
        ''' when bit 3 of _PayInSeg is set. In VB, 2 ^ n is a Double, hence the CInt before the And.
        ''' Segment values of 31 or more overflow CInt and raise OverflowException.
        ''' </summary>
        Default Public Property PayInSegAllwd(ByVal Seg As ExchSegment) As Boolean
            Get
                PayInSegAllwd = (_PayInSeg And CInt(2 ^ CType(Seg, Integer))) <> 0
            End Get
            Set(ByVal Value As Boolean)
                ' The current _PayInSeg, the mask and the desired state are passed to
                ' mdlCommon.Convert2UInt32, and its result replaces the whole field rather than
                ' one bit of it.
                _PayInSeg = mdlCommon.Convert2UInt32(_PayInSeg, 2 ^ CType(Seg, Integer), Value)
            End Set
        End Property
        Public Property PayinSite() As String
            Get
                PayinSite = Bytes2Str(_PayinSite)
            End Get
            Set(ByVal Value As String)
                _PayinSite = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
        Public Property PayoutSite() As String
            Get
                PayoutSite = Bytes2Str(_PayoutSite)
            End Get
            Set(ByVal Value As String)
                _PayoutSite = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
        '----------- Start of 4 Nov 2003 changes --------------------
        Public Property ScripInfo() As String
            Get
                ScripInfo = Bytes2Str(_ScripInfo)
            End Get
            Set(ByVal Value As String)
                _ScripInfo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
        '----------- End of 4 Nov 2003 changes --------------------
        Public Property ScripInfoMenuItems() As String
            Get
                ScripInfoMenuItems = Bytes2Str(_ScripInfoMenuItems)
            End Get
            Set(ByVal Value As String)
                _ScripInfoMenuItems = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
        '----------- Start of 5 Jan 2004 changes --------------------
        Public Property ResearchURL() As String
            Get
                ResearchURL = Bytes2Str(_ResearchURL)
            End Get
            Set(ByVal Value As String)
                _ResearchURL = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
        Public Property NewsURL() As String
            Get
                NewsURL = Bytes2Str(_NewsURL)
            End Get
            Set(ByVal Value As String)
                _NewsURL = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
        '----------- End of 5 Jan 2004 changes --------------------
        Public Property ColorScheme() As System.Drawing.Color
            Get
                ' FromArgb rebuilds the color from the packed value, so opaque red is stored as
                ' &HFFFF0000 (-65536 as Integer) and reads back with the same components. A zero
                ' field reads back as fully transparent black. The returned color is not a named
                ' color, so compare colors with ToArgb rather than with equality.
                ColorScheme = System.Drawing.Color.FromArgb(_ColorScheme)
            End Get
            Set(ByVal Value As System.Drawing.Color)
                _ColorScheme = Value.ToArgb
            End Set
        End Property
        Public Property SEBIRegnNo() As String
            Get
                SEBIRegnNo = Bytes2Str(_SEBIRegnNo)
            End Get
            Set(ByVal Value As String)
                ' PadRight(101).Remove(100) gives exactly 100 characters for the 100-byte field.
                _SEBIRegnNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(101 - 1))
            End Set
        End Property
        Public Property AllowSpread() As Boolean
            Get
                AllowSpread = (_AllowSpread = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _AllowSpread = CType(1, Byte) Else _AllowSpread = CType(0, Byte)
            End Set
        End Property
        Public Property SegmentFormat() As String
            Get
                ' Chr turns the stored byte back into a one-character string. A byte left at 0
                ' gives Chr(0), the null character, not the character "0" (byte 48) described in
                ' the comment.
                Return Chr(_SegmentFormat) ' 0 So that 1st seg id is printed, N So that last seg id is printed
            End Get
            Set(ByVal Value As String)
                ' Asc reads only the first character, so "AB" stores the code of "A". An empty
                ' string makes Asc raise ArgumentException.
                _SegmentFormat = Asc(Value)
            End Set
        End Property
        Public Property SymbolFormat() As String
            Get
                ' Same one-character encoding as SegmentFormat; the letter codes A-Z are stored as
                ' their character codes, for example "C" as 67.
                Return Chr(_SymbolFormat) ' 0 So that 1st symbol part is printed, N So that last symbol part is printed, A-Z so that nth symbol part is displayed
            End Get
            Set(ByVal Value As String)
                _SymbolFormat = Asc(Value)
            End Set
        End Property
        Public Property NCDEXFix() As Boolean
            Get
                NCDEXFix = (_NCDEXFix = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _NCDEXFix = CType(1, Byte) Else _NCDEXFix = CType(0, Byte)
            End Set
        End Property
        Public Property ShowPivotWatch() As Boolean
            Get
                ShowPivotWatch = (_ShowPivotWatch = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ShowPivotWatch = CType(1, Byte) Else _ShowPivotWatch = CType(0, Byte)
            End Set
        End Property
        Public Property TabbedMW() As Boolean
            Get
                TabbedMW = (_TabbedMW = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _TabbedMW = CType(1, Byte) Else _TabbedMW = CType(0, Byte)
            End Set
        End Property
        Public Property ShowDepUsedAsMinus() As Boolean
            Get
                ShowDepUsedAsMinus = (_ShowDepUsedAsMinus = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ShowDepUsedAsMinus = CType(1, Byte) Else _ShowDepUsedAsMinus = CType(0, Byte)
            End Set
        End Property
        Public Property OrderEntryODINStyle() As Boolean
            Get
                OrderEntryODINStyle = (_OrderEntryODINStyle = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _OrderEntryODINStyle = CType(1, Byte) Else _OrderEntryODINStyle = CType(0, Byte)
            End Set
        End Property
        Public Property CloseMktWatchOnEsc() As Boolean
            Get
                CloseMktWatchOnEsc = (_CloseMktWatchOnEsc = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _CloseMktWatchOnEsc = CType(1, Byte) Else _CloseMktWatchOnEsc = CType(0, Byte)
            End Set
        End Property
        Public Property GetAllClientsDataForBooks() As Boolean
            Get
                GetAllClientsDataForBooks = (_GetAllClientsDataForBooks = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _GetAllClientsDataForBooks = CType(1, Byte) Else _GetAllClientsDataForBooks = CType(0, Byte)
            End Set
        End Property
        Public Property CloseOrdWndAfterPlace() As Boolean
            Get
                CloseOrdWndAfterPlace = (_CloseOrdWndAfterPlace = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _CloseOrdWndAfterPlace = CType(1, Byte) Else _CloseOrdWndAfterPlace = CType(0, Byte)
            End Set
        End Property
        Public Property SubmitOrderInMsgBox() As Boolean
            Get
                SubmitOrderInMsgBox = (_SubmitOrderInMsgBox = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _SubmitOrderInMsgBox = CType(1, Byte) Else _SubmitOrderInMsgBox = CType(0, Byte)
            End Set
        End Property
        Public Property MWPLAlertOnly() As Boolean
            Get
                MWPLAlertOnly = (_MWPLAlertOnly = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _MWPLAlertOnly = CType(1, Byte) Else _MWPLAlertOnly = CType(0, Byte)
            End Set
        End Property
        ''' <summary>
        ''' Derived from ShowDepUsedAsMinus and never stored. A value of 500 multiplied by it gives
        ''' -500 when that flag is set and 500 otherwise.
        ''' </summary>
        ReadOnly Property DepUsedMult() As Integer
            Get
                If Me.ShowDepUsedAsMinus Then
                    Return -1
                Else
                    Return 1
                End If
            End Get
        End Property
        ''' <summary>
        ''' The getter goes through Bytes2Str, while the setter uses the same pad-to-13, cut-at-12
        ''' rule as the other 12-byte fields.
        ''' </summary>
        Public Property DefPwd() As String
            Get
                Return Bytes2Str(_DefPwd)
            End Get
            Set(ByVal Value As String)
                _DefPwd = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property DefTrxPwd() As String
            Get
                Return Bytes2Str(_DefTrxPwd)
            End Get
            Set(ByVal Value As String)
                _DefTrxPwd = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A name/value pair of 50 and 255 ASCII bytes, 305 bytes in all with Pack:=1. Both setters use
    ''' the pad-to-N, cut-at-N-1 rule.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure BrokerLinkData
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51 - 1)> Private _LnkName() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256 - 1)> Private _LnkValue() As Byte

        Public Property LnkName() As String
            Get
                LnkName = Bytes2Str(_LnkName)
            End Get
            Set(ByVal Value As String)
                _LnkName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(51 - 1))
            End Set
        End Property
        Public Property LnkValue() As String
            Get
                LnkValue = Bytes2Str(_LnkValue)
            End Get
            Set(ByVal Value As String)
                _LnkValue = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(256).Remove(256 - 1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' With Pack:=1, Status takes bytes 0-1, _Msg bytes 2-51 and _ClientCode bytes 52-63, 64 bytes
    ''' in all. Dim inside a Structure declares a Public field.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure ClientLogOffResponse
        Dim Status As Short

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Private _Msg() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientCode() As Byte

        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(51).Remove(50) produces exactly 50 characters for the 50-byte _Msg, so
                ' a longer message keeps only its first 50.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(50))
            End Set
        End Property
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' With Pack:=1 the offsets are: client code 0-11, old password 12-51, new password 52-91,
    ''' local IP 92-95, public IP 96-99, disk serial 100-114, MAC 115-134, machine ID 135-154, and
    ''' IMEI 155-204, 205 bytes in all.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure ClientPwdChgRequest
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientCode() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41 - 1)> Private _OldPassword() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41 - 1)> Private _NewPassword() As Byte
        ''' <summary>
        ''' Each address is held as a 4-byte unsigned integer and exposed as dotted text by its
        ''' property.
        ''' </summary>
        Private _LocalIP As UInt32
        Private _PublicIP As UInt32
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=16 - 1)> Private _HDSrNo() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21 - 1)> Private _MACAddress() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21 - 1)> Private _MachineID() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51 - 1)> Private _IMEINo() As Byte
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property OldPassword() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_OldPassword).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _OldPassword = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(41 - 1))
            End Set
        End Property
        Public Property NewPassword() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_NewPassword).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _NewPassword = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(41).Remove(41 - 1))
            End Set
        End Property
        Public Property LocalIP() As String
            Get
                Return New System.Net.IPAddress(CType(_LocalIP, Int64)).ToString
            End Get
            Set(ByVal Value As String)
                ' The text is converted by mdlCommon.GetIPAddress. Its UInt32 result has to use
                ' the byte order the getter assumes for an address to read back unchanged.
                _LocalIP = mdlCommon.GetIPAddress(Value)
            End Set
        End Property
        Public Property PublicIP() As String
            Get
                Return New System.Net.IPAddress(CType(_PublicIP, Int64)).ToString
            End Get
            Set(ByVal Value As String)
                _PublicIP = mdlCommon.GetIPAddress(Value)
            End Set
        End Property
        Public Property HDSerialNumber() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_HDSrNo).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(16).Remove(15) gives exactly 15 characters for the 15-byte serial
                ' field.
                _HDSrNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(16).Remove(16 - 1))
            End Set
        End Property
        Public Property MACAddress() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MACAddress).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _MACAddress = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(21 - 1))
            End Set
        End Property
        Public Property MachineID() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_MachineID).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _MachineID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(21 - 1))
            End Set
        End Property
        Public Property IMEINo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_IMEINo).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(51).Remove(50) gives exactly 50 characters for the 50-byte field.
                _IMEINo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(51).Remove(51 - 1))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' With Pack:=1, Success is byte 0, _Msg bytes 1-100 and _ClientCode bytes 101-112, 113 bytes
    ''' in all. Success has no Boolean wrapper, so its raw byte value is what callers see.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure ClientPwdChgResponse
        Dim Success As Byte

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=100)> Private _Msg() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientCode() As Byte

        Public Property Msg() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_Msg).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(101).Remove(100) yields exactly 100 characters, so a longer message
                ' keeps only its first 100.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Client code and _PANNO take 10 bytes each (0-9 and 10-19), then the 4-byte date value at
    ''' 20-23, then the ePwdType value, whose width follows that enum's underlying type.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure ForgotPwd
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _PANNO() As Byte
        Public _DateofBirth As UInt32
        Public Pwd2Reset As ePwdType
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(11).Remove(10) gives exactly 10 characters, so a 12-character code
                ' keeps its first 10. This is narrower than the 12-byte client code fields in the
                ' login and password structures.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        Public Property PanNo() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_PANNO).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _PANNO = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
        ''' <summary>
        ''' The date is held as a UInt32 produced by dt2days and turned back into a Date by days2dt.
        ''' </summary>
        Public Property DateofBirth() As Date
            Get
                Return days2dt(CType(_DateofBirth, Integer))
            End Get
            Set(ByVal Value As Date)
                ' CType to UInt32 raises OverflowException if dt2days returns a negative number.
                ' The getter's CType to Integer raises it for stored values above
                ' Integer.MaxValue.
                _DateofBirth = CType(dt2days(Value), UInt32)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A single 10-byte ASCII client code, so the marshalled block is exactly 10 bytes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure ClientCode
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The 10-byte code at 0-9 is followed by the two enum values, each as wide as its enum's
    ''' underlying type.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure ConnLogDet
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public ClientType As eClientType
        Public AppID As eAppID
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The 10-byte code is followed by an ExchSegment value, the same enum whose integer value
    ''' PayInSegAllwd uses as a bit index.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure MgnReq
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public Seg As ExchSegment
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure
    '---------- Start 13 Jan 2004 Changes (Imp bank det in other acc) ----------
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure ClientDetRequest
        ''' <summary>
        ''' Unlike the structures above, conversion goes through Byte2String and String2Byte, with
        ''' an explicit width of 10 matching the field's SizeConst.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                _ClientCode = String2Byte(Value, 10)
            End Set
        End Property
    End Structure


    ''' <summary>
    ''' ClientDetResponse1 is 124 bytes (20 + 4 + 100). After the 10-byte code, Data therefore takes
    ''' 1240 bytes, followed by NoOfRecs, the 2-byte TotRecs and _SendComp, 1254 bytes in all with
    ''' Pack:=1.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure ClientDetResponse
        ''' <summary>
        ''' This constant sets the SizeConst of Data and is also the width passed to String2Byte for
        ''' ClientCode, so changing it changes both.
        ''' </summary>
        Public Const cNOOFRECS As Integer = 10
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte
        ''' <summary>
        ''' Embedded inline as cNOOFRECS consecutive ClientDetResponse1 blocks. In a new instance
        ''' Data is Nothing until it is assigned or filled by unmarshalling.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=cNOOFRECS)> Public Data() As ClientDetResponse1
        Public NoOfRecs As Byte
        Public TotRecs As Short
        Private _SendComp As Byte

        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                ' cNOOFRECS is 10, equal to the 10-byte SizeConst of _ClientCode, so the width
                ' passed here matches the field.
                _ClientCode = String2Byte(Value, cNOOFRECS)
            End Set
        End Property
        Public Property SendComp() As Boolean
            Get
                SendComp = (_SendComp = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _SendComp = CType(1, Byte) Else _SendComp = CType(0, Byte)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' With Pack:=1, _AccNo takes bytes 0-19, BankCode 20-23 and _BankName 24-123.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Structure ClientDetResponse1
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21 - 1)> Private _AccNo() As Byte
        Public BankCode As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=101 - 1)> Private _BankName() As Byte

        Public Property AccNo() As String
            Get
                Return Byte2String(_AccNo)
            End Get
            Set(ByVal Value As String)
                ' The width 20 matches the field's SizeConst of 21 - 1.
                _AccNo = String2Byte(Value, 20)
            End Set
        End Property

        Public Property BankName() As String
            Get
                Return Byte2String(_BankName)
            End Get
            Set(ByVal Value As String)
                ' The width 101 - 1 is written the same way as the field's SizeConst, so the two
                ' stay at 100.
                _BankName = String2Byte(Value, 101 - 1)
            End Set
        End Property
    End Structure
    '-------------- Start of 17 Jan 2004 changes -----------------
    Structure ClientDetResponseOld
        ''' <summary>
        ''' This structure has no StructLayout attribute, so VB's default sequential layout applies.
        ''' The 12-byte name already places the Integer at offset 12, so the block is 36 bytes
        ''' either way. Field order here is name, code, account, the reverse of ClientDetResponse1.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Private _BankName As System.Byte()
        Public BankCode As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Private _AccNo As System.Byte()

        Public Property BankName() As String
            Get
                BankName = Trim(System.Text.Encoding.ASCII.GetString(_BankName).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(13).Remove(12) gives exactly 12 characters for the 12-byte name, so
                ' longer bank names are cut.
                _BankName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property AccNo() As String
            Get
                AccNo = Trim(System.Text.Encoding.ASCII.GetString(_AccNo).Replace(ControlChars.NullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' PadRight(21).Remove(20) gives exactly 20 characters for the 20-byte account
                ' number.
                _AccNo = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property
    End Structure
    '-------------- Start of 17 Jan 2004 changes -----------------

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> Partial Structure FundTrnsfrReq 'fn no 1027
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte ' 0-9
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=30)> Private _BankTrxID() As Byte ' 10-39
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=30)> Private _MMPTrxID() As Byte ' 40-69 '6 Mar 2012 change changed fr 20 to 30
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Private _fCode() As Byte ' 70-119
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Private _MerchantID() As Byte ' 120-169
        ''' <summary>
        ''' Continuing the byte positions noted on the fields above, _MerTrxID takes bytes 170-199.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=30)> Private _MerTrxID() As Byte '6 Mar 2012 change changed fr 20 to 30
        '' 6 Mar 2012 change added fr here
        Private _Amount As Long   '13 Oct 2007 integer to long
        ''' <summary>
        ''' With Pack:=1, the 8-byte _Amount sits at 200-207 and the 4-byte _Surcharge at 208-211.
        ''' </summary>
        Private _Surcharge As Integer
        '' 6 Mar 2012 change added till here

        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> Private _ProdID() As Byte
        ''' <summary>
        ''' _ProdID fills bytes 212-218, so BankCode takes 219-222 with no alignment padding.
        ''' </summary>
        Public BankCode As Integer
        ''' <summary>
        ''' _AccNo takes bytes 223-242.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Private _AccNo As System.Byte()
        ''' <summary>
        ''' _TrxStatus takes bytes 243-292.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Private _TrxStatus As System.Byte()
        ''' <summary>
        ''' _TrxDate is the last field here, at bytes 293-296.
        ''' </summary>
        Public _TrxDate As Integer '20 Oct 2006 new item
    End Structure
    '---------- End 13 Jan 2004 Changes --------------------------------------
End Module
