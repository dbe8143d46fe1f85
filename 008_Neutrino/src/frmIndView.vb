Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Large-type view of the indices (value and percent change), fed by ProcessIndex.
''' </summary>
Public Class frmIndView

    Private Delegate Sub dgProcessIndex(ByVal stIdx As GalneVex.Custom.Index)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .Location = rect.Location
            ' rect is the outer window size; the border is taken off to give the client size, and
            ' an empty size keeps the designer layout.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            .UserId = gblVar.UserID
        End With
        Dim objGridSettings As New GridSettings.clsGridSettings
        With objGridSettings
            .ParentForm = Me
            .GridName = "IndView"
            .Grid = cfgIndView
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
            ' The handler adds the rows of the indices kept by the workspace, once the grid has
            ' named its columns.
            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
        End With
    End Sub

    ''' <summary>The row of an index (keyed by its eIndices code) or of an advance/decline set (by
    ''' its name), added at the end when new.</summary>
    Private Function KeyRow(ByVal oKey As Object, ByVal sName As String) As C1.Win.C1FlexGrid.Row
        ' The search runs in the Key column from the first data row and is not case sensitive. It
        ' gives -1 when the key is not found.
        Dim iRow As Integer = cfgIndView.FindRow(oKey, cfgIndView.Rows.Fixed, cfgIndView.Cols("Key").Index, False)
        If iRow >= 0 Then Return cfgIndView.Rows(iRow)
        Dim oRow As C1.Win.C1FlexGrid.Row = cfgIndView.Rows.Add
        oRow("Key") = oKey
        oRow("Name") = sName
        Return oRow
    End Function

    Public Sub ProcessIndex(ByVal stIdx As GalneVex.Custom.Index)
        Try
            ' An index with a zero value is dropped, so no row appears for it until a real value
            ' arrives.
            If Me.IsDisposed OrElse stIdx.IndexValue = 0 Then Exit Sub
            If Me.InvokeRequired Then
                ' BeginInvoke does not wait, so the feed thread goes on while the row is updated.
                Me.BeginInvoke(New dgProcessIndex(AddressOf ProcessIndex), stIdx)
                Exit Sub
            End If
            ' Before the layout names the Key column there is nowhere to put the value, so the
            ' packet is dropped.
            If cfgIndView.Cols.IndexOf("Key") < 0 Then Exit Sub
            Dim oRow As C1.Win.C1FlexGrid.Row = KeyRow(stIdx.IndexCode, stIdx.IndexName)
            oRow("Name") = stIdx.IndexName
            oRow("Value") = stIdx.IndexValue.ToString("0.00")
            ' The sign is always shown: 1.234 gives +1.23%, -0.5 gives -0.50%, and 0 gives 0.00%.
            oRow("Pct") = stIdx.PercentChange.ToString("+0.00;-0.00;0.00") & "%"
            ' A zero change counts as not falling and is shown in lime.
            oRow.StyleNew.ForeColor = If(stIdx.PercentChange < 0, Color.Red, Color.Lime)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
