Imports ClassLibrary

''' <summary>
''' Turns a DataTable into Deflate-compressed BinaryFormatter bytes and back again.
''' </summary>
Public Class clsCompDecomp
    Function CompressDataTable(ByVal dt As DataTable) As Byte()
        Dim oBinFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim oMemStream As New System.IO.MemoryStream
        Try
            ' This sets RemotingFormat on the caller's own table, not on a copy.
            dt.RemotingFormat = SerializationFormat.Binary
            oBinFormatter.Serialize(oMemStream, dt)
            Dim abBytes As Byte() = oMemStream.ToArray

            Dim oMemStream2 As New System.IO.MemoryStream
            ' Closing the deflate stream writes its final block into oMemStream2. ToArray still
            ' works on a MemoryStream after it is closed, so the result is complete.
            Dim oDeflate As New System.IO.Compression.DeflateStream(oMemStream2, System.IO.Compression.CompressionMode.Compress)
            Try
                oDeflate.Write(abBytes, 0, abBytes.Length)
                oDeflate.Flush()
                oDeflate.Close()
            Catch ex As Exception
                Throw
            End Try

            Return oMemStream2.ToArray
        Catch ex As Exception
            ErrorLog(ex)
            Throw
        Finally
            oMemStream.Close()
            oMemStream = Nothing
            oBinFormatter = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Never returns Nothing. On any error, or when the input decompresses to zero bytes, the
    ''' caller gets an empty new DataTable, and errors are logged, not rethrown.
    ''' </summary>
    Function DecompressDataSet(ByVal bytes As Byte()) As DataTable
        Dim dt As Data.DataTable = New Data.DataTable
        Try

            Dim oMemStream As New System.IO.MemoryStream(bytes)
            oMemStream.Seek(0, IO.SeekOrigin.Begin)

            ' The True argument keeps oMemStream open when the deflate stream is closed.
            Dim oDeflate As New System.IO.Compression.DeflateStream(oMemStream, System.IO.Compression.CompressionMode.Decompress, True)
            Dim abBytes As Byte() = ReadFullStream(oDeflate)
            oDeflate.Flush()
            oDeflate.Close()

            If Not IsNothing(abBytes) Then
                Dim oMemStream2 As New System.IO.MemoryStream(abBytes)
                oMemStream2.Seek(0, System.IO.SeekOrigin.Begin)

                dt.RemotingFormat = SerializationFormat.Binary

                Dim binary As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                If oMemStream2.Length > 0 Then
                    dt = binary.Deserialize(oMemStream2, Nothing)
                End If

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return dt
    End Function
    ''' <summary>
    ''' Reads chunks until Read returns 0 and returns every byte read. On an exception it returns
    ''' Nothing, which DecompressDataSet checks for.
    ''' </summary>
    Private Function ReadFullStream(ByVal stream As IO.Stream) As Byte()
        Try
            Using ms As New IO.MemoryStream
                Dim bytes(32768) As Byte 'Read file by chunk of 32k.
                Dim bytesRead As Integer 'Number of bytes read.
                Do
                    bytesRead = stream.Read(bytes, 0, bytes.Length)
                    If bytesRead <= 0 Then
                        Return ms.ToArray()
                    Else
                        ms.Write(bytes, 0, bytesRead)
                    End If
                Loop While True
            End Using
        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return Nothing
    End Function
End Class
