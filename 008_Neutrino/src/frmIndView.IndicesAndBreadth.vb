Imports GalneVex.Custom

Partial Public Class frmIndView

    Private m_aIdxIDs() As Int16

    ''' <summary>
    ''' The indices shown, top to bottom (the workspace keeps them). Set, it lays out their rows
    ''' in that order before any value arrives.
    ''' </summary>
    Public Property IdxIDs() As Int16()
        Get
            Dim alIDs As New List(Of Int16)
            If cfgIndView.Cols.IndexOf("Key") < 0 Then Return If(m_aIdxIDs, alIDs.ToArray)
            For iRow As Integer = cfgIndView.Rows.Fixed To cfgIndView.Rows.Count - 1
                If TypeOf cfgIndView(iRow, "Key") Is eIndices Then alIDs.Add(CShort(cfgIndView(iRow, "Key")))
            Next
            Return alIDs.ToArray
        End Get
        Set(ByVal value As Int16())
            m_aIdxIDs = value
            If cfgIndView.Cols.IndexOf("Key") >= 0 Then AfterFormLoad()
        End Set
    End Property

    ''' <summary>Once the columns have their names, the rows of the indices kept by the workspace.</summary>
    Private Sub AfterFormLoad()
        Try
            If m_aIdxIDs Is Nothing Then Exit Sub
            For Each iID As Int16 In m_aIdxIDs
                Dim eIdx As eIndices = CType(iID, eIndices)
                KeyRow(eIdx, eIdx.ToString)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>A packet of several indices: each is shown as ProcessIndex shows one.</summary>
    Public Sub ProcessIndices(ByVal stIndices As Indices)
        Try
            If stIndices.Indices Is Nothing Then Exit Sub
            For Each stIdx As Index In stIndices.Indices
                ProcessIndex(stIdx)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgUpdateADSDetails(ByVal stADS As ADST)

    ''' <summary>
    ''' Market breadth: one row per advance/decline set (ADSName) with its advances and declines,
    ''' and the unchanged count in the last column.
    ''' </summary>
    Public Sub UpdateADSDetails(ByVal stADS As ADST)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.BeginInvoke(New dgUpdateADSDetails(AddressOf UpdateADSDetails), stADS)
                Exit Sub
            End If
            If cfgIndView.Cols.IndexOf("Key") < 0 Then Exit Sub
            Dim oRow As C1.Win.C1FlexGrid.Row = KeyRow(stADS.ADSName, stADS.ADSName)
            oRow("Value") = "A " & stADS.Adv & " / D " & stADS.Dec
            oRow("Pct") = "S " & stADS.Same
            oRow.StyleNew.ForeColor = If(stADS.Adv >= stADS.Dec, Color.Lime, Color.Red)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
