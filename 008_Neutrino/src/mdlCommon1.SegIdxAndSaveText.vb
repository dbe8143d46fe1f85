Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Partial Public Module mdlCommon1

    ''' <summary>The delivery intentions sent this session (frmDelvInt adds to it).</summary>
    Public g_objDelvInt As clsDelvInt

    ''' <summary>One flag per segment number: True where the user may view that segment.</summary>
    Public ReadOnly Property SegIdx4Viewing() As Boolean()
        Get
            Dim abView(GlobalVars.cMAXSEGMENTS - 1) As Boolean
            For iSeg As Integer = 0 To abView.Length - 1
                abView(iSeg) = gblVar.Seg4Viewing(iSeg)
            Next
            Return abView
        End Get
    End Property

    ''' <summary>
    ''' An index of the broadcast heap, which carries no name: only an index already known in
    ''' g_slIndices gets its value and close refreshed (as for the MCX heap).
    ''' </summary>
    Public Sub UpdateIdxGblVar(ByVal stIdx As GalneVex.MCastTransmit.mdlIndices_Trans.NSEIndices)
        Try
            Dim eIdxID As eIndices = CType(stIdx.IndexID, eIndices)
            If g_slIndices.Contains(eIdxID) Then
                Dim stMDIIdx As stMDIIndex = CType(g_slIndices(eIdxID), stMDIIndex)
                PopIndex(stMDIIdx.Index, stIdx.IndexValue, stIdx.ClosingIndex)
                g_slIndices(eIdxID) = stMDIIdx
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the table as text: a line of column names, then one line per row, fields split by
    ''' sDelim. A field holding the delimiter, a quote or a line break is quoted, quotes doubled.
    ''' </summary>
    Public Sub SaveDT2Text(ByVal dt As DataTable, ByVal sFile As String, ByVal sDelim As String)
        Try
            Dim sDir As String = System.IO.Path.GetDirectoryName(sFile)
            If sDir <> String.Empty Then System.IO.Directory.CreateDirectory(sDir)
            Using sw As New System.IO.StreamWriter(sFile, False)
                Dim aFields(dt.Columns.Count - 1) As String
                For i As Integer = 0 To dt.Columns.Count - 1
                    aFields(i) = TextField(dt.Columns(i).ColumnName, sDelim)
                Next
                sw.WriteLine(String.Join(sDelim, aFields))
                For Each dr As DataRow In dt.Rows
                    For i As Integer = 0 To dt.Columns.Count - 1
                        aFields(i) = TextField(Conv2Str(dr(i)), sDelim)
                    Next
                    sw.WriteLine(String.Join(sDelim, aFields))
                Next
            End Using
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function TextField(ByVal sValue As String, ByVal sDelim As String) As String
        If sValue.Contains(sDelim) OrElse sValue.Contains("""") OrElse sValue.Contains(vbCr) OrElse sValue.Contains(vbLf) Then
            Return """" & sValue.Replace("""", """""") & """"
        End If
        Return sValue
    End Function

End Module
