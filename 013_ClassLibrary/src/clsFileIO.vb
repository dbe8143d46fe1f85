Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>Binary persistence of ArrayLists, and plain text writes.</summary>
Public Class clsFileIO

    Public Sub SaveArrList2File(ByVal al As ArrayList, ByVal sFile As String)
        Serialize2File(al, sFile)
    End Sub

    Public Sub Serialize2File(ByVal al As ArrayList, ByVal sFile As String)
        Try
            Dim sDir As String = Path.GetDirectoryName(sFile)
            If sDir <> String.Empty AndAlso Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)
            Using fs As New FileStream(sFile, FileMode.Create, FileAccess.Write)
                Dim bf As New BinaryFormatter
                bf.Serialize(fs, al)
            End Using
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Reads a list saved by SaveArrList2File; False when the file is absent or unreadable.</summary>
    Public Function ReadFile2ArrList(ByVal sFile As String, ByRef al As ArrayList) As Boolean
        Try
            If Not File.Exists(sFile) Then Return False
            Using fs As New FileStream(sFile, FileMode.Open, FileAccess.Read)
                Dim bf As New BinaryFormatter
                al = CType(bf.Deserialize(fs), ArrayList)
            End Using
            Return al IsNot Nothing
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>Reads a list saved by Serialize2File; al is Nothing when it can't be read.</summary>
    Public Sub ReadBinaryFile(ByVal sFile As String, ByRef al As ArrayList)
        If Not ReadFile2ArrList(sFile, al) Then al = Nothing
    End Sub

    ''' <summary>Writes text to the file; bOverwrite False appends.</summary>
    Public Sub WriteToFile(ByVal sFile As String, ByVal sText As String, ByVal bOverwrite As Boolean)
        Try
            Dim sDir As String = Path.GetDirectoryName(sFile)
            If sDir <> String.Empty AndAlso Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)
            If bOverwrite Then
                File.WriteAllText(sFile, sText & Environment.NewLine)
            Else
                File.AppendAllText(sFile, sText & Environment.NewLine)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
