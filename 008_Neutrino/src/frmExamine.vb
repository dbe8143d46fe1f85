''' <summary>
''' Lists the keys of the global collections g_htTickData and g_htLastTick, sorted, in the first
''' column of the cfgKeys grid, with one button per collection. Each handler clears the data rows,
''' sizes the grid to the key count, copies and sorts the keys, and fills the rows below the fixed
''' header rows. Any error is shown in a message box.
''' </summary>
Public Class frmExamine

    Private Sub btnHTTickData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTTickData.Click
        Dim sKeys() As Object
        Dim nFixed, nRow As Integer
        Try
            nFixed = cfgKeys.Rows.Fixed
            ' Cutting the count back to the fixed rows first drops the old data rows, so the next
            ' line rebuilds a clean list. An empty collection leaves only the headers.
            cfgKeys.Rows.Count = nFixed
            cfgKeys.Rows.Count = g_htTickData.Count + nFixed
            ReDim sKeys(g_htTickData.Count - 1)
            g_htTickData.Keys.CopyTo(sKeys, 0)
            ' Sorting Object keys needs them to be comparable with each other. Mixed key types
            ' make Array.Sort throw, and the Catch reports it.
            Array.Sort(sKeys)
            For nRow = 0 To sKeys.Length - 1
                ' Offset by nFixed so the keys start below the header rows.
                cfgKeys.Rows(nRow + nFixed).Item(0) = sKeys(nRow)
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnHTLastTick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTLastTick.Click
        Dim sKeys() As Object
        Dim nFixed, nRow As Integer
        Try
            nFixed = cfgKeys.Rows.Fixed
            cfgKeys.Rows.Count = nFixed
            ' Same steps as btnHTTickData_Click, applied to g_htLastTick.
            cfgKeys.Rows.Count = g_htLastTick.Count + nFixed
            ReDim sKeys(g_htLastTick.Count - 1)
            g_htLastTick.Keys.CopyTo(sKeys, 0)
            Array.Sort(sKeys)
            For nRow = 0 To sKeys.Length - 1
                cfgKeys.Rows(nRow + nFixed).Item(0) = sKeys(nRow)
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
