Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Progress of a scrip-master download: one line per segment (size and status), a download
''' bar fed by clsMastResp and a processing bar fed by MDINeutrino.ShowMstProcProg.
''' </summary>
Public Class frmLoadMasters
    ' Columns, as Layouts/LoadMasters.grd names them.
    Private Const cSEGMENT As String = "Segment"
    Private Const cSIZE As String = "Size"
    Private Const cSTATUS As String = "Status"
    ''' <summary>
    ''' Kept as a field so the grid settings object stays referenced for the form's lifetime.
    ''' </summary>
    Private m_objGS As New GridSettings.clsGridSettings
    ''' <summary>
    ''' Maps each ExchSegment to its grid row, so every later call for a segment updates the same
    ''' line.
    ''' </summary>
    Private m_htItems As New Hashtable

    ''' <summary>
    ''' Delegates for Invoke, which blocks the calling thread until the UI has applied the update.
    ''' </summary>
    Private Delegate Sub dgDownloadStarted(ByVal Segment As ExchSegment, ByVal iSize As Integer)
    Private Delegate Sub dgSegment(ByVal Segment As ExchSegment)
    Private Delegate Sub dgUpdateProgress(ByVal iVal As Integer)
    Private Delegate Sub dgUpdProg(ByVal iCurr As Integer, ByVal iMax As Integer)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
        With m_objGS
            .ParentForm = Me
            .GridName = "LoadMasters"
            .Grid = cfgSegments
            .UserId = gblVar.UserID
        End With
    End Sub

    ''' <summary>
    ''' Returns the segment's row. On the first call for a segment, it adds and labels the row and
    ''' records it in m_htItems.
    ''' </summary>
    Private Function SegItem(ByVal Segment As ExchSegment) As C1.Win.C1FlexGrid.Row
        Dim oItem As C1.Win.C1FlexGrid.Row = CType(m_htItems(Segment), C1.Win.C1FlexGrid.Row)
        If oItem Is Nothing Then
            oItem = cfgSegments.Rows.Add
            oItem(cSEGMENT) = Segment.ToString
            m_htItems(Segment) = oItem
        End If
        Return oItem
    End Function

    ''' <summary>
    ''' The server announced iSize bytes for the segment; the download bar runs to that size.
    ''' </summary>
    Public Sub DownloadStarted(ByVal Segment As ExchSegment, ByVal iSize As Integer)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgDownloadStarted(AddressOf DownloadStarted), Segment, iSize)
                Exit Sub
            End If
            Dim oItem As C1.Win.C1FlexGrid.Row = SegItem(Segment)
            ' The size is shown with thousands separators. For example, 1234567 becomes
            ' "1,234,567".
            oItem(cSIZE) = iSize.ToString("#,##0")
            oItem(cSTATUS) = "Downloading"
            ' The maximum is at least 1, so an announced size of 0 still gives a valid bar, and
            ' the following Value of 0 is in range.
            pbDownload.Maximum = Math.Max(iSize, 1)
            pbDownload.Value = 0
            lblDownload.Text = "Downloading " & Segment.ToString
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub DownloadComplete(ByVal Segment As ExchSegment)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgSegment(AddressOf DownloadComplete), Segment)
                Exit Sub
            End If
            SegItem(Segment)(cSTATUS) = "Completed"
            ' The bar goes back to empty, ready for the next segment's DownloadStarted.
            pbDownload.Value = 0
            lblDownload.Text = Segment.ToString & " downloaded"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bytes (or records) received so far for the current segment; the bar grows when the
    ''' value passes the announced size.
    ''' </summary>
    Public Sub UpdateProgress(ByVal iVal As Integer)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdateProgress(AddressOf UpdateProgress), iVal)
                Exit Sub
            End If
            ' Negative counts become 0. Counts above the maximum raise it, so Value always stays
            ' in range. For example, with a maximum of 1000, a count of 1200 sets the maximum to
            ' 1200 and fills the bar.
            If iVal < 0 Then iVal = 0
            If iVal > pbDownload.Maximum Then pbDownload.Maximum = iVal
            pbDownload.Value = iVal
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Processing of downloaded records: iCurr of iMax.
    ''' </summary>
    Public Sub UpdProg(ByVal iCurr As Integer, ByVal iMax As Integer)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdProg(AddressOf UpdProg), iCurr, iMax)
                Exit Sub
            End If
            ' A maximum of 0 or less is treated as 1.
            pbProcess.Maximum = Math.Max(iMax, 1)
            ' iCurr is clamped to 0..Maximum, while the label below shows the raw numbers. For
            ' example, 150 of 100 gives a full bar and "Processing 150 of 100".
            pbProcess.Value = Math.Max(0, Math.Min(iCurr, pbProcess.Maximum))
            lblProcess.Text = "Processing " & iCurr.ToString("#,##0") & " of " & iMax.ToString("#,##0")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
