''' <summary>
''' A symmetric session key (32 bytes, AES-256) and its 16-byte IV.
''' </summary>
Public Class clsSessionKeys
    Public Property Key As Byte()
    Public Property IV As Byte()
End Class
