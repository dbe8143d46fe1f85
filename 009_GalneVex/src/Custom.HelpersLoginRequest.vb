' Supplies lookup tables and price conversions for a trading client, plus fixed-layout structures
' for its login exchange with a server. GetPP, GetAllLogsType and GetAllEvents build a new array
' on each call, pairing enum values with display labels. GetPrice and the SetPrice overloads
' convert between integer wire prices and decimal prices using the same per-segment factors, so a
' factor changed in one direction must change in the other. getNewToken adds a per-segment offset
' to a scrip code and prefers the offset held in a supplied segment-master table.
' ClientLoginRequest, ClientLoginResponse and ErrorMessage keep text in fixed-length ASCII byte
' arrays and numbers in raw fields, and expose string, date and boolean views through properties.
Option Strict On
Option Explicit On

Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Text
Imports ClassLibrary.clsValDescPair
Imports System.Collections

Partial Public Module Custom

#Region "Pivot Points"

    ''' <summary>
    ''' The array runs from the third resistance level through the pivot point down to the third
    ''' support level, and a list bound to it shows the levels in that order.
    ''' </summary>
    Public Function GetPP() As clsValDescPair()
        Return New clsValDescPair() _
          {New clsValDescPair(ePivotPoint.Resist3, "3rd Resistance Level"), _
           New clsValDescPair(ePivotPoint.Resist2, "2nd Resistance Level"), _
           New clsValDescPair(ePivotPoint.Resist1, "1st Resistance Level"), _
           New clsValDescPair(ePivotPoint.PivotPt, "Pivot Point"), _
           New clsValDescPair(ePivotPoint.Support1, "1st Support Level"), _
           New clsValDescPair(ePivotPoint.Support2, "2nd Support Level"), _
           New clsValDescPair(ePivotPoint.Support3, "3rd Support Level")}
    End Function

    ''' <summary>
    ''' Scans the full table built by GetPP, so a new level only needs a new row there. Any
    ''' exception is logged, and the function then returns the empty string.
    ''' </summary>
    Public Function GetPP(ByVal PP As ePivotPoint) As String
        Try
            Dim Vals As clsValDescPair() = GetPP()
            For Each Val As clsValDescPair In Vals
                ' Only a defined level matches; None finds nothing, and an empty string is returned.
                If PP = CInt(Val.Value) Then Return Val.Description
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

#End Region 'Pivot Points

#Region "Log Types"

    ''' <summary>
    ''' Builds 15 pairs with All first. On failure it logs the error and returns an empty String
    ''' array, which the Object() return type can hold.
    ''' </summary>
    Public Function GetAllLogsType() As Object()
        Try
            Return New Object() _
              {New clsValDescPair(mdlAdmin.eLogType.All, "ALL"), _
               New clsValDescPair(mdlAdmin.eLogType.Margin, "Client Margin"), _
               New clsValDescPair(mdlAdmin.eLogType.Unlock, "Unlock"), _
               New clsValDescPair(mdlAdmin.eLogType.Suspen, "Suspend"), _
               New clsValDescPair(mdlAdmin.eLogType.Reactive, "Reactive"), _
               New clsValDescPair(mdlAdmin.eLogType.Client, "Client Created"), _
               New clsValDescPair(mdlAdmin.eLogType.ScripMaster, "ScripMaster"), _
               New clsValDescPair(mdlAdmin.eLogType.ExchConnip, "Exch Connection IP"), _
               New clsValDescPair(mdlAdmin.eLogType.ScripCategory, "Scrip Category"), _
               New clsValDescPair(mdlAdmin.eLogType.Broker, "Broker Margin"), _
               New clsValDescPair(mdlAdmin.eLogType.UnBound, "UnBounded"), _
               New clsValDescPair(mdlAdmin.eLogType.AdminSqroff, "AdminSqroff"), _
               New clsValDescPair(mdlAdmin.eLogType.BlockNSell, "BlockNSell"), _
               New clsValDescPair(mdlAdmin.eLogType.ExpMult, "Exposure Multiple"), _
               New clsValDescPair(mdlAdmin.eLogType.PwdReset, "Reset Password By Admin")}
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

