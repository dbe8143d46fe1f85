Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Live indices: one line per index with value, change and the day's range, updated from the
''' broadcast (ProcessIndex, ProcessIndices) and from the stored figures in g_slIndices. A ticked
''' Bar shows the index on the indices toolbar.
''' </summary>
Public Class frmIndices

    ''' <summary>
    ''' Delegates matching the two update methods, so a call from another thread can be queued onto
    ''' the form's thread with BeginInvoke.
    ''' </summary>
    Private Delegate Sub dgProcessIndex(ByVal stIdx As GalneVex.Custom.Index)
    Private Delegate Sub dgProcessIdxID(ByVal iIndexID As Short)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .Location = rect.Location
            ' The rect size is the outer size, so the frame (Size minus ClientSize) is taken off
            ' it. For example, a 400×300 rect with a 16×39 frame gives a 384×261 client area. An
            ' empty size keeps the designer size.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            .UserId = gblVar.UserID
        End With
        Dim objGridSettings As New GridSettings.clsGridSettings
        With objGridSettings
            .ParentForm = Me
            .GridName = "Indices"
            .Grid = cfgIndices
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
            ' The stored indices are filled in only from AfterFormLoad, after the grid settings
            ' have set up the layout, because every row access below goes by column name.
            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
        End With
    End Sub

    ''' <summary>Once the columns have their names: only Bar is edited, and the stored indices are shown.</summary>
    Private Sub AfterFormLoad()
        Try
            ' Every column except Show becomes read-only, so an edit, and so AfterEdit's work, can
            ' only come from the tick box.
            For iCol As Integer = 0 To cfgIndices.Cols.Count - 1
                cfgIndices.Cols(iCol).AllowEditing = (cfgIndices.Cols(iCol).Name = "Show")
            Next
            cfgIndices.Cols("Show").DataType = GetType(Boolean)
            If Not g_slIndices Is Nothing Then
                For Each oKey As Object In g_slIndices.Keys
                    ' Each key of g_slIndices is an index ID. It goes through the same
                    ' single-index refresh that the broadcast side can call.
                    ProcessIndices(CShort(oKey))
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the row whose Code matches, searching from the first non-fixed row. If there is none,
    ''' it appends a row with the code, the name and the tick taken from the stored ShowIndex. So
    ''' repeated updates for one code reuse one line.
    ''' </summary>
    Private Function IdxRow(ByVal iCode As Short, ByVal sName As String) As C1.Win.C1FlexGrid.Row
        Dim iRow As Integer = cfgIndices.FindRow(iCode, cfgIndices.Rows.Fixed, cfgIndices.Cols("Code").Index, False)
        If iRow >= 0 Then Return cfgIndices.Rows(iRow)
        Dim oRow As C1.Win.C1FlexGrid.Row = cfgIndices.Rows.Add
        oRow("Code") = iCode
        oRow("Name") = sName
        oRow("Show") = g_slIndices.Contains(iCode) AndAlso CType(g_slIndices(iCode), stMDIIndex).ShowIndex
        Return oRow
    End Function

    Private Sub ShowIdx(ByVal oRow As C1.Win.C1FlexGrid.Row, ByVal sngValue As Single, ByVal sngChg As Single, ByVal sngPct As Single)
        oRow("Value") = sngValue
        oRow("Chg") = sngChg
        oRow("Pct") = sngPct
        ' The colour follows the sign of the change: red below zero, green above, and the grid's
        ' own fore colour at exactly zero.
        oRow.StyleNew.ForeColor = If(sngChg < 0, Color.Red, If(sngChg > 0, Color.Green, cfgIndices.ForeColor))
    End Sub

    Public Sub ProcessIndices(ByVal stIndices As GalneVex.Custom.Indices)
        Try
            If stIndices.Indices Is Nothing Then Exit Sub
            For Each stIdx As GalneVex.Custom.Index In stIndices.Indices
                ' Entries with a value of 0 are skipped, so they neither add a row nor overwrite
                ' figures already shown.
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
                ' BeginInvoke queues the same call on the UI thread and returns at once, so the
                ' feed thread is not held up.
                Me.BeginInvoke(New dgProcessIdxID(AddressOf ProcessIndices), iIndexID)
                Exit Sub
            End If
            ' Without a Code column the row lookup cannot work, so nothing is drawn until the
            ' layout has its columns.
            If g_slIndices Is Nothing OrElse Not g_slIndices.Contains(iIndexID) OrElse cfgIndices.Cols.IndexOf("Code") < 0 Then Exit Sub
            Dim stMDIIdx As stMDIIndex = CType(g_slIndices(iIndexID), stMDIIndex)
            With stMDIIdx.Index
                ShowIdx(IdxRow(iIndexID, .IndexName.Trim), .IndexValue, .Change, .PercentChange)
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
            ' Same guard as the stored-figures path: rows are located by the Code column.
            If cfgIndices.Cols.IndexOf("Code") < 0 Then Exit Sub
            Dim oRow As C1.Win.C1FlexGrid.Row = IdxRow(CShort(stIdx.IndexCode), stIdx.IndexName)
            Dim sngPrev As Single = stIdx.ClosingIndex
            ' The change is the current value minus the previous close. For example, 18250 − 18100
            ' = 150. With no close (0), the change shows 0 rather than the whole value.
            ShowIdx(oRow, stIdx.IndexValue, If(sngPrev = 0, 0, stIdx.IndexValue - sngPrev), stIdx.PercentChange)
            oRow("Open") = stIdx.OpeningIndex
            oRow("High") = stIdx.HighIndexValue
            oRow("Low") = stIdx.LowIndexValue
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>A ticked index is shown on the indices toolbar with its change and percent.</summary>
    Private Sub cfgIndices_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgIndices.AfterEdit
        Try
            If cfgIndices.Cols(e.Col).Name <> "Show" Then Exit Sub
            Dim oKey As Object = CShort(cfgIndices(e.Row, "Code"))
            If Not g_slIndices.Contains(oKey) Then Exit Sub
            Dim bShow As Boolean = CBool(cfgIndices(e.Row, "Show"))
            Dim stMDIIdx As stMDIIndex = CType(g_slIndices(oKey), stMDIIndex)
            ' When the tick matches the stored state, the toolbar is left alone.
            If stMDIIdx.ShowIndex = bShow Then Exit Sub
            ' One tick switches the index, its change and its percent on or off together.
            stMDIIdx.ShowIndex = bShow : stMDIIdx.ShowChg = bShow : stMDIIdx.ShowPerc = bShow
            ' Writing the entry back keeps g_slIndices matching what is then sent to the toolbar.
            g_slIndices(oKey) = stMDIIdx
            g_objMDINeutrino.ShowIndexOnToolBar(stMDIIdx)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
