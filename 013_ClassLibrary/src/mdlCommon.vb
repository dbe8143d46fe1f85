Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Shared helpers of every part: the error log, tolerant conversions and the fixed-width
''' byte/string and date encodings of the wire structures.
''' </summary>
Public Module mdlCommon

    Public Const SOH As Char = ChrW(1)
    Public Const vgFS As String = ChrW(1)

    Private ReadOnly m_dt1980 As New Date(1980, 1, 1)
    Private ReadOnly m_dt1970 As New Date(1970, 1, 1)
    Private ReadOnly m_objLogLock As New Object

    ''' <summary>FIX tags of the maker's own (user-defined range).</summary>
    Public Enum CustomTags
        TerminalInfo = 5001
    End Enum

    ''' <summary>FIX PartyRole values read from the party groups of a FIX message.</summary>
    Public Enum ePartyDetailRole
        ExecutingFirm = 1
        ClientID = 3
        OrderEntryOperatorID = 44
    End Enum

    ''' <summary>One chunk of a serialized DataTable (see clsSendRecvDT).</summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure ByteData
        Public SeqNo As Integer
        Public TotalChunks As Integer
        Public DataLen As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=ByteDataSize)> _
        Public Data() As Byte
    End Structure
    Public Const ByteDataSize As Integer = 4096

#Region "Error log"
    ''' <summary>Appends the exception to ErrorLog.txt beside the program; never rethrows.</summary>
    Public Sub ErrorLog(ByVal ex As Exception)
        ErrorLogNew(ex, String.Empty)
    End Sub

    Public Sub ErrorLogNew(ByVal ex As Exception, ByVal sInfo As String)
        Try
            If ex Is Nothing Then Exit Sub
            Dim sb As New StringBuilder
            sb.Append(Now.ToString("dd-MMM-yyyy HH:mm:ss.fff")).Append(" ")
            If sInfo <> String.Empty Then sb.Append("[").Append(sInfo).Append("] ")
            sb.AppendLine(ex.ToString())
            SyncLock m_objLogLock
                File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ErrorLog.txt"), sb.ToString())
            End SyncLock
        Catch
        End Try
    End Sub
#End Region

