Imports System.Runtime.InteropServices

Public Class clsZLib

    ''' <summary>
    ''' These values match the return codes of the native zlib functions, except Exception_Raised,
    ''' which only this class sets when a managed exception is caught.
    ''' </summary>
    Public Enum enumzLibResult As Integer
        Z_NEED_DICT = 2
        Z_STREAM_END = 1
        Z_OK = 0
        Z_ERRNO = -1
        Z_STREAM_ERROR = -2
        Z_DATA_ERROR = -3
        Z_MEM_ERROR = -4
        Z_BUF_ERROR = -5
        Z_VERSION_ERROR = -6
        Exception_Raised = -9
    End Enum

    ''' <summary>
    ''' This is a Structure, so Return hands the caller a copy; the Finally blocks below clear only
    ''' the local.
    ''' </summary>
    Public Structure zLibResult
        Dim iResult As enumzLibResult
        Dim byteResult() As Byte
        Dim excResult As Exception
    End Structure
    ''' <summary>
    ''' destLen is in/out: on entry the capacity of dest, on return the number of bytes zlib wrote.
    ''' The lengths are zlib's uLong, 8 bytes on 64-bit Linux and 4 on Windows: IntPtr passes them
    ''' right on both (Windows reads the low half). Under Mono GalneVex.dll.config maps zlib.dll to libz.
    ''' </summary>
    <DllImport("zlib.dll")> _
Public Shared Function compress( _
    ByVal dest As Byte(), _
    ByRef destLen As IntPtr, _
    ByVal src As Byte(), _
    ByVal srcLen As IntPtr _
) As Integer

    End Function
    <DllImport("zlib.dll")> _
Public Shared Function uncompress( _
    ByVal dest As Byte(), _
    ByRef destLen As IntPtr, _
    ByVal src As Byte(), _
    ByVal srcLen As IntPtr _
) As Integer

    End Function

    ''' <summary>
    ''' iOrigSize must be at least the decompressed length, because the output buffer is allocated
    ''' at exactly that size and zlib cannot grow it.
    ''' </summary>
    Public Function DecompByteArray(ByVal SourceBytes() As Byte, ByVal iOrigSize As Integer) As zLibResult
        Dim RetVal As New zLibResult
        Try
            'Create a buffer to hold our decompressed data
            ReDim RetVal.byteResult(iOrigSize - 1)
            'Now uncompress the data
            RetVal.iResult = uncompress( _
                RetVal.byteResult, _
                iOrigSize, _
                SourceBytes, _
                SourceBytes.Length _
            )
            Return RetVal
        Catch exp As Exception
            'Raised in the
            RetVal.iResult = enumzLibResult.Exception_Raised
            'set the exception value
            RetVal.excResult = exp
            'Return the bad news
            Return RetVal
        Finally
            ' The copy made by Return already holds the array, so clearing it here does not empty
            ' the caller's result.
            RetVal.byteResult = Nothing
            RetVal = Nothing
        End Try
    End Function
    Public Function CompByteArray(ByVal SourceBytes() As Byte) As zLibResult

        Dim RetVal As New zLibResult
        Dim iResultLen As Integer
        Try
            'Create a buffer to hold our compressed data
            iResultLen = SourceBytes.Length
            ' Leaves headroom for input that does not shrink. For 1000 bytes: 1000 + 10 + 12 =
            ' 1022 as the upper bound, which gives 1023 elements.
            ReDim RetVal.byteResult(CInt(iResultLen + (iResultLen * 0.01) + 12))
            'ResultLen will return our compressed length
            iResultLen = RetVal.byteResult.Length
            'Now compress the data
            RetVal.iResult = compress( _
                RetVal.byteResult, _
                iResultLen, _
                SourceBytes, _
                SourceBytes.Length _
            )
            'Clean up our byte array resize it the the count of the bytes compressed
            ReDim Preserve RetVal.byteResult(iResultLen - 1)
            Return RetVal
        Catch exp As Exception
            'Raised in the
            RetVal.iResult = enumzLibResult.Exception_Raised
            'set the exception value
            RetVal.excResult = exp
            'Return the bad news
            Return RetVal
        Finally
            ' As in DecompByteArray, the returned copy keeps its array.
            RetVal.byteResult = Nothing
            RetVal = Nothing
        End Try
    End Function

End Class
