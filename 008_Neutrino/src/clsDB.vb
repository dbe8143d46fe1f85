Imports System.IO
Imports ClassLibrary

''' <summary>
''' Saves and loads one DataTable to and from a single file path, in the compressed form produced by
''' clsCompDecomp.
''' </summary>
Public Class clsDB
    Private m_dt As DataTable
    Private m_sFile As String
    Public Property dt() As DataTable
        Get
            Return m_dt
        End Get
        Set(ByVal value As DataTable)
            m_dt = value
        End Set
    End Property
    Sub New(ByVal sFile As String)
        Try
            m_sFile = sFile
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' FileMode.Create overwrites any existing file with the compressed bytes.
    ''' </summary>
    Sub SaveDT2File()
        Try
            Dim decomp As New clsCompDecomp
            Dim compressedbytearray As Byte() = decomp.CompressDataTable(m_dt)
            Using MyFileStream As New FileStream(m_sFile, FileMode.Create)
            MyFileStream.Write(compressedbytearray, 0, compressedbytearray.Length)
            MyFileStream.Close()
            End Using
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Sub ReadFromFile()
        Try
            ' If the file does not exist, nothing happens and dt keeps whatever value it had
            ' before.
            If File.Exists(m_sFile) Then
                Dim CompressedByteArray() As Byte
                Using FileStream As New FileStream(m_sFile, FileMode.Open, IO.FileAccess.Read)

                ' A VB array bound is its upper index, so a bound of Length - 1 makes the array
                ' the same size as the file.
                ReDim CompressedByteArray(Conv2Int(FileStream.Length - 1))

                FileStream.Read(CompressedByteArray, 0, CompressedByteArray.Length)
                FileStream.Close()
                End Using

                Dim decomp As New clsCompDecomp
                m_dt = decomp.DecompressDataSet(CompressedByteArray)
                decomp = Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
