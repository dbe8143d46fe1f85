' Shows a per-client margin summary grid that can be fed either a MgnSumm array or a DataTable,
' from any thread. The DataTable overload keeps only rows for clients in g_htClients and converts
' each row through dr2MgnSumm, then hands the array to the array overload. The array overload
' fills the grid, the client combo and the per-row colours. The grid starts empty when
' GridSettings raises AfterFormLoad, which shows the global g_aMgnSumm unless HighAlert is set.
' Double-clicking a data row opens margin status for that client.
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon

Public Class frmMgnSumm

    ''' <summary>
    ''' Owns saving and restoring the grid layout, the totals row and the AfterFormLoad callback for
    ''' the "MgnSumm" grid.
    ''' </summary>
    Private m_objGS As New GridSettings.clsGridSettings
    Private m_iVisibleRows As Integer

    'Columns
    Private Const cCLIENTCODE As String = "ClientCode"
    Private Const cDEPOSIT As String = "Deposit"
    Private Const cBKDPL As String = "BkdPL"
    Private Const cMTMPL As String = "MTMPL"
    Private Const cEXPMULT As String = "ExpMult"
    Private Const cEFFDEP As String = "EffDep"
    Private Const cDEPUSED As String = "DepUsed"
    Private Const cACTMGN As String = "ActMgn"
    Private Const cBKDPLPERC As String = "BkdPLPerc"
    Private Const cMTMPLPERC As String = "MTMPLPerc"
    Private Const cACTDEPREM As String = "ActDepRem"
    Private Const cLEDBAL As String = "LedBal"
    Private Const cCOLLATERAL As String = "Collateral"

    ''' <summary>
    ''' Read only in AfterFormLoad, so it must be set before that callback runs to suppress the
    ''' initial display.
    ''' </summary>
    Private m_HighAlert As Boolean = False
#Region "Properties"
    Public Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            ' rect.Size is taken as the outer size: the border and title size (Size minus
            ' ClientSize) is subtracted to get the client area.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
            ' A black broker colour scheme switches the form to a dark grey background with light
            ' text.
            If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
                Me.BackColor = Color.FromArgb(90, 90, 90)
                Me.ForeColor = Color.LightSteelBlue
            End If
        End With

        With m_objGS
            .ParentForm = Me
            .GridName = "MgnSumm"
            .Grid = cfgMgnSumm
            .UserId = gblVar.UserID
            .ShowTotals = True
            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
        End With
    End Sub

    Public Property HighAlert() As Boolean
        Get
            Return m_HighAlert
        End Get
        Set(ByVal value As Boolean)
            m_HighAlert = value
        End Set
    End Property
#End Region

