Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Large-type view of the indices (value and percent change), fed by ProcessIndex.
''' </summary>
Public Class frmIndView
    Private m_htItems As New Hashtable

    Private Delegate Sub dgProcessIndex(ByVal stIdx As GalneVex.Custom.Index)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
    End Sub

    Public Sub ProcessIndex(ByVal stIdx As GalneVex.Custom.Index)
        Try
            If Me.IsDisposed OrElse stIdx.IndexValue = 0 Then Exit Sub
            If Me.InvokeRequired Then
                Me.BeginInvoke(New dgProcessIndex(AddressOf ProcessIndex), stIdx)
                Exit Sub
            End If
            Dim oItem As ListViewItem = CType(m_htItems(stIdx.IndexCode), ListViewItem)
            If oItem Is Nothing Then
                oItem = New ListViewItem(New String() {stIdx.IndexName, "", ""})
                lvwIndices.Items.Add(oItem)
                m_htItems(stIdx.IndexCode) = oItem
            End If
            oItem.SubItems(1).Text = stIdx.IndexValue.ToString("0.00")
            oItem.SubItems(2).Text = stIdx.PercentChange.ToString("+0.00;-0.00;0.00") & "%"
            oItem.ForeColor = If(stIdx.PercentChange < 0, Color.Red, Color.Lime)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmIndView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
