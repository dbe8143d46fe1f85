Imports GalneVex.Custom

Partial Public Class frmIndView

    ''' <summary>
    ''' The indices shown, top to bottom (the workspace keeps them). Set, it lays out their rows
    ''' in that order before any value arrives.
    ''' </summary>
    Public Property IdxIDs() As Int16()
        Get
            Dim alIDs As New List(Of KeyValuePair(Of Integer, Int16))
            For Each de As DictionaryEntry In m_htItems
                If TypeOf de.Key Is eIndices Then
                    alIDs.Add(New KeyValuePair(Of Integer, Int16)(CType(de.Value, ListViewItem).Index, CShort(de.Key)))
                End If
            Next
            alIDs.Sort(Function(a, b) a.Key.CompareTo(b.Key))
            Return alIDs.ConvertAll(Function(kv) kv.Value).ToArray
        End Get
        Set(ByVal value As Int16())
            For Each iID As Int16 In value
                Dim eIdx As eIndices = CType(iID, eIndices)
                If Not m_htItems.ContainsKey(eIdx) Then
                    Dim oItem As New ListViewItem(New String() {eIdx.ToString, "", ""})
                    lvwIndices.Items.Add(oItem)
                    m_htItems(eIdx) = oItem
                End If
            Next
        End Set
    End Property

    ''' <summary>A packet of several indices: each is shown as ProcessIndex shows one.</summary>
    Public Sub ProcessIndices(ByVal stIndices As Indices)
        If stIndices.Indices Is Nothing Then Exit Sub
        For Each stIdx As Index In stIndices.Indices
            ProcessIndex(stIdx)
        Next
    End Sub

    Private Delegate Sub dgUpdateADSDetails1(ByVal stADS As ADST)

    ''' <summary>
    ''' Market breadth: one row per advance/decline set (ADSName) with its advances and declines,
    ''' and the unchanged count in the last column.
    ''' </summary>
    Public Sub UpdateADSDetails1(ByVal stADS As ADST)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.BeginInvoke(New dgUpdateADSDetails1(AddressOf UpdateADSDetails1), stADS)
                Exit Sub
            End If
            Dim oItem As ListViewItem = CType(m_htItems(stADS.ADSName), ListViewItem)
            If oItem Is Nothing Then
                oItem = New ListViewItem(New String() {stADS.ADSName, "", ""})
                lvwIndices.Items.Add(oItem)
                m_htItems(stADS.ADSName) = oItem
            End If
            oItem.SubItems(1).Text = "A " & stADS.Adv & " / D " & stADS.Dec
            oItem.SubItems(2).Text = "S " & stADS.Same
            oItem.ForeColor = If(stADS.Adv >= stADS.Dec, Color.Lime, Color.Red)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
