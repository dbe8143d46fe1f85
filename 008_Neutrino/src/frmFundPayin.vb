' Runs a fund pay-in form. It fills a segment list with the segments the broker allows for pay-in,
' and fills the client code, account and bank fields from the client details. The transfer button
' is enabled only while the amount, segment and account number are all filled in. Pressing it
' builds a query string and opens the broker's pay-in page in a browser form.
Imports ClassLibrary
Imports GalneVex

Public Class frmFundPayin

    ''' <summary>
    ''' Create with stored settings
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim stSettings As New FormSettings.clsFormSettings()
        stSettings.ParentForm = Me
        stSettings.FormName = Me.Name
        stSettings.UserId = gblVar.UserID
        stSettings.Location = rect.Location
        ' The stored client size is the requested outer size minus the border and title thickness.
        ' For example, a 400x300 rectangle on a form whose Size exceeds its ClientSize by 16x39
        ' gives a 384x261 client area.
        If Not rect.Size.IsEmpty Then
            stSettings.ClientSize = System.Drawing.Size.Subtract(rect.Size, System.Drawing.Size.Subtract(Me.Size, Me.ClientSize))
        End If

        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub cboSegment_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSegment.SelectedIndexChanged
        EnabledSubmit()
    End Sub

    Private Sub frmFundPayin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
                Me.BackColor = Color.FromArgb(90, 90, 90)
                Me.ForeColor = Color.LightSteelBlue
            End If

            ' The list is cleared first so that loading again does not add the segments twice.
            If cboSegment.Items.Count > 0 Then cboSegment.Items.Clear()
            cboSegment.Items.AddRange(GetAllFundTrnsfer())

            DisplayData(g_oClientDet)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnFundTrnsfr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFundTrnsfr.Click
        Try
            Dim sData As String = ""
            'ClientCode, AMT, CSTBANKID, seg, ACCN
            sData = sData & "ClientCode=" & gblVar.ClientCode
            sData = sData & "&AMT=" & xtbAmount.Text
            sData = sData & "&CSTBANKID=" & CStr(g_oClientDet.BankCode)
            sData = sData & "&ACCN=" & xtbAccountNo.Text

            ' Only these three segments add a seg parameter. Any other allowed segment sends the
            ' request without one.
            If CInt(CType(cboSegment.SelectedItem, ClassLibrary.clsValDescPair).Value) = Custom.ExchSegment.BSECash Then
                sData = sData & "&seg=" & "BSE"
            ElseIf CInt(CType(cboSegment.SelectedItem, ClassLibrary.clsValDescPair).Value) = Custom.ExchSegment.NSECash Then
                sData = sData & "&seg=" & "NSE_CASH"
            ElseIf CInt(CType(cboSegment.SelectedItem, ClassLibrary.clsValDescPair).Value) = Custom.ExchSegment.NSEFO Then
                sData = sData & "&seg=" & "Derivatives"
            End If

            ' The pay-in page is reached as payin.aspx under the broker's configured PayinSite
            ' base address.
            ShowWebPage(gBrokerRights.PayinSite & "/payin.aspx?" & sData)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub xtbAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles xtbAmount.TextChanged
        Try
            EnabledSubmit()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


#Region "ShowWebpage"
    Private Sub ShowWebPage(ByVal sLink As String)
        Try
            Dim frmBrowser As New frmBrowser
            frmBrowser.Link = sLink
            frmBrowser.Show()
            frmBrowser.MdiParent = Me
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Enabled Submit"
    Private Sub EnabledSubmit()
        Try
            ' The button state is checked again only when the amount or segment changes. Text
            ' typed into the account number box does not trigger this check by itself.
            btnFundTrnsfr.Enabled = Not (xtbAmount.Text.Trim = "" OrElse cboSegment.SelectedIndex() = -1 OrElse xtbAccountNo.Text.Trim = "")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Get All Fund Transfer"
    Private Function GetAllFundTrnsfer() As Object()
        Dim ary As Object() = New Object() {}
        Try
            ' Each segment value from 0 through 17 is tested against the broker's pay-in
            ' permissions.
            For i As Integer = 0 To 17
                If gBrokerRights.PayInSegAllwd(CType(i, Custom.ExchSegment)) Then
                    ' The array grows by one slot for each allowed segment. For example, two
                    ' allowed segments give a two-element result. If an exception occurs, the
                    ' items found so far are still returned.
                    ReDim Preserve ary(ary.Length)
                    ary(ary.Length - 1) = New clsValDescPair(CType(i, Custom.ExchSegment), Custom.GetSegmentName(i, ""))
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return ary
    End Function
#End Region

#Region "Populate the data"
    Private Delegate Sub dgDisplayData(ByVal stResp As Custom.ClientDetResponseOld)
    Public Sub DisplayData(ByVal stResp As Custom.ClientDetResponseOld)
        Try
            ' A call from a background thread is passed to the form's UI thread, and the same
            ' method runs again there.
            If InvokeRequired Then
                Invoke(New dgDisplayData(AddressOf DisplayData), New Object() {stResp})
            Else
                xtbClientCode.Text = gblVar.ClientCode                  'ClientCode
                ' A zero BankCode means no bank is on record, so the account and bank fields are
                ' left as they are.
                If stResp.BankCode <> 0 Then
                    xtbAccountNo.Text = stResp.AccNo                    'Account No
                    xtbBank.Text = stResp.BankName
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


End Class
