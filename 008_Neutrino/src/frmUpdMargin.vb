Imports ClassLibrary
Imports GalneVex.Custom
Imports GalneVex.mdlAdmin

''' <summary>
''' Updates a client's margin (ad hoc, available and manager margin) and resets his limits and
''' pending-order limit. Get asks the server for the margin details, the segment limits and the
''' client record; Update sends the edited values back.
''' </summary>
Public Class frmUpdMargin

    ''' <summary>
    ''' Applies the saved layout of the margin grid for this user.
    ''' </summary>
    Private m_objGS As New GridSettings.clsGridSettings
    Private m_sClientCode As String = String.Empty
    Private m_stMgnDet As MarginDetails
    Private m_stClient As ClientDetails
    ''' <summary>
    ''' True only after the client record for the current code has arrived. RequestDetails clears
    ''' it, and the limit and pending-order updates refuse to send until it is set.
    ''' </summary>
    Private m_bClientRecd As Boolean
    ''' <summary>
    ''' Limits received for the client, one per segment, keyed by the segment.
    ''' </summary>
    Private m_slLimits As New SortedList

    ''' <summary>
    ''' These signatures are used with Invoke, because the Populate and return methods check
    ''' InvokeRequired and may be called off the UI thread.
    ''' </summary>
    Private Delegate Sub dgRetMsg(ByVal stMsg As ReturnMsg)
    Private Delegate Sub dgMgnDet(ByVal stMgn As MarginDetails)
    Private Delegate Sub dgLimits(ByVal stLimits As LimitDetails)
    Private Delegate Sub dgClient(ByVal stClient As ClientDetails)

    Public Sub New()
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
        End With
        ' Layouts/UpdMargin.grd names the margin grid's columns.
        With m_objGS
            .ParentForm = Me
            .GridName = "UpdMargin"
            .Grid = cfgMargin
            .UserId = gblVar.UserID
        End With
    End Sub

    ''' <summary>
    ''' Setting a code asks the server for that client's margin and limits.
    ''' </summary>
    Public Property ClientCode() As String
        Get
            Return m_sClientCode
        End Get
        Set(ByVal value As String)
            txtClientCode.Text = value & ""
            ' Only a non-blank code triggers a request. A blank one leaves the previous code in
            ' m_sClientCode, because only RequestDetails changes it.
            If txtClientCode.Text.Trim.Length > 0 Then RequestDetails()
        End Set
    End Property

    Private Sub RequestDetails()
        ' The code is normalised here, so " abc1 " becomes "ABC1". Blank input stops before
        ' anything is cleared.
        m_sClientCode = txtClientCode.Text.Trim.ToUpper
        If m_sClientCode.Length = 0 Then Exit Sub
        m_slLimits.Clear()
        cmbSegment.Items.Clear()
        pgLimit.SelectedObject = Nothing
        ' Setting the count to the fixed rows drops every data row but keeps the header.
        cfgMargin.Rows.Count = cfgMargin.Rows.Fixed
        m_bClientRecd = False
        txtPendOrdLimit.Text = ""
        lblStatus.Text = "Requesting details of " & m_sClientCode
        ' The replies come back through PopulateMarginDetails, PopulateLimits and
        ' PopulatePendOrdLimit.
        ReqMarginDetails(m_sClientCode)
        ReqLimits(m_sClientCode)
        ReqPendOrderLimit(m_sClientCode)
    End Sub

    Private Sub btnGet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGet.Click
        Try
            RequestDetails()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the margin record under the margin statement's names where it has one and fills
    ''' the editable fields.
    ''' </summary>
    Public Sub PopulateMarginDetails(ByVal stMgn As MarginDetails)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgMgnDet(AddressOf PopulateMarginDetails), stMgn)
                Exit Sub
            End If
            m_stMgnDet = stMgn
            cfgMargin.Rows.Count = cfgMargin.Rows.Fixed
            ' Labels and amounts are paired by index, so the two 12-entry arrays must keep the
            ' same order and length.
            Dim asDesc() As String = {frmMargin.cLEDBAL, frmMargin.cPDHV, "Receipts", "Payouts", frmMargin.cADHOC, frmMargin.cPL1,
                frmMargin.cINITMGN, frmMargin.cMBPO, frmMargin.cMBOP, frmMargin.cAVLBMGN, "Manager Margin", "Margin Multiplier"}
            Dim adAmt() As Double = {stMgn.LedBal, stMgn.BoDValue, stMgn.Receipts, stMgn.Payouts, stMgn.Adhoc, stMgn.PL, stMgn.InitMgn, stMgn.MBPO,
                stMgn.MBOP, stMgn.AvlbMgn, stMgn.MgrMgn, stMgn.ExpMult}
            For i As Integer = 0 To asDesc.Length - 1
                Dim r As C1.Win.C1FlexGrid.Row = cfgMargin.Rows.Add
                r("Desc") = asDesc(i)
                ' Grid amounts use group separators; for example, 1234567.5 shows as
                ' "1,234,567.50".
                r("Amt") = adAmt(i).ToString("#,##0.00")
            Next
            Dim rSusp As C1.Win.C1FlexGrid.Row = cfgMargin.Rows.Add
            rSusp("Desc") = "Suspended"
            rSusp("Amt") = If(stMgn.Suspended, "Yes", "No")
            ' The edit boxes use "0.00" without separators, for example 1234567.50.
            ' btnUpdMargin_Click reads them back with Conv2Dbl.
            txtAdhoc.Text = stMgn.Adhoc.ToString("0.00")
            txtAvlbMgn.Text = stMgn.AvlbMgn.ToString("0.00")
            txtMgrMgn.Text = stMgn.MgrMgn.ToString("0.00")
            lblStatus.Text = "Margin details received for " & stMgn.ClientCode
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub PopulateLimits(ByVal stLimits As LimitDetails)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgLimits(AddressOf PopulateLimits), stLimits)
                Exit Sub
            End If
            ' Limits are keyed by the segment's enum name, which is also the text shown in the
            ' combo.
            Dim sSeg As String = CType(stLimits.Segment, ExchSegment).ToString
            ' A segment that arrives again replaces its stored limits without adding a second
            ' combo entry.
            If Not m_slLimits.ContainsKey(sSeg) Then cmbSegment.Items.Add(sSeg)
            m_slLimits(sSeg) = stLimits
            ' The first segment to arrive is selected. This raises SelectedIndexChanged, which
            ' shows its limits in the property grid.
            If cmbSegment.SelectedIndex = -1 Then cmbSegment.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub PopulatePendOrdLimit(ByVal stClient As ClientDetails)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgClient(AddressOf PopulatePendOrdLimit), stClient)
                Exit Sub
            End If
            m_stClient = stClient
            ' Opens the gate for the limit and pending-order updates.
            m_bClientRecd = True
            txtPendOrdLimit.Text = stClient.PendOrdLimit.ToString("0.00")
            lblClientName.Text = stClient.ClientName
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The limits grid edits a boxed copy; it is put back under its segment on every change.
    ''' </summary>
    Private Sub cmbSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbSegment.SelectedIndexChanged
        Try
            If cmbSegment.SelectedItem Is Nothing Then Exit Sub
            pgLimit.SelectedObject = m_slLimits(cmbSegment.SelectedItem.ToString)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub pgLimit_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs) Handles pgLimit.PropertyValueChanged
        Try
            If cmbSegment.SelectedItem IsNot Nothing Then m_slLimits(cmbSegment.SelectedItem.ToString) = pgLimit.SelectedObject
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnUpdMargin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdMargin.Click
        Try
            ' Nothing is sent until a client code has been requested.
            If m_sClientCode.Length = 0 Then Exit Sub
            Dim stUpd As New UpdateMargin
            stUpd.ClientCode = m_sClientCode
            stUpd.Adhoc = Conv2Dbl(txtAdhoc.Text)
            stUpd.AvlbMgn = Conv2Dbl(txtAvlbMgn.Text)
            stUpd.MgrMgn = Conv2Dbl(txtMgrMgn.Text)
            stUpd.ActionBy = gblVar.UserID
            ' The multiplier is always sent as 1. The Margin Multiplier row shown in the grid is
            ' not read back.
            stUpd.Multiplier = 1
            ' The status changes only when the request routine reports True.
            If ReqUpdateMargin(stUpd) Then lblStatus.Text = "Margin update sent for " & m_sClientCode
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Limits go with the client record, which therefore has to have arrived.
    ''' </summary>
    Private Sub btnUpdLimits_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdLimits.Click
        Try
            If Not m_bClientRecd Then
                MsgBox("Client details have not been received yet", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim stData As New ClientData
            stData.CD = m_stClient
            ' LD gets four entries, indices 0 to 3.
            ReDim stData.LD(3)
            ' Limits are taken in the SortedList's key order, not the combo's order. Segments
            ' beyond four are left out, and fewer than four leave the remaining entries at their
            ' defaults. For example, three segments fill LD(0) to LD(2).
            For i As Integer = 0 To Math.Min(m_slLimits.Count, 4) - 1
                stData.LD(i) = DirectCast(m_slLimits.GetByIndex(i), LimitDetails)
            Next
            If ReqUpdateLimits(stData) Then lblStatus.Text = "Limits update sent for " & m_sClientCode
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnUpdPendOrd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdPendOrd.Click
        Try
            If Not m_bClientRecd Then
                MsgBox("Client details have not been received yet", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim stData As New ClientData
            ' The edited limit is written into the kept client record, so a later limits update
            ' sends it as well.
            m_stClient.PendOrdLimit = Conv2Dbl(txtPendOrdLimit.Text)
            stData.CD = m_stClient
            ' LD holds four default entries. No limits are copied in for this request.
            ReDim stData.LD(3)
            If ReqUpdatePendOrdLimit(stData) Then lblStatus.Text = "Pending order limit sent for " & m_sClientCode
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The server's answer to a limits update.
    ''' </summary>
    Public Sub OnUpdateLimit(ByVal stMsg As ReturnMsg)
        ShowReturn(stMsg, "Limits")
    End Sub

    Public Sub OnMgnUpdate(ByVal stMsg As ReturnMsg)
        ShowReturn(stMsg, "Margin")
    End Sub

    Private Sub ShowReturn(ByVal stMsg As ReturnMsg, ByVal sWhat As String)
        Try
            If Me.InvokeRequired Then
                ' The lambda carries sWhat across Invoke, because dgRetMsg passes only the
                ' message.
                Me.Invoke(New dgRetMsg(Sub(st As ReturnMsg) ShowReturn(st, sWhat)), stMsg)
                Exit Sub
            End If
            ' Builds a status line such as "Margin of ABC1 NOT updated. " followed by the server's
            ' text.
            lblStatus.Text = sWhat & " of " & stMsg.ClientCode & If(stMsg.Success, " updated. ", " NOT updated. ") & stMsg.Msg
            ' After a success for the client on screen, the margin is fetched again so the grid
            ' shows the new figures. A reply for another client only updates the status.
            If stMsg.Success AndAlso stMsg.ClientCode = m_sClientCode Then ReqMarginDetails(m_sClientCode)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
