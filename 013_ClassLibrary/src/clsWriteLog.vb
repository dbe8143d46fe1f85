Imports System.IO

''' <summary>Thread-safe text log: each Add appends one time-stamped line to the file.</summary>
Public Class clsWriteLog
    Private ReadOnly m_sFile As String
    Private ReadOnly m_objLock As New Object

    Public Sub New(ByVal sFilePath As String)
        m_sFile = sFilePath
    End Sub

    Public Sub Add(ByVal sMsg As String)
        Try
            SyncLock m_objLock
                Dim sDir As String = Path.GetDirectoryName(m_sFile)
                ' A bare file name has no folder part, so nothing is created and the file goes in
                ' the current directory.
                If sDir <> String.Empty AndAlso Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)
                ' The stamp has the time of day only, no date, e.g. 09:15:02.123, then a tab, then
                ' the message.
                File.AppendAllText(m_sFile, Now.ToString("HH:mm:ss.fff") & vbTab & sMsg & Environment.NewLine)
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
