''' <summary>
''' UDP counterpart of clsClient. The callers (the UDP broadcast feed and the IVR link) only handle
''' its events and never open it, so it holds no socket.
''' </summary>
Public Class clsUDPClient
    Public Event OnError(ByVal ex As Exception)
    Public Event SocketConnected()
    Public Event SocketDisconnected()
    Public Event SocketDataArrival(ByVal BytesRecd() As Byte)
    Public Event ProcessDataPacket(ByVal Bytes2Process() As Byte, ByVal MsgCd As UShort)
End Class
