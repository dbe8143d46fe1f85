' Defines the layouts of index records. Each record holds an index identifier from the
' enumeration, a time, counts of up and down moves, and the current and closing index values. The
' first two structures store the values as unsigned integers scaled by 100. They expose those
' values as Single properties, so callers work in decimals while the fields hold whole hundredths.
' The second also carries a fixed 20-byte ASCII name. The last two structures hold unscaled raw
' values.
Option Strict Off
Option Explicit On

Namespace MCastTransmit
Public Module mdlIndices_Trans
#Region " Indices Structures fixed "
    Public Structure NSEIndices
        Public IndexID As IndicesNameEnum
        Public Time As UInteger
        ''' <summary>
        ''' Holds hundredths, so a stored 12345 reads back as 123.45 through the property.
        ''' </summary>
        Private _IndexValue As UInteger
        Public NoOfUpMoves As UInteger
        Public NoOfDownMoves As UInteger
        Private _ClosingIndex As UInteger
        Public Property IndexValue() As Single
            Get
                Return _IndexValue / 100
            End Get
            Set(ByVal Value As Single)
                ' Multiplying by 100 and converting through CInt rounds to the nearest hundredth,
                ' so 123.456 is stored as 12346. A negative value makes CUInt throw an overflow
                ' exception.
                _IndexValue = CUInt(CInt(Value * 100))
            End Set
        End Property
        Public Property ClosingIndex() As Single
            Get
                Return _ClosingIndex / 100
            End Get
            Set(ByVal Value As Single)
                _ClosingIndex = CUInt(CInt(Value * 100))
            End Set
        End Property

    End Structure
    Public Structure NSEIndicesnew
        Public IndexID As IndicesNameEnum
        Public Time As UInteger
        Private _IndexValue As UInteger
        Public NoOfUpMoves As UInteger
        Public NoOfDownMoves As UInteger
        Private _ClosingIndex As UInteger
        ''' <summary>
        ''' The marshaller lays out the name as an inline array of exactly 20 bytes, which keeps the
        ''' structure's unmanaged size fixed.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=20)> _
        Public _IndexName() As Byte
        Public Property IndexValue() As Single
            Get
                Return _IndexValue / 100
            End Get
            Set(ByVal Value As Single)
                _IndexValue = CUInt(CInt(Value * 100))
            End Set
        End Property
        Public Property ClosingIndex() As Single
            Get
                Return _ClosingIndex / 100
            End Get
            Set(ByVal Value As Single)
                _ClosingIndex = CUInt(CInt(Value * 100))
            End Set
        End Property
        Public Property IndexName() As String
            Get
                If Not IsNothing(_IndexName) Then
                    ' Trim strips the trailing spaces that the setter pads in.
                    Return Trim(System.Text.Encoding.ASCII.GetString(_IndexName))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                ' Padding to 21 characters and then cutting from index 20 always leaves exactly 20
                ' characters. Longer names are truncated, and "NIFTY" becomes NIFTY followed by 15
                ' spaces.
                _IndexName = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(21).Remove(20))
            End Set
        End Property

    End Structure
    Public Enum IndicesNameEnum As Byte
        SPCnxNifty = 0
        SPCnxDefty = 1
        SPCnx500 = 2
        Cnx100 = 3
        CnxIT = 4
        BankNifty = 5
        CnxMidcap = 6
        CnxNiftyJunior = 7
        Sensex = 8
        CnxNiftyMidCap50 = 9
        MCXAGRI = 10
        MCXCOMDEX = 11
        MCXENERGY = 12
        MCXMETAL = 13
        MCXSAGRI = 14
        MCXSCOMDEX = 15
        MCXSENERGY = 16
        MCXSMETAL = 17
        Unknown = 255
    End Enum
#End Region
    Public Structure NSEIndices_old
        Public IndexID As IndicesNameEnum
        Public Time As UInt16
        Public IndexValue As UInt32
        Public NoOfUpMoves As UInt16
        Public NoOfDownMoves As UInt16
        Public ClosingIndex As UInt32
    End Structure
    ''' <summary>
    ''' Matches the previous layout except that the move counts widen to 32 bits.
    ''' </summary>
    Public Structure NSEIndices_olsTructure
        Public IndexID As IndicesNameEnum
        Public Time As UInt16
        Public IndexValue As UInt32
        Public NoOfUpMoves As UInt32
        Public NoOfDownMoves As UInt32
        Public ClosingIndex As UInt32
    End Structure

End Module
End Namespace