#Region "Events"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            ' Searches from row 0 in the ClientCode column, not case sensitive; when nothing
            ' matches, the selection stays where it was.
            Dim iRow As Integer = cfgMgnSumm.FindRow(cmbClientCode.SelectedItem, 0, cfgMgnSumm.Cols(cCLIENTCODE).Index, False)
            If iRow <> -1 Then cfgMgnSumm.Row = iRow
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMgnSumm_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles cfgMgnSumm.BeforeSort
        Try
            ' Clears every column's sort flag, so the re-sort loop in DispMgnSumm only reapplies
            ' flags set after this point.
            For i As Integer = 0 To cfgMgnSumm.Cols.Count - 1
                If cfgMgnSumm.Cols(i).Sort <> C1.Win.C1FlexGrid.SortFlags.None Then cfgMgnSumm.Cols(i).Sort = C1.Win.C1FlexGrid.SortFlags.None
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMgnSumm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMgnSumm.DoubleClick
        Try
            Dim oHTI As C1.Win.C1FlexGrid.HitTestInfo
            oHTI = cfgMgnSumm.HitTest(cfgMgnSumm.PointToClient(MousePosition))
            ' Header rows are ignored; only rows at or below Rows.Fixed open the margin status for
            ' their client code.
            If oHTI.Row >= cfgMgnSumm.Rows.Fixed Then g_objMDINeutrino.OpenMarginStat(Conv2Str(cfgMgnSumm(oHTI.Row, cCLIENTCODE)))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbClientCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbClientCode.SelectedIndexChanged
        Try
            ' Codes missing from g_htClients leave the label unchanged.
            If g_htClients.ContainsKey(cmbClientCode.Text) Then
                lblClient.Text = g_htClients(cmbClientCode.Text)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMgnSumm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AfterFormLoad()
        Try
            ' Drops all data rows so that the first DispMgnSumm call sees more items than rows and
            ' rebuilds the grid.
            cfgMgnSumm.Rows.Count = cfgMgnSumm.Rows.Fixed
            If Not m_HighAlert Then DispMgnSumm(g_aMgnSumm)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' If a conversion throws, the error is logged and the object is returned with only the fields
    ''' set before the failure.
    ''' </summary>
    Private Function dr2MgnSumm(ByVal dr As DataRow) As MgnSumm
        dr2MgnSumm = New MgnSumm
        Try
            With dr2MgnSumm
                .ClientCode = dr(cCLIENTCODE).ToString
                .Deposit = Conv2Dbl(dr(cDEPOSIT))
                .ExpMult = Conv2Sng(dr(cEXPMULT))
                ' Reads the "DepositUsed" column, not the cDEPUSED key.
                .DepositUsed = Conv2Dbl(dr("DepositUsed"))
                .ActualMargin = Conv2Dbl(dr(cACTMGN))
                .BkdPL = Conv2Sng(dr(cBKDPL))
                .MTMPL = Conv2Sng(dr(cMTMPL))
                .LedBal = Conv2Dbl(dr(cLEDBAL))
                ._AutoSqOff = CByte(dr("AutoSqOff"))
                ' SysSqOff is optional in the table and is true only for the exact value "Y".
                If dr.Table.Columns.Contains("SysSqOff") Then .SysSqOff = (Conv2Str(dr("SysSqOff")) = "Y")
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Sub DispMgnSumm(ByVal aMgnSumm() As MgnSumm)
        Try
            If InvokeRequired Then
                ' Marshals onto the UI thread and re-enters this method there.
                Invoke(New dgDispMgnSumm(AddressOf DispMgnSumm), aMgnSumm)
            Else
                If aMgnSumm.Length > 0 Then Me.Text = "Margin Summary" & " (Updated On: " & Now.ToString("hh:mm:ss") & ")"

                With cfgMgnSumm
                    ' Rows.Count includes fixed rows. Example: with 1 fixed row, a first call with
                    ' 50 items (50 > 1) rebuilds 51 rows. A later call with 50 or 51 items updates
                    ' in place, and a call with 52 rebuilds again.
                    Dim blnAddrow As Boolean = (aMgnSumm.Length > .Rows.Count) 'clear only the rows from fixed row to end if more rows, else just update row
                    Dim sCurrentRow As String = ""
                    ' The current client code is captured before rows are rebuilt so the selection
                    ' can be restored by code afterwards.
                    If .Row >= .Rows.Fixed Then sCurrentRow = .GetData(.Row, .Cols.IndexOf(cCLIENTCODE))

                    Me.Cursor = Cursors.WaitCursor
                    m_iVisibleRows = 0
                    Dim iRowIndex As Integer
                    Dim iDefaultRow As Integer = .Rows.Fixed

                    ' Painting is suspended for the whole update and turned back on at the end of
                    ' a successful run.
                    .Redraw = False
                    If blnAddrow Then
                        .Rows.Count = .Rows.Fixed
                        .Rows.Count = aMgnSumm.Length + iDefaultRow
                    End If
                    ' "--All--" is added once, on the first non-empty call, so it becomes item 0
                    ' and is selected below.
                    If aMgnSumm.Length > 0 AndAlso (Not cmbClientCode.Items.IndexOf("--All--") <> -1) Then cmbClientCode.Items.Add("--All--")

                    Dim iCounter As Integer = 0
                    ' VB bounds make this Length+1 slots; only client codes not already in the
                    ' combo are collected.
                    Dim sarrClientCode(aMgnSumm.Length) As String
                    iRowIndex = iDefaultRow
                    Dim r As C1.Win.C1FlexGrid.Row
                    For Index As Integer = 0 To aMgnSumm.Length - 1
                        ' Entries with an empty client code get no row.
                        If aMgnSumm(Index).ClientCode <> "" Then
                            If cmbClientCode.Items.IndexOf(aMgnSumm(Index).ClientCode) = -1 Then
                                sarrClientCode(iCounter) = aMgnSumm(Index).ClientCode
                                iCounter += 1
                            End If
                            If blnAddrow Then
                                r = .Rows(iRowIndex)
                                iRowIndex += 1
                            Else
                                ' In update mode, rows are matched by client code and missing
                                ' clients are appended. Rows for clients absent from this array
                                ' are left as they were.
                                iRowIndex = .FindRow(aMgnSumm(Index).ClientCode, iDefaultRow, .Cols(cCLIENTCODE).Index, False)
                                If iRowIndex = -1 Then
                                    r = .Rows.Add
                                Else
                                    r = .Rows(iRowIndex)
                                End If
                            End If

                            With aMgnSumm(Index)
                                r(cCLIENTCODE) = .ClientCode
                                r(cDEPOSIT) = .Deposit
                                r(cBKDPL) = .BkdPL
                                r(cMTMPL) = .MTMPL
                                r(cEXPMULT) = .ExpMult
                                r(cEFFDEP) = .EffectiveDeposit
                                ' Deposit used is scaled by the broker's DepUsedMult before
                                ' display.
                                r(cDEPUSED) = .DepositUsed * gBrokerRights.DepUsedMult
                                r(cACTMGN) = .ActualMargin
                                r(cMTMPLPERC) = .MTMPLPerc
                                r(cACTDEPREM) = .ActualDepositRemaining
                                r(cLEDBAL) = .LedBal
                            End With

                            ' Later checks override earlier ones, giving bands: above -0.6 green,
                            ' -0.6 to above -0.7 amber, -0.7 to above -0.8 orange, -0.8 and below
                            ' red. For example, -0.75 first turns amber, then orange, and stays
                            ' orange.
                            Dim dMTMPLPerc As Single = aMgnSumm(Index).MTMPLPerc
                            If dMTMPLPerc > -0.6 Then
                                r.StyleNew.ForeColor = Color.FromArgb(51, 254, 51)
                            End If
                            If dMTMPLPerc <= -0.6 AndAlso dMTMPLPerc < 0.7 Then
                                r.StyleNew.ForeColor = Color.FromArgb(255, 204, 0)
                            End If
                            If dMTMPLPerc <= -0.7 AndAlso dMTMPLPerc < 0.8 Then
                                r.StyleNew.ForeColor = Color.FromArgb(255, 102, 0)
                            End If
                            If dMTMPLPerc <= -0.8 Then
                                r.StyleNew.ForeColor = Color.FromArgb(250, 69, 69)
                            End If
                        End If
                    Next
                    ' With no new codes this becomes an empty array, and AddRange is skipped.
                    ReDim Preserve sarrClientCode(iCounter - 1)
                    If iCounter > 0 Then cmbClientCode.Items.AddRange(sarrClientCode)
                    If cmbClientCode.Items.Count > 0 AndAlso cmbClientCode.SelectedIndex = -1 Then cmbClientCode.SelectedIndex = 0
                    ' In rebuild mode, empty-code entries leave unused rows at the end. Example:
                    ' 50 items with 3 empty codes give 47 filled rows, so the count is cut to
                    ' fixed+47.
                    If blnAddrow AndAlso iRowIndex < .Rows.Count Then .Rows.Count = iRowIndex ' reduce the last few rows if nothing at all
                    Me.Cursor = Cursors.Default
                    m_objGS.UpdateTotals(0)
                    .ShowSort = True
                    For index As Integer = 0 To .Cols.Count - 1
                        ' Re-applies any column sort still flagged, because refilled rows arrive
                        ' in input order.
                        If .Cols(index).Sort <> C1.Win.C1FlexGrid.SortFlags.None Then .Sort(.Cols(index).Sort, index)
                    Next
                    ' Finds the previously selected client anywhere in the grid with a full,
                    ' case-insensitive, wrapping match. If none is found, -1 clears the current
                    ' row.
                    Dim iFindRow As Integer = .FindRow(sCurrentRow, 0, .Cols.IndexOf(cCLIENTCODE), False, True, True)
                    .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
                    .Row = iFindRow
                    .ShowCell(.Row, .Col)
                    .Redraw = True
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
            ' Restores the cursor, which was left on the wait cursor when the failure happened
            ' mid-update.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Used only to marshal the array overload through Invoke.
    ''' </summary>
    Private Delegate Sub dgDispMgnSumm(ByVal aMgnSumm() As MgnSumm)
    Public Sub DispMgnSumm(ByVal dt As DataTable)
        Try
            If InvokeRequired Then
                ' Marshals onto the UI thread and re-enters this overload there.
                Invoke(New dgDispMgnSumm1(AddressOf DispMgnSumm), dt)
            Else
                Dim aMgnSumm(dt.Rows.Count - 1) As MgnSumm
                Dim iCounter As Integer = 0
                For i As Integer = 0 To dt.Rows.Count - 1
                    Dim dr As DataRow = dt.Rows(i)
                    ' The g_htClients filter uses the trimmed, upper-cased code, while dr2MgnSumm
                    ' stores the raw column text.
                    Dim sClientCode As String = Conv2Str(dr(cCLIENTCODE)).ToUpper.Trim
                    If g_htClients.ContainsKey(sClientCode) Then
                        aMgnSumm(iCounter) = dr2MgnSumm(dr)
                        iCounter += 1
                    End If
                Next
                ' Shrinks the array to the rows that passed the filter; if none passed, the array
                ' is empty and the array overload changes no rows.
                ReDim Preserve aMgnSumm(iCounter - 1)
                DispMgnSumm(aMgnSumm)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Used only to marshal the DataTable overload through Invoke.
    ''' </summary>
    Private Delegate Sub dgDispMgnSumm1(ByVal dt As DataTable)
End Class