#End Region 'Log Types

#Region "Price Conversion"

    ''' <summary>
    ''' Divides the integer price by a per-segment factor: 10,000,000 for NSECurr, 10,000 for
    ''' MCXCurr and BSECurr, and 100 for every other segment. For example, 745000000 in NSECurr
    ''' gives 74.5, 745000 in MCXCurr gives 74.5, and 12345 in any other segment gives 123.45. The
    ''' division is done in Double and then narrowed to Single, so values that need more than about
    ''' seven significant digits lose precision.
    ''' </summary>
    Public Function GetPrice(ByVal _Price As Integer, ByVal Segment As ExchSegment) As Single
        Try
            If Segment = ExchSegment.NSECurr Then
                Return CSng(_Price / 10000000)
            ElseIf Segment = ExchSegment.MCXCurr OrElse Segment = ExchSegment.BSECurr Then
                Return CSng(_Price / 10000)
            Else
                Return CSng(_Price / 100)
            End If
        Catch ex As Exception
            ' If this is reached, the function ends without a Return and so yields 0, the Single
            ' default.
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reverses GetPrice with the same factors. CInt rounds to the nearest integer, with ties going
    ''' to even, rather than truncating, so 123.45 in a plain segment becomes 12345 even if the
    ''' Single product lands just below it. The result must fit an Integer: for NSECurr this caps
    ''' prices near 214.74, because a larger price times 10,000,000 exceeds 2,147,483,647. On
    ''' overflow the error is logged and 0 is returned.
    ''' </summary>
    Public Function SetPrice(ByVal _Price As Single, ByVal Segment As ExchSegment) As Integer
        Try
            If Segment = ExchSegment.NSECurr Then
                ' Rounding to seven decimals first matches the 10^7 scale and drops digits the
                ' integer cannot hold before the multiply.
                Return CInt(Math.Round(_Price, 7) * 10000000)
            ElseIf Segment = ExchSegment.MCXCurr OrElse Segment = ExchSegment.BSECurr Then
                Return CInt(_Price * 10000)
            Else
                Return CInt(_Price * 100)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Scales NSECurr by 10^7, MCXCurr and BSECurr by 10^4 and every other segment by 100, as
    ''' GetPrice reads them. The result passes through CInt, so it is bounded by the Integer range;
    ''' overflow is logged and 0 is returned.
    ''' </summary>
    Public Function SetPrice(ByVal _Price As Double, ByVal Segment As ExchSegment) As Long
        Try
            ' Unlike the Single overload, this NSECurr branch does not round to seven decimals
            ' first; CInt's own rounding settles the last unit.
            If Segment = ExchSegment.NSECurr Then
                Return CInt(_Price * 10000000)
            ElseIf Segment = ExchSegment.MCXCurr OrElse Segment = ExchSegment.BSECurr Then
                Return CInt(_Price * 10000)
            Else
                Return CInt(_Price * 100)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region 'Price Conversion

#Region "Events"

    ''' <summary>
    ''' Returns a 30-row table with three columns: the event enum, the display label, and an integer
    ''' value for each event. The two price-movement rows carry 0 in the third column. Callers index
    ''' it as (row, column), so the column order is part of the contract. On failure it logs the
    ''' error and returns a two-dimensional String array with upper bounds of -1, which has no rows.
    ''' </summary>
    Public Function GetAllEvents() As Object(,)
        Try
            Return New Object(,) _
              {{eEvents.GapUp, "Gap Up", &HFF0000FF}, _
               {eEvents.GapDown, "Gap Down", &HFFFF0000}, _
               {eEvents.FilledGapUp, "Filled Gap Up", &HFFFF0000}, _
               {eEvents.FilledGapDown, "Filled Gap Down", &HFF0000FF}, _
               {eEvents.High52Wk, "52 Week High", &HFF008000}, _
               {eEvents.Low52Wk, "52 Week Low", &HFFFF0000}, _
               {eEvents.DayHigh, "Day High", &HFF008000}, _
               {eEvents.DayLow, "Day Low", &HFFFF0000}, _
               {eEvents.BreakPrevDayHigh, "Break Previous Day High", &HFF008000}, _
               {eEvents.BreakPrevDayLow, "Break Previous Day Low", &HFFFF0000}, _
               {eEvents.VolumeBreakOut, "Volume Break Out", &HFFFFFF00}, _
               {eEvents.CrossAboveVWAP, "Cross Above Wt Average Price", &HFF008000}, _
               {eEvents.CrossBelowVWAP, "Cross Below Wt Average Price", &HFFFF0000}, _
               {eEvents.BreakResist1, "Break Resistance 1", &HFF008000}, _
               {eEvents.BreakResist2, "Break Resistance 2", &HFF008000}, _
               {eEvents.BreakResist3, "Break Resistance 3", &HFF008000}, _
               {eEvents.BreakSupp1, "Break Support 1", &HFFFF0000}, _
               {eEvents.BreakSupp2, "Break Support 2", &HFFFF0000}, _
               {eEvents.BreakSupp3, "Break Support 3", &HFFFF0000}, _
               {eEvents.CrossAbovePivot, "Cross Above Pivot", &HFF008000}, _
               {eEvents.CrossBelowPivot, "Cross Below Pivot", &HFFFF0000}, _
               {eEvents.OIInc, "Increase in Open Interest", &HFFFFFF00}, _
               {eEvents.OIDec, "Decrease in Open Interest", &HFFC0C0C0}, _
               {eEvents.NoBuyers, "No Buyers", &HFFFF0000}, _
               {eEvents.NoSellers, "No Sellers", &HFF008000}, _
               {eEvents.LargeBid, "Large Bid", &HFF0000FF}, _
               {eEvents.LargeAsk, "Large Ask", &HFFFF0000}, _
               {eEvents.LargeTrade, "Large Trade", &HFFFFFF00}, _
               {eEvents.UpPriceMove, "Significant Upward Price Movement", 0}, _
               {eEvents.DnPriceMove, "Significant Downward Price Movement", 0}}
        Catch ex As Exception
            ErrorLog(ex)
            Return New String(-1, -1) {}
        End Try
    End Function

#End Region 'Events

#Region "Helpers"

    ''' <summary>
    ''' Drops NUL characters and then trims spaces, which undoes the space padding the setters below
    ''' apply. Nothing, or any decoding error, yields an empty string, and no error is logged.
    ''' </summary>
    Private Function Bytes2Str(ByVal bytes As Byte()) As String
        Try
            If bytes Is Nothing Then Return String.Empty
            Return Trim(Encoding.ASCII.GetString(bytes).Replace(vbNullChar, ""))
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Adds a per-segment offset to a scrip code. If htSegMaster holds an entry for the segment,
    ''' that entry's ScripCodeAddVal is added. Otherwise fixed offsets in steps of 10,000,000 apply,
    ''' NSEMF and BSEMF share 95,000,000, and a segment not listed gets no offset. Example: code
    ''' 1234 in BSEFO with no table entry becomes 20001234.
    ''' </summary>
    Public Function getNewToken(ByVal lngAddValue As Long, ByVal Segment As ExchSegment, ByVal htSegMaster As Hashtable) As Long
        Dim objSegMaster As SegMaster
        Try
            ' Hashtable lookup compares boxed keys with Equals, so entries must be keyed by
            ' ExchSegment values. A key stored as a plain Integer with the same number is not
            ' found, and the fixed offsets below are used instead.
            If Not IsNothing(htSegMaster) AndAlso htSegMaster.Contains(Segment) Then
                ' If the entry is not a SegMaster, this cast throws; the error is logged and the
                ' code is returned with no offset.
                objSegMaster = CType(htSegMaster(Segment), SegMaster)
                lngAddValue = lngAddValue + objSegMaster.ScripCodeAddVal
            Else
                Select Case Segment
                    Case ExchSegment.BSECash
                        lngAddValue = lngAddValue + 10000000
                    Case ExchSegment.BSEFO
                        lngAddValue = lngAddValue + 20000000
                    Case ExchSegment.MCXComm
                        lngAddValue = lngAddValue + 30000000
                    Case ExchSegment.NCDEXComm
                        lngAddValue = lngAddValue + 40000000
                    Case ExchSegment.MCXSXCASH
                        lngAddValue = lngAddValue + 50000000
                    Case ExchSegment.NSESLB
                        lngAddValue = lngAddValue + 60000000
                    Case ExchSegment.NCME
                        lngAddValue = lngAddValue + 70000000
                    Case ExchSegment.ICEXComm
                        lngAddValue = lngAddValue + 80000000
                    Case ExchSegment.BSESLB
                        lngAddValue = lngAddValue + 90000000
                    Case ExchSegment.NSEMF, ExchSegment.BSEMF
                        lngAddValue = lngAddValue + 95000000
                End Select
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return lngAddValue
    End Function

#End Region 'Helpers

#Region "ClientAccountStatus"

    ''' <summary>
    ''' Wraps a 255-byte ASCII text field for binary marshaling. With sequential layout and Pack 1,
    ''' the marshaled structure is exactly that byte array.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ErrorMessage
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Private _ErrorMessage() As Byte
        ''' <summary>
        ''' Reading requires the buffer to have been set or unmarshaled first, because
        ''' Encoding.GetString throws on Nothing.
        ''' </summary>
        Public Property d() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ErrorMessage).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                ' Padding to 256 characters and removing from index 255 yields exactly 255
                ' characters for any input length: short text is space-padded and long text is
                ' cut. Padding one past the size keeps Remove's start index inside the string.
                ' Characters outside ASCII are encoded as '?', and a Nothing value throws.
                Value = Value.PadRight(255 + 1).Remove(255)
                _ErrorMessage = Encoding.ASCII.GetBytes(Value)
            End Set
        End Property
    End Structure

