Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Live indices: one line per index with value, change and the day's range, updated from the
''' broadcast (ProcessIndex, ProcessIndices) and from the stored figures in g_slIndices.
''' </summary>
Public Class frmIndices
    Private m_htItems As New Hashtable

    Private Delegate Sub dgProcessIndex(ByVal stIdx As GalneVex.Custom.Index)
    Private Delegate Sub dgProcessIdxID(ByVal iIndexID As Short)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
    End Sub

    Private Sub frmIndices_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Not g_slIndices Is Nothing Then
                For Each oKey As Object In g_slIndices.Keys
                    ProcessIndices(CShort(oKey))
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function IdxItem(ByVal iCode As Short, ByVal sName As String) As ListViewItem
        Dim oItem As ListViewItem = CType(m_htItems(iCode), ListViewItem)
        If oItem Is Nothing Then
            oItem = New ListViewItem(New String() {sName, "", "", "", "", "", ""})
            oItem.Tag = iCode
            lvwIndices.Items.Add(oItem)
            m_htItems(iCode) = oItem
            oItem.Checked = g_slIndices.Contains(iCode) AndAlso CType(g_slIndices(iCode), stMDIIndex).ShowIndex
        End If
        Return oItem
    End Function

    Private Sub ShowIdx(ByVal oItem As ListViewItem, ByVal sngValue As Single, ByVal sngChg As Single, ByVal sngPct As Single)
        oItem.SubItems(1).Text = sngValue.ToString("0.00")
        oItem.SubItems(2).Text = sngChg.ToString("0.00")
        oItem.SubItems(3).Text = sngPct.ToString("0.00")
        oItem.ForeColor = If(sngChg < 0, Color.Red, If(sngChg > 0, Color.Green, lvwIndices.ForeColor))
    End Sub

    Public Sub ProcessIndices(ByVal stIndices As GalneVex.Custom.Indices)
        Try
            If stIndices.Indices Is Nothing Then Exit Sub
            For Each stIdx As GalneVex.Custom.Index In stIndices.Indices
                If stIdx.IndexValue <> 0 Then ProcessIndex(stIdx)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes one index from the figures kept in g_slIndices.
    ''' </summary>
    Public Sub ProcessIndices(ByVal iIndexID As Short)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.BeginInvoke(New dgProcessIdxID(AddressOf ProcessIndices), iIndexID)
                Exit Sub
            End If
            If g_slIndices Is Nothing OrElse Not g_slIndices.Contains(iIndexID) Then Exit Sub
            Dim stMDIIdx As stMDIIndex = CType(g_slIndices(iIndexID), stMDIIndex)
            With stMDIIdx.Index
                ShowIdx(IdxItem(iIndexID, .IndexName.Trim), .IndexValue, .Change, .PercentChange)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessIndex(ByVal stIdx As GalneVex.Custom.Index)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.BeginInvoke(New dgProcessIndex(AddressOf ProcessIndex), stIdx)
                Exit Sub
            End If
            Dim oItem As ListViewItem = IdxItem(CShort(stIdx.IndexCode), stIdx.IndexName)
            Dim sngPrev As Single = stIdx.ClosingIndex
            ShowIdx(oItem, stIdx.IndexValue, If(sngPrev = 0, 0, stIdx.IndexValue - sngPrev), stIdx.PercentChange)
            oItem.SubItems(4).Text = stIdx.OpeningIndex.ToString("0.00")
            oItem.SubItems(5).Text = stIdx.HighIndexValue.ToString("0.00")
            oItem.SubItems(6).Text = stIdx.LowIndexValue.ToString("0.00")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>A ticked index is shown on the indices toolbar with its change and percent.</summary>
    Private Sub lvwIndices_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles lvwIndices.ItemChecked
        Try
            If e.Item.Tag Is Nothing OrElse Not g_slIndices.Contains(e.Item.Tag) Then Exit Sub
            Dim stMDIIdx As stMDIIndex = CType(g_slIndices(e.Item.Tag), stMDIIndex)
            If stMDIIdx.ShowIndex = e.Item.Checked Then Exit Sub
            stMDIIdx.ShowIndex = e.Item.Checked : stMDIIdx.ShowChg = e.Item.Checked : stMDIIdx.ShowPerc = e.Item.Checked
            g_slIndices(e.Item.Tag) = stMDIIdx
            g_objMDINeutrino.ShowIndexOnToolBar(stMDIIdx)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmIndices_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
