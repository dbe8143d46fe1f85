Imports System.IO

''' <summary>Dumps raw socket bytes to a binary file, when enabled.</summary>
Public Class clsWriteBytes
    Private ReadOnly m_sFile As String
    Private ReadOnly m_bEnabled As Boolean
    ''' <summary>
    ''' Per-instance lock: it orders Add calls on this object only, not writers of the same file
    ''' through other instances.
    ''' </summary>
    Private ReadOnly m_objLock As New Object

    ''' <param name="bEnabled">Bytes are written only when True.</param>
    ''' <param name="bAppend">False starts a new file.</param>
    Public Sub New(ByVal sFilePath As String, ByVal bEnabled As Boolean, Optional ByVal bAppend As Boolean = True)
        m_sFile = sFilePath
        m_bEnabled = bEnabled
        ' The old file is removed only for an enabled, non-appending writer; if deletion fails the
        ' error is logged and new bytes are appended to the old file.
        If m_bEnabled AndAlso Not bAppend AndAlso File.Exists(m_sFile) Then
            Try
                File.Delete(m_sFile)
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End If
    End Sub

    Public Sub Add(ByVal b() As Byte)
        If Not m_bEnabled OrElse b Is Nothing Then Exit Sub
        Try
            SyncLock m_objLock
                Dim sDir As String = Path.GetDirectoryName(m_sFile)
                If sDir <> String.Empty AndAlso Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)
                ' Append creates the file when it is missing; the stream is opened and closed on
                ' each call, so no handle stays open between dumps.
                Using fs As New FileStream(m_sFile, FileMode.Append, FileAccess.Write)
                    fs.Write(b, 0, b.Length)
                End Using
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