#End Region 'Client Account Status

#Region "Connection Request"

    ''' <summary>
    ''' Fields are marshaled in declaration order with no padding between them, so the field order
    ''' and every SizeConst together define the byte layout; reordering or resizing a field changes
    ''' what the peer receives. Text is held in fixed-length ASCII buffers. A buffer that was never
    ''' set is Nothing, and its getter cannot read it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Structure ClientLoginRequest
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientCode() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _Password() As Byte
        Public ConnType As eConnType
        Private _LocalIP As UInteger
        Private _PublicIP As UInteger
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)> Private _HDSrNo() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _MACAddress As Byte()
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _MachineID As Byte()
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _IMEINo() As Byte
        Private _VersionNo As Integer
        Public UpdateNo As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _PanNo() As Byte
        ''' <summary>
        ''' Raw byte behind TwoFactor; only 1 reads as enabled.
        ''' </summary>
        Public _Twofactor As Byte
        Public AppID As eAppID
        Public _DoB As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _MobileNo() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=100)> Private _EMailID() As Byte
        Public Property ClientCode() As String
            Get
                ' Upper-cases on read, so a code set in lower case reads back in upper case while
                ' the buffer keeps the case it was given.
                Return Trim(Encoding.ASCII.GetString(_ClientCode).Replace(vbNullChar, "")).ToUpper
            End Get
            Set(ByVal Value As String)
                ' The same pad-then-cut pattern used elsewhere: 13 characters cut at 12 exactly
                ' fill the 12-byte buffer.
                _ClientCode = Encoding.ASCII.GetBytes(Value.PadRight(13).Remove(12))
            End Set
        End Property
        Public Property Password() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Password).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Password = Encoding.ASCII.GetBytes(Value.PadRight(40 + 1).Remove(40))
            End Set
        End Property
        Public Property PanNo() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_PanNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _PanNo = Encoding.ASCII.GetBytes(value.PadRight(10 + 1).Remove(10))
            End Set
        End Property

        Public Property LocalIP() As String
            Get
                ' IPAddress(Long) takes the lowest-order byte as the first octet, so &H0100007F
                ' prints as 127.0.0.1. Values stored through GetIPAddress must use that order to
                ' round-trip.
                Return New IPAddress(_LocalIP).ToString
            End Get
            Set(ByVal value As String)
                _LocalIP = GetIPAddress(value)
            End Set
        End Property
        Public Property PublicIP() As String
            Get
                Return New IPAddress(_PublicIP).ToString
            End Get
            Set(ByVal value As String)
                _PublicIP = GetIPAddress(value)
            End Set
        End Property
        Public Property HDSerialNumber() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_HDSrNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _HDSrNo = Encoding.ASCII.GetBytes(value.PadRight(15 + 1).Remove(15))
            End Set
        End Property
        Public Property MACAddress() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_MACAddress).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _MACAddress = Encoding.ASCII.GetBytes(value.PadRight(20 + 1).Remove(20))
            End Set
        End Property
        Public Property MachineID() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_MachineID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _MachineID = Encoding.ASCII.GetBytes(value.PadRight(20 + 1).Remove(20))
            End Set
        End Property
        Public Property IMEINo() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_IMEINo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _IMEINo = Encoding.ASCII.GetBytes(value.PadRight(50 + 1).Remove(50))
            End Set
        End Property
        Public Property VersionNo() As String
            Get
                ' The version is held as four dotted parts packed into an Integer in the same way
                ' as the address fields, and is formatted through IPAddress.
                Return New IPAddress(_VersionNo).ToString
            End Get
            Set(ByVal value As String)
                _VersionNo = CInt(GetIPAddress(value))
            End Set
        End Property
        Public Property TwoFactor() As Boolean
            Get
                Return _Twofactor = 1
            End Get
            Set(ByVal value As Boolean)
                If value Then _Twofactor = 1 Else _Twofactor = 0
            End Set
        End Property

        Public Property DoB() As Date
            Get
                ' Stored as the Integer that dt2days produces; days2dt must invert it for the date
                ' to round-trip.
                Return days2dt(_DoB)
            End Get
            Set(ByVal value As Date)
                _DoB = dt2days(value)
            End Set
        End Property
        Public Property MobileNo() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_MobileNo).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _MobileNo = Encoding.ASCII.GetBytes(value.PadRight(10 + 1).Remove(10))
            End Set
        End Property
        Public Property EMailID() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_EMailID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal value As String)
                _EMailID = Encoding.ASCII.GetBytes(value.PadRight(100 + 1).Remove(100))
            End Set
        End Property

    End Structure

