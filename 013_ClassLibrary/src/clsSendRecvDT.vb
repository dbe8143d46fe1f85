Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Splits a DataTable into ByteData chunks for the wire (dt2byteData) and puts the chunks that
''' arrive back together (Add, SendComp, GetDT/GetDS, Clear). The table travels as DataSet XML,
''' gzip-compressed when asked.
''' </summary>
Public Class clsSendRecvDT
    ''' <summary>
    ''' Chunks keyed by SeqNo; the SortedList yields them in sequence order for GetDS, whatever
    ''' order they arrive in.
    ''' </summary>
    Private ReadOnly m_lstChunks As New SortedList(Of Integer, ByteData)
    Private m_iTotal As Integer = -1

    Public Sub Add(ByVal chunk As ByteData)
        ' Indexer assignment, so a chunk received twice replaces the earlier copy instead of
        ' throwing as SortedList.Add would.
        m_lstChunks(chunk.SeqNo) = chunk
        m_iTotal = chunk.TotalChunks
    End Sub

    ''' <summary>True once every chunk of the table has arrived.</summary>
    Public ReadOnly Property SendComp() As Boolean
        Get
            ' Example: TotalChunks 3 with chunks 0 and 2 in gives 2 < 3, so False; chunk 1 makes
            ' it True. The m_iTotal > 0 test keeps an empty receiver from reporting done.
            Return m_iTotal > 0 AndAlso m_lstChunks.Count >= m_iTotal
        End Get
    End Property

    Public Sub Clear()
        m_lstChunks.Clear()
        m_iTotal = -1
    End Sub

    Public Function GetDS(Optional ByVal bCompressed As Boolean = True) As DataSet
        Dim ds As New DataSet
        Try
            Dim ms As New MemoryStream
            For Each chunk As ByteData In m_lstChunks.Values
                ' Only DataLen bytes are taken, since Data is always padded to ByteDataSize.
                ms.Write(chunk.Data, 0, chunk.DataLen)
            Next
            ms.Position = 0
            Dim src As Stream = ms
            ' bCompressed must match the bCompress given to dt2byteData; a mismatch throws, is
            ' logged, and ds comes back without the table.
            If bCompressed Then src = New GZipStream(ms, CompressionMode.Decompress)
            ds.ReadXml(src, XmlReadMode.ReadSchema)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return ds
    End Function

    Public Function GetDT(ByVal bCompressed As Boolean) As DataTable
        Dim ds As DataSet = GetDS(bCompressed)
        If ds.Tables.Count = 0 Then Return New DataTable
        Dim dt As DataTable = ds.Tables(0)
        ds.Tables.Remove(dt)
        Return dt
    End Function

    Public Function dt2byteData(ByVal dt As DataTable, ByVal bCompress As Boolean) As ByteData()
        Dim ds As New DataSet
        ds.Tables.Add(dt.Copy())
        Dim ms As New MemoryStream
        If bCompress Then
            ' leaveOpen True keeps ms usable after the Using ends, and that end flushes the gzip
            ' trailer before ToArray reads the bytes.
            Using gz As New GZipStream(ms, CompressionMode.Compress, True)
                ds.WriteXml(gz, XmlWriteMode.WriteSchema)
            End Using
        Else
            ds.WriteXml(ms, XmlWriteMode.WriteSchema)
        End If
        Dim b() As Byte = ms.ToArray()
        ' Example: 10000 bytes give Ceiling(2.44) = 3 chunks of 4096, 4096 and 1808 bytes; Max
        ' makes at least one chunk even for no bytes.
        Dim iCount As Integer = Math.Max(1, CInt(Math.Ceiling(b.Length / ByteDataSize)))
        Dim arr(iCount - 1) As ByteData
        For i As Integer = 0 To iCount - 1
            arr(i).SeqNo = i
            arr(i).TotalChunks = iCount
            arr(i).DataLen = Math.Min(ByteDataSize, b.Length - i * ByteDataSize)
            ReDim arr(i).Data(ByteDataSize - 1)
            Array.Copy(b, i * ByteDataSize, arr(i).Data, 0, arr(i).DataLen)
        Next
        Return arr
    End Function
End Class
