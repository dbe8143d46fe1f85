Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Text
Imports ClassLibrary

Partial Public Module Custom

#Region "Interface Structures"

#Region "NOT IN USE"
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Ansi)> _
    Partial Public Structure SpdOrderConf


        Public Property ClientCode() As String
            Get
                Return Byte2String(_ClientCode)
            End Get
            Set(ByVal Value As String)
                ' Always stores exactly 10 bytes. PadRight(11) guarantees at least 11 characters
                ' and Remove(10) cuts the rest, so "AB" becomes "AB" plus 8 spaces and a
                ' 15-character code keeps its first 10. Characters outside ASCII become '?', and
                ' Nothing throws.
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property OrderRequesterCode() As String
            Get
                Return Byte2String(_OrderRequesterCode)
            End Get
            Set(ByVal Value As String)
                ' Same fixed 10-byte rule as ClientCode.
                _OrderRequesterCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property BrokerOrderTime() As Date
            Get
                Return SecondsFrom1980ToDt(_BrokerOrderTime)
            End Get
            Set(ByVal Value As Date)
                ' Stored as the seconds count from SecondsFrom1980 and read back through
                ' SecondsFrom1980ToDt, so both directions must use this pair of helpers.
                _BrokerOrderTime = SecondsFrom1980(Value)
            End Set
        End Property

        Public Property QtyType() As eQtyType
            Get
                ' Only ICEXComm and ACEComm are reported as MktLot. Every other segment returns
                ' the stored value.
                Select Case Segment
                    Case ExchSegment.ICEXComm, ExchSegment.ACEComm
                        Return eQtyType.MktLot
                    Case Else
                        Return _QtyType
                End Select
            End Get
            Set(ByVal Value As eQtyType)
                ' The value is stored even for ICEXComm and ACEComm, where the getter ignores it.
                ' It reads back again if Segment later changes to another segment.
                _QtyType = Value
            End Set
        End Property

        Public Property Qty() As Integer
            Get
                Return _Qty
            End Get
            Set(ByVal Value As Integer)
                _Qty = Value
            End Set
        End Property

        ''' <summary>
        ''' There is one price for the spread, converted with the single Segment field. Set Segment
        ''' before assigning it.
        ''' </summary>
        Public Property Price() As Single
            Get
                ' Decoded with whatever Segment holds when read, so changing Segment after the
                ' price was set changes the value returned.
                Return GetPrice(_Price, Segment)
            End Get
            Set(ByVal value As Single)
                _Price = SetPrice(value, Segment)
        End Set
        End Property

        Public Property Msg() As String
            Get
                Return Byte2String(_Msg)
            End Get
            Set(ByVal Value As String)
                ' Exactly 100 bytes. A 150-character message keeps only its first 100 characters,
                ' and a short one is padded with spaces.
                _Msg = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(101).Remove(100))
            End Set
        End Property

        Public Property ExPL() As Boolean
            Get
                ' Only a byte of exactly 1 reads as True. The setters write only 0 or 1.
                Return (_ExPL = 1)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then _ExPL = 1 Else _ExPL = 0
            End Set
        End Property

        Public ReadOnly Property sExPL() As String
            Get
                ' Mirrors ExPL: any byte other than exactly 1 gives "N".
                If _ExPL = 1 Then Return "Y" Else Return "N"
            End Get
        End Property

        Public Property ExerciseOrd() As Boolean
            Get
                Return (_ExerciseOrd = 1)
            End Get
            Set(ByVal Value As Boolean)
                ' Same 0/1 byte rule as ExPL, so only 1 reads back as True.
                If Value Then _ExerciseOrd = 1 Else _ExerciseOrd = 0
            End Set
        End Property

        Public Property SecID() As String
            Get
                ' A Nothing array gives "". NUL bytes are removed and padding spaces trimmed.
                If Not IsNothing(_SecID) Then
                    Return Trim(System.Text.Encoding.ASCII.GetString(_SecID).Replace(Chr(0), ""))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                ' Exactly 20 bytes, twice the length of the code fields, using the same
                ' pad-then-cut pattern.
                _SecID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

        Public Property TerminalID() As String
            Get
                Return Byte2String(_TerminalID)
            End Get
            Set(ByVal Value As String)
                ' Same fixed 10-byte rule as ClientCode.
                _TerminalID = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property

        Public Property Retry() As Boolean
            Get
                Return (_Retry = 1)
            End Get
            Set(ByVal Value As Boolean)
                ' Same 0/1 byte rule as ExPL.
                If Value Then _Retry = 1 Else _Retry = 0
            End Set
        End Property

        Public Property ECIP() As String
            Get
                ' IPAddress takes the lowest-order byte of _ECIP as the first octet, so on a
                ' little-endian host 0x0100007F reads as 127.0.0.1.
                Return (New IPAddress(_ECIP)).ToString
            End Get
            Set(ByVal Value As String)
                ' The getter rebuilds the text through IPAddress, so the packed value must follow
                ' the byte order described there for the address to read back unchanged.
                _ECIP = GetIPAddress(Value)
            End Set
        End Property

    End Structure
#End Region

#End Region

End Module