#End Region 'Connection Request

#Region "Login Response"
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Partial Structure ClientLoginResponse
        ''' <summary>
        ''' Selector values for Permit's first argument; 0 reads and writes Seg4Viewing, 1 reads and
        ''' writes Seg4Trading.
        ''' </summary>
        Public Const cVIEWING As Integer = 0 'Vewing Permission Nature of Permission Eg: Viewing/Trading
        Public Const cTRADING As Integer = 1 'Trading Permission Nature of Permission Eg: Viewing/Trading
        Public _Success As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=50)> Private _ClientName() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)> Private _TransPwd() As Byte
        Private _AdminPwdReset As Byte
        Private _ServerDt As Integer
        ''' <summary>
        ''' Bit n of each mask stands for the segment whose numeric value is n; the masks are read
        ''' and written through Permit.
        ''' </summary>
        Public Seg4Trading As UInteger 'Trading Permission
        Public Seg4Viewing As UInteger 'Viewing Permission
        Public MaxScripsInMW As Short
        Public _LastLogin As UInteger
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)> Private _LastLoginMachID() As Byte
        Private _LastLoginIP As UInteger
        Private _Auth_IP As UInteger
        Private _RCH_IP As UInteger      'Request Channel Server IP
        Private _BCH_IP As UInteger      'Broadcast Cahanel Server IP
        Public IntPort As UShort
        Public BCastPort As UShort       'BroadCast Channel Server Port
        Public ClientType As UShort
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _BrokerID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=60)> Private _Msg() As Byte
        Public _LastPasswordModify As UInteger
        Public _LastTransPwdModify As UInteger
        Public BranchID As UShort
        ''' <summary>
        ''' Both per-segment arrays hold 18 slots indexed by the segment's numeric value.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=18)> Private _ECIP() As UInteger
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=18)> Private _UserInfo() As UserInfoDet
        Private _IsTMDefined As Byte 'IsTMDefined
        Private _IsTM As Byte 'Is Trade Modification Allowed.
        Private _IsIDBound As Byte
        Public _ProAllowed As Byte
        Public Rights As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Private _ClientCode() As Byte
        ''' <summary>
        ''' Sizes both per-segment arrays to 18 elements, indices 0 to 17, to match their SizeConst.
        ''' An instance created without this constructor leaves them Nothing, and the ECIP, UserInfo
        ''' and TerminalID accessors then throw.
        ''' </summary>
        Public Sub New(ByVal Param As Object)
            ReDim _ECIP(17), _UserInfo(17)
        End Sub
        Public Property Success() As Boolean
            Get
                ' Only the byte value 1 reads as True.
                Return _Success = 1
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then _Success = 1 Else _Success = 0
            End Set
        End Property
        Public Property ClientName() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_ClientName).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _ClientName = Encoding.ASCII.GetBytes(Value.PadRight(50 + 1).Remove(50))
            End Set
        End Property
        Public Property TransPwd() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_TransPwd).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _TransPwd = Encoding.ASCII.GetBytes(Value.PadRight(40 + 1).Remove(40))
            End Set
        End Property
        Public Property AdminPwdReset() As String
            Get
                ' A single-byte flag exposed as a one-character string whose character code is the
                ' byte. The setter stores the first character's code, and an empty string makes
                ' Asc throw. IsTMDefined, IsTM and IsIDBound below follow the same rule.
                Return Chr(_AdminPwdReset)
            End Get
            Set(ByVal Value As String)
                _AdminPwdReset = CByte(Asc(Value))
            End Set
        End Property
        Public Property ServerDt() As Date
            Get
                ' ServerDt keeps a signed Integer, while the other time fields below are UInteger.
                Return SecondsFrom1980ToDt(_ServerDt)
            End Get
            Set(ByVal Value As Date)
                _ServerDt = SecondsFrom1980(Value)
            End Set
        End Property
        Public Property LastLogin() As Date
            Get
                Return SecondsFrom1980ToDt(_LastLogin)
            End Get
            Set(ByVal Value As Date)
                ' CUInt throws OverflowException if SecondsFrom1980 returns a negative count, so
                ' this field cannot hold values that ServerDt's signed field can.
                _LastLogin = CUInt(SecondsFrom1980(Value))
            End Set
        End Property
        Public Property LastLoginMachID() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_LastLoginMachID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _LastLoginMachID = Encoding.ASCII.GetBytes(Value.PadRight(20 + 1).Remove(20))
            End Set
        End Property
        Public Property LastLoginIP() As String
            Get
                Return New IPAddress(_LastLoginIP).ToString
            End Get
            Set(ByVal Value As String)
                _LastLoginIP = GetIPAddress(Value)
            End Set
        End Property
        Public Property Auth_IP() As String
            Get
                Return New IPAddress(_Auth_IP).ToString
            End Get
            Set(ByVal Value As String)
                _Auth_IP = GetIPAddress(Value)
            End Set
        End Property
        Public Property RCH_IP() As String
            Get
                Return New IPAddress(_RCH_IP).ToString
            End Get
            Set(ByVal Value As String)
                _RCH_IP = GetIPAddress(Value)
            End Set
        End Property
        Public Property BCH_IP() As String
            Get
                Return New IPAddress(_BCH_IP).ToString
            End Get
            Set(ByVal Value As String)
                _BCH_IP = GetIPAddress(Value)
            End Set
        End Property
        Public Property BrokerID() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_BrokerID).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _BrokerID = Encoding.ASCII.GetBytes(Value.PadRight(10 + 1).Remove(10))
            End Set
        End Property
        Public Property Msg() As String
            Get
                Return Trim(Encoding.ASCII.GetString(_Msg).Replace(vbNullChar, ""))
            End Get
            Set(ByVal Value As String)
                _Msg = Encoding.ASCII.GetBytes(Value.PadRight(60 + 1).Remove(60))
            End Set
        End Property
        Public Property LastPasswordModify() As Date
            Get
                Return SecondsFrom1980ToDt(_LastPasswordModify)
            End Get
            Set(ByVal Value As Date)
                _LastPasswordModify = CUInt(SecondsFrom1980(Value))
            End Set
        End Property
        Public Property LastTransPwdModify() As Date
            Get
                Return SecondsFrom1980ToDt(_LastTransPwdModify)
            End Get
            Set(ByVal Value As Date)
                _LastTransPwdModify = CUInt(SecondsFrom1980(Value))
            End Set
        End Property
        ''' <summary>
        ''' Default indexer over the two bitmasks, using the bit 2^n for segment value n. For
        ''' segment 3 the bit is 8: Seg4Viewing = 10 (binary 1010) reads True for segment 3 and
        ''' False for segment 2, whose bit is 4. Since 2^31 overflows CInt, segment values must lie
        ''' between 0 and 30. Any other first argument makes the getter return False and the setter
        ''' do nothing.
        ''' </summary>
        Default Public Property Permit(ByVal iViewOrTrade As Integer, ByVal Segment As ExchSegment) As Boolean
            Get
                Select Case iViewOrTrade
                    Case cVIEWING
                        ' And between UInteger and Integer widens both to Long, and CBool turns
                        ' any nonzero result into True.
                        Return CBool(Seg4Viewing And CInt(2 ^ CInt(Segment)))
                    Case cTRADING
                        Return CBool(Seg4Trading And CInt(2 ^ CInt(Segment)))
                End Select
            End Get
            Set(ByVal Value As Boolean)
                Select Case iViewOrTrade
                    Case cVIEWING
                        ' Convert2UInt32 receives the current mask, the segment's bit and the new
                        ' flag, and its result replaces the whole mask.
                        Seg4Viewing = Convert2UInt32(Seg4Viewing, CInt(2 ^ CInt(Segment)), Value)
                    Case cTRADING
                        Seg4Trading = Convert2UInt32(Seg4Trading, CInt(2 ^ CInt(Segment)), Value)
                End Select
            End Set
        End Property
        Public Property ECIP(ByVal Segment As ExchSegment) As String
            Get
                ' The segment's numeric value indexes the 18-slot array, so it must be between 0
                ' and 17, and the constructor that sizes the array must have run; otherwise the
                ' access throws.
                Return New IPAddress(_ECIP(CInt(Segment))).ToString
            End Get
            Set(ByVal Value As String)
                _ECIP(CInt(Segment)) = GetIPAddress(Value)
            End Set
        End Property
        Public Property UserInfo(ByVal Segment As ExchSegment) As String
            Get
                ' UserInfo and TerminalID read and write fields of the same per-segment
                ' UserInfoDet element, with the same index range of 0 to 17.
                Return _UserInfo(CInt(Segment)).UserInfo
            End Get
            Set(ByVal Value As String)
                _UserInfo(CInt(Segment)).UserInfo = Value
            End Set
        End Property
        Public Property TerminalID(ByVal Segment As ExchSegment) As String
            Get
                Return _UserInfo(CInt(Segment)).TerminalID
            End Get
            Set(ByVal Value As String)
                _UserInfo(CInt(Segment)).TerminalID = Value
            End Set
        End Property
        Public Property IsTMDefined() As String
            Get
                Return Chr(_IsTMDefined)
            End Get
            Set(ByVal Value As String)
                _IsTMDefined = CByte(Asc(Value))
            End Set
        End Property
        Public Property IsTM() As String
            Get
                Return Chr(_IsTM)
            End Get
            Set(ByVal Value As String)
                _IsTM = CByte(Asc(Value))
            End Set
        End Property
        Public Property IsIDBound() As String
            Get
                Return Chr(_IsIDBound)
            End Get
            Set(ByVal Value As String)
                _IsIDBound = CByte(Asc(Value))
            End Set
        End Property
    End Structure
#End Region 'Login Response

End Module
