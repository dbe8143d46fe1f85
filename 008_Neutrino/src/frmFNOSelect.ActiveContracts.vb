Imports GalneVex.Custom

Partial Public Class frmFNOSelect
    Private Delegate Sub dgFillActContInGrid(ByVal al As ArrayList)

    ''' <summary>
    ''' The most active contracts as the server sent them (FNOActConScripResponse packets; unused
    ''' token slots are 0) replace the list, ready to be added.
    ''' </summary>
    Public Sub FillActContInGrid(ByVal al As ArrayList)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgFillActContInGrid(AddressOf FillActContInGrid), al)
                Exit Sub
            End If
            cfgContracts.Rows.Count = cfgContracts.Rows.Fixed
            For Each stResp As FNOActConScripResponse In al
                If stResp.Tokens Is Nothing Then Continue For
                For Each stToken As GalneVex.Custom.Token In stResp.Tokens
                    If stToken.ScripCode <> 0 Then
                        frmSelScrip.AddContract(cfgContracts, "Contract", stToken.ScripCode, g_objScripMaster.GetMarketLot(stToken.ScripCode).ToString)
                    End If
                Next
            Next
            lblCount.Text = cfgContracts.Rows.Count - cfgContracts.Rows.Fixed & " contracts"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