#Region "Conversions"
    ''' <summary>The numeric value converted by fConv; 0 when it is no number or does not fit.</summary>
    Private Function ConvNum(Of T)(ByVal v As Object, ByVal fConv As Func(Of Object, T)) As T
        Try
            If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso IsNumeric(v) Then Return fConv(v)
        Catch
        End Try
        Return Nothing
    End Function

    Public Function Conv2Int(ByVal v As Object) As Integer
        Return ConvNum(v, Function(o) CInt(o))
    End Function

    Public Function Conv2UInt(ByVal v As Object) As UInteger
        Return ConvNum(v, Function(o) CUInt(o))
    End Function

    Public Function Conv2Int16(ByVal v As Object) As Short
        Return ConvNum(v, Function(o) CShort(o))
    End Function

    Public Function Conv2UShort(ByVal v As Object) As UShort
        Return ConvNum(v, Function(o) CUShort(o))
    End Function

    Public Function Conv2Lng(ByVal v As Object) As Long
        Return ConvNum(v, Function(o) CLng(o))
    End Function

    Public Function Conv2Int64(ByVal v As Object) As Long
        Return Conv2Lng(v)
    End Function

    Public Function Conv2ULng(ByVal v As Object) As ULong
        Return ConvNum(v, Function(o) CULng(o))
    End Function

    Public Function Conv2Dbl(ByVal v As Object) As Double
        Return ConvNum(v, Function(o) CDbl(o))
    End Function

    Public Function Conv2Sng(ByVal v As Object) As Single
        Return ConvNum(v, Function(o) CSng(o))
    End Function

    Public Function Conv2Str(ByVal v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return String.Empty
        Return v.ToString()
    End Function

    ''' <summary>True for True, "True", "Y", "Yes" and non-zero numbers; everything else is False.</summary>
    Public Function Conv2Bool(ByVal v As Object) As Boolean
        If v Is Nothing OrElse IsDBNull(v) Then Return False
        If TypeOf v Is Boolean Then Return CBool(v)
        Dim s As String = v.ToString().Trim().ToUpper()
        If s = "Y" OrElse s = "YES" OrElse s = "TRUE" Then Return True
        If IsNumeric(s) Then Return CDbl(s) <> 0
        Return False
    End Function

    ''' <summary>Access-style Nz: the default when the value is Nothing or DBNull.</summary>
    Public Function nz(ByVal v As Object, ByVal dflt As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return dflt
        Return v
    End Function
#End Region

#Region "Fixed-width text"
    ''' <summary>ASCII text of a fixed-width field without the spaces the structures' setters pad it
    ''' with (their getters compare it with plain text, e.g. Status = "Placed"); NULs are kept
    ''' (callers strip them).</summary>
    Public Function Byte2String(ByVal b() As Byte) As String
        If b Is Nothing Then Return String.Empty
        Return Encoding.ASCII.GetString(b).TrimEnd(" "c)
    End Function

    ''' <summary>Exactly iLen bytes of ASCII text, NUL-padded or truncated.</summary>
    Public Function String2Byte(ByVal s As String, ByVal iLen As Integer) As Byte()
        Dim b(iLen - 1) As Byte
        If s IsNot Nothing Then
            Dim src() As Byte = Encoding.ASCII.GetBytes(s)
            Array.Copy(src, b, Math.Min(src.Length, iLen))
        End If
        Return b
    End Function

    Public Function GetMD5Hash(ByVal s As String) As String
        Using md5 As MD5 = MD5.Create()
            Dim sb As New StringBuilder
            For Each b As Byte In md5.ComputeHash(Encoding.UTF8.GetBytes(If(s, String.Empty)))
                sb.Append(b.ToString("x2"))
            Next
            Return sb.ToString()
        End Using
    End Function
#End Region

#Region "Dates"
    ''' <summary>Seconds since 1-Jan-1980 (the exchanges' time stamp).</summary>
    Public Function SecondsFrom1980(ByVal dt As Date) As Integer
        ' A date never set (Nothing) is 0, the value the structures read as "no date".
        If dt = Nothing Then Return 0
        Return CInt(Math.Floor((dt - m_dt1980).TotalSeconds))
    End Function

    Public Function SecondsFrom1980ToDt(ByVal secs As Long) As Date
        Return m_dt1980.AddSeconds(secs)
    End Function

    ''' <summary>Seconds since 1-Jan-1980, as the scrip master keeps its expiries (the scrip master
    ''' drops and matches expiries with it).</summary>
    Public Function dt2secs(ByVal dt As Date) As Integer
        Return CInt(Math.Floor((dt - m_dt1980).TotalSeconds))
    End Function

    Public Function secs2dt(ByVal secs As Long) As Date
        Return m_dt1980.AddSeconds(secs)
    End Function

    ''' <summary>Whole days since 1-Jan-1980.</summary>
    Public Function dt2days(ByVal dt As Date) As Integer
        Return CInt((dt.Date - m_dt1980).TotalDays)
    End Function

    Public Function days2dt(ByVal days As Long) As Date
        Return m_dt1980.AddDays(days)
    End Function

    ''' <summary>Milliseconds since 1-Jan-1970.</summary>
    Public Function dt2ms(ByVal dt As Date) As Long
        Return CLng(Math.Floor((dt - m_dt1970).TotalMilliseconds))
    End Function

    Public Function ms2dt(ByVal ms As Long) As Date
        Return m_dt1970.AddMilliseconds(ms)
    End Function

    ''' <summary>Date to the numeric expiry of the masters (seconds since 1980).</summary>
    Public Function D2N(ByVal dt As Date) As Integer
        Return SecondsFrom1980(dt)
    End Function

    Public Function N2D(ByVal n As Long) As Date
        Return SecondsFrom1980ToDt(n)
    End Function
#End Region

End Module
