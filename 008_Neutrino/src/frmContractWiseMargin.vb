Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' SPAN and exposure margin per contract of an underlying (ReqSPANExpMgn): the user names the
''' symbol, instrument, expiry and segment; the answer lists each contract's long and short margin.
''' </summary>
Public Class frmContractWiseMargin

    Private Delegate Sub dgDisplay(ByVal aData() As SPANExpMgnData, ByVal sSymbol As String)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
        cmbInstType.Items.AddRange([Enum].GetNames(GetType(eInstType)))
        If cmbInstType.Items.Count > 0 Then cmbInstType.SelectedIndex = 0
        cmbSegment.Items.AddRange([Enum].GetNames(GetType(ExchSegment)))
        cmbSegment.SelectedItem = ExchSegment.NSEFO.ToString
    End Sub

    Private Sub btnGet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGet.Click
        Try
            If txtSymbol.Text.Trim.Length = 0 Then
                MsgBox("Enter the symbol", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim stReq As New SPANExpMgnReq
            stReq.Symbol = txtSymbol.Text.Trim.ToUpper
            stReq.InstType = CType([Enum].Parse(GetType(eInstType), cmbInstType.Text), eInstType)
            stReq.ExpiryDate = dtpExpiry.Value.Date
            stReq.Seg = CType([Enum].Parse(GetType(ExchSegment), cmbSegment.Text), ExchSegment)
            lvwMargin.Items.Clear()
            ReqSPANExpMgn(stReq)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub DisplayRecords(ByVal aData() As SPANExpMgnData, ByVal sSymbol As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgDisplay(AddressOf DisplayRecords), New Object() {aData, sSymbol})
                Exit Sub
            End If
            lvwMargin.Items.Clear()
            If aData Is Nothing Then Exit Sub
            For Each stD As SPANExpMgnData In aData
                If stD.Token = 0 Then Continue For
                Dim oItem As New ListViewItem(New String() {g_objScripMaster.GetSymbol(stD.Token, "L"), _
                    stD.SPANMgnLong.ToString("#,##0.00"), stD.ExpMgnLong.ToString("#,##0.00"), (stD.SPANMgnLong + stD.ExpMgnLong).ToString("#,##0.00"), _
                    stD.SPANMgnShort.ToString("#,##0.00"), stD.ExpMgnShort.ToString("#,##0.00"), (stD.SPANMgnShort + stD.ExpMgnShort).ToString("#,##0.00")})
                oItem.Tag = stD
                lvwMargin.Items.Add(oItem)
            Next
            Me.Text = "SPAN / Exposure Margin - " & sSymbol
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmContractWiseMargin_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
