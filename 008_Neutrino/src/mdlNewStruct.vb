Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Text

Friend Module mdlNewStruct

    Public Structure SessionKey      'Size = 16+32 = 48 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Public c() As Byte 'An array of 32 bytes to hold data for Session Key
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)> Public SessionIV() As Byte  'An array of 16 bytes to hold data for Sess Initialization Vector
    End Structure
    Public Structure Sender      'Size = 10 bytes
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Private _ClientCode() As Byte  'An array of 10 bytes to hold the data
        Public Property ClientCode() As String
            Get
                Return Trim(System.Text.Encoding.ASCII.GetString(_ClientCode))
            End Get
            Set(ByVal Value As String)
                _ClientCode = System.Text.Encoding.ASCII.GetBytes(Value.PadRight(11).Remove(10))
            End Set
        End Property
    End Structure

End Module
