Imports System.Runtime.InteropServices

''' <summary>
''' Framing of the client/server protocol. On the wire, in both directions, every frame is a
''' MSG_HEADERCOMP followed by MsgCompLen bytes. Those bytes, inflated with zlib when MsgCompLen is
''' less than MsgOrigLen, are a MSG_HEADER (MsgLen counts header and body) and the body. All
''' integers are little-endian.
''' </summary>
Public Module mdlCommon

    ''' <summary>
    ''' Default packing: 2 bytes MsgCd, 2 bytes padding, 4 bytes MsgLen, 8 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure MSG_HEADER
        Public MsgCd As UShort
        Public MsgLen As Integer
    End Structure

    ''' <summary>
    ''' MsgCompLen is the number of bytes after this header, MsgOrigLen their number once inflated.
    ''' Equal lengths mean the bytes are sent as they are.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure MSG_HEADERCOMP
        Public MsgCompLen As Integer
        Public MsgOrigLen As Integer
    End Structure

    ''' <summary>
    ''' The length arguments are uLong in zlib: 32 bits on Windows, 64 on Linux x64, so they go as
    ''' IntPtr. On Mono, ClientServer.dll.config maps zlib.dll to libz.so.1.
    ''' </summary>
    <DllImport("zlib.dll")>
    Private Function compress(ByVal dest As Byte(), ByRef destLen As IntPtr, ByVal src As Byte(), ByVal srcLen As IntPtr) As Integer
    End Function
    <DllImport("zlib.dll")>
    Private Function uncompress(ByVal dest As Byte(), ByRef destLen As IntPtr, ByVal src As Byte(), ByVal srcLen As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Bytes shorter than the structure are read as if padded with zeros.
    ''' </summary>
    Public Function Bytes2Struct(ByVal BytesRecd() As Byte, ByVal oType As Type) As Object
        Dim iSize As Integer = Marshal.SizeOf(oType)
        Dim byBuf(iSize - 1) As Byte
        Array.Copy(BytesRecd, byBuf, Math.Min(iSize, BytesRecd.Length))
        Dim hBuf As GCHandle = GCHandle.Alloc(byBuf, GCHandleType.Pinned)
        Try
            Return Marshal.PtrToStructure(hBuf.AddrOfPinnedObject, oType)
        Finally
            hBuf.Free()
        End Try
    End Function

    Public Function Struct2Bytes(ByVal oStruct As Object) As Byte()
        Dim iSize As Integer = Marshal.SizeOf(oStruct)
        Dim byBuf(iSize - 1) As Byte
        Dim pBuf As IntPtr = Marshal.AllocHGlobal(iSize)
        Try
            ' Zeroed first, so padding and unset fields go out as zeros.
            Marshal.Copy(byBuf, 0, pBuf, iSize)
            Marshal.StructureToPtr(oStruct, pBuf, False)
            Marshal.Copy(pBuf, byBuf, 0, iSize)
        Finally
            Marshal.FreeHGlobal(pBuf)
        End Try
        Return byBuf
    End Function

    Public Function AddUp(ByVal byFirst() As Byte, ByVal bySecond() As Byte) As Byte()
        If byFirst Is Nothing Then byFirst = New Byte() {}
        If bySecond Is Nothing Then bySecond = New Byte() {}
        Dim byAll(byFirst.Length + bySecond.Length - 1) As Byte
        Array.Copy(byFirst, byAll, byFirst.Length)
        Array.Copy(bySecond, 0, byAll, byFirst.Length, bySecond.Length)
        Return byAll
    End Function

    ''' <summary>
    ''' Drops as many bytes from the front of BytesRecd as byPrefix holds.
    ''' </summary>
    Public Function ChopOff(ByVal BytesRecd() As Byte, ByVal byPrefix() As Byte) As Byte()
        Dim iLen As Integer = Math.Min(byPrefix.Length, BytesRecd.Length)
        Dim byRest(BytesRecd.Length - iLen - 1) As Byte
        Array.Copy(BytesRecd, iLen, byRest, 0, byRest.Length)
        Return byRest
    End Function

    Public Function GetMsgHdr(ByVal BytesRecd() As Byte) As MSG_HEADER
        Return CType(Bytes2Struct(BytesRecd, GetType(MSG_HEADER)), MSG_HEADER)
    End Function

    Public Function GetCompHdr(ByVal BytesRecd() As Byte) As MSG_HEADERCOMP
        Return CType(Bytes2Struct(BytesRecd, GetType(MSG_HEADERCOMP)), MSG_HEADERCOMP)
    End Function

    ''' <summary>
    ''' Takes the frame that compHdr heads off the front of BytesRecd and returns its bytes,
    ''' inflated: a MSG_HEADER and its body. Returns Nothing, with the frame still taken off, when
    ''' they cannot be inflated. iOSVersion only keeps the callers' signature; the zlib build is
    ''' picked by the DllImport name.
    ''' </summary>
    Public Function GetBytes2Process(ByRef BytesRecd() As Byte, ByVal compHdr As MSG_HEADERCOMP, ByVal iOSVersion As Integer) As Byte()
        Dim iCompHdrLen As Integer = Marshal.SizeOf(compHdr)
        If compHdr.MsgCompLen < 0 OrElse BytesRecd.Length < iCompHdrLen + compHdr.MsgCompLen Then Return Nothing
        Dim byFrame(compHdr.MsgCompLen - 1) As Byte
        Array.Copy(BytesRecd, iCompHdrLen, byFrame, 0, byFrame.Length)
        Dim byRest(BytesRecd.Length - iCompHdrLen - byFrame.Length - 1) As Byte
        Array.Copy(BytesRecd, iCompHdrLen + byFrame.Length, byRest, 0, byRest.Length)
        BytesRecd = byRest

        If compHdr.MsgOrigLen = compHdr.MsgCompLen Then Return byFrame
        If compHdr.MsgOrigLen < compHdr.MsgCompLen Then Return Nothing
        Dim byOrig(compHdr.MsgOrigLen - 1) As Byte
        Dim pOrigLen As New IntPtr(byOrig.Length)
        If uncompress(byOrig, pOrigLen, byFrame, New IntPtr(byFrame.Length)) <> 0 OrElse pOrigLen.ToInt64 <> byOrig.Length Then Return Nothing
        Return byOrig
    End Function

    Public Function GetOSVersion() As Integer
        Return CInt(Environment.OSVersion.Platform)
    End Function

    ''' <summary>
    ''' ASCII text up to the first NUL, trimmed.
    ''' </summary>
    Public Function Bytes2Str(ByVal BytesRecd() As Byte) As String
        Return System.Text.Encoding.ASCII.GetString(BytesRecd).Split(ControlChars.NullChar)(0).Trim
    End Function

    ''' <summary>
    ''' Heads a message (MSG_HEADER and body) with a MSG_HEADERCOMP, compressing it when asked and
    ''' when that makes it shorter.
    ''' </summary>
    Friend Function MakeFrame(ByVal byMsg() As Byte, ByVal bCompress As Boolean) As Byte()
        Dim compHdr As New MSG_HEADERCOMP
        compHdr.MsgOrigLen = byMsg.Length
        Dim byBody() As Byte = byMsg
        If bCompress AndAlso byMsg.Length > 0 Then
            Dim byComp(byMsg.Length + byMsg.Length \ 1000 + 12 + 1) As Byte
            Dim pCompLen As New IntPtr(byComp.Length)
            If compress(byComp, pCompLen, byMsg, New IntPtr(byMsg.Length)) = 0 AndAlso pCompLen.ToInt64 < byMsg.Length Then
                ReDim Preserve byComp(CInt(pCompLen.ToInt64) - 1)
                byBody = byComp
            End If
        End If
        compHdr.MsgCompLen = byBody.Length
        Return AddUp(Struct2Bytes(compHdr), byBody)
    End Function

End Module
