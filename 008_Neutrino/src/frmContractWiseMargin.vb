Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' SPAN and exposure margin per contract of an underlying (ReqSPANExpMgn): the user names the
''' symbol, instrument, expiry and segment; the answer lists each contract's long and short margin.
''' </summary>
Public Class frmContractWiseMargin

    ''' <summary>
    ''' Has the same signature as DisplayRecords, so that method can pass itself to Invoke when a
    ''' reply arrives on a thread other than the UI thread.
    ''' </summary>
    Private Delegate Sub dgDisplay(ByVal aData() As SPANExpMgnData, ByVal sSymbol As String)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .Location = rect.Location
            ' The form's outer size minus its client size gives the border and title thickness.
            ' Subtracting that from rect makes the outer window fill rect. Example: rect 400x300
            ' and a frame overhead of 16x39 gives a ClientSize of 384x261.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            .UserId = gblVar.UserID
        End With
        Dim objGridSettings As New GridSettings.clsGridSettings
        With objGridSettings
            .ParentForm = Me
            .GridName = "ContractWiseMargin"
            .Grid = cfgMargin
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
        End With
        ' The items are the bare enum names because btnGet_Click turns cmbInstType.Text back into
        ' eInstType with Enum.Parse.
        cmbInstType.Items.AddRange([Enum].GetNames(GetType(eInstType)))
        If cmbInstType.Items.Count > 0 Then cmbInstType.SelectedIndex = 0
        cmbSegment.Items.AddRange([Enum].GetNames(GetType(ExchSegment)))
        ' The string form matches one of the enum names just added, so NSEFO starts out selected.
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
            ' If the combo text is not an exact enum name, Enum.Parse throws. The Catch below logs
            ' it and no request goes out.
            stReq.InstType = CType([Enum].Parse(GetType(eInstType), cmbInstType.Text), eInstType)
            stReq.ExpiryDate = dtpExpiry.Value.Date
            stReq.Seg = CType([Enum].Parse(GetType(ExchSegment), cmbSegment.Text), ExchSegment)
            ' Setting the row count to the fixed header rows removes every data row. Results for a
            ' previous symbol are not left showing while the reply is pending.
            cfgMargin.Rows.Count = cfgMargin.Rows.Fixed
            ' Rows do not come back here. They arrive later through DisplayRecords.
            ReqSPANExpMgn(stReq)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub DisplayRecords(ByVal aData() As SPANExpMgnData, ByVal sSymbol As String)
        Try
            ' Called off the UI thread, the method re-enters itself on the UI thread through
            ' dgDisplay and returns.
            If Me.InvokeRequired Then
                Me.Invoke(New dgDisplay(AddressOf DisplayRecords), New Object() {aData, sSymbol})
                Exit Sub
            End If
            cfgMargin.Rows.Count = cfgMargin.Rows.Fixed
            ' A null array leaves the grid empty and keeps the earlier window title.
            If aData Is Nothing Then Exit Sub
            For Each stD As SPANExpMgnData In aData
                ' Entries with token 0 are taken as unused slots and produce no row.
                If stD.Token = 0 Then Continue For
                With cfgMargin.Rows.Add
                    .Item("Token") = stD.Token
                    .Item("Contract") = g_objScripMaster.GetSymbol(stD.Token, "L")
                    .Item("SPANLong") = stD.SPANMgnLong
                    .Item("ExpLong") = stD.ExpMgnLong
                    ' Both parts are converted to Decimal before adding. Example: SPAN 1200.50
                    ' plus exposure 300.25 gives a total of 1500.75.
                    .Item("TotLong") = CDec(stD.SPANMgnLong) + CDec(stD.ExpMgnLong)
                    .Item("SPANShort") = stD.SPANMgnShort
                    .Item("ExpShort") = stD.ExpMgnShort
                    .Item("TotShort") = CDec(stD.SPANMgnShort) + CDec(stD.ExpMgnShort)
                End With
            Next
            ' The title names the symbol only once the rows have been filled.
            Me.Text = "SPAN / Exposure Margin - " & sSymbol
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
