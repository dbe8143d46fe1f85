' Keeps a user's market alerts on scrips and raises the MktAlert event when a quote meets an
' alert's price and volume conditions. Each alert is held in three places that must be kept in
' step: m_htAlerts keyed by alert number, m_htTokens mapping scrip code to an array of alert
' numbers, and one grid row whose UserData holds the alert. The edit panel is filled from the grid
' or from the scrip picker, and Ctls2Struct turns the panel back into an alert for adding or
' updating. ChkAlert is fed market-watch quotes, runs on the UI thread and removes only-once
' alerts after they fire.
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Public Class frmMarketAlert
    Private m_objFS As New FormSettings.clsFormSettings
    Private m_objGridSettings As New GridSettings.clsGridSettings
    ''' <summary>
    ''' Alert number to alert; the single store that ChkAlert reads conditions from.
    ''' </summary>
    Private m_htAlerts As New Hashtable
    ''' <summary>
    ''' Scrip code to an Integer array of alert numbers, so ChkAlert finds a quote's alerts without
    ''' scanning every alert.
    ''' </summary>
    Private m_htTokens As New Hashtable
    ''' <summary>
    ''' Tokens whose alerts ChkAlert is evaluating right now; a nested call for the same token is
    ''' skipped while it is listed.
    ''' </summary>
    Private alAlertsInProcess As New ArrayList
    Private m_ofrmSelScrip As frmSelScrip
    Private m_iScripCode As UInteger
    Private m_RaiseAlert As Boolean
    Private m_NewAlert As MktAlert
    ''' <summary>
    ''' Highest alert number handed out so far; Ctls2Struct increments it for each new alert.
    ''' </summary>
    Private m_iAlertNo As Integer = 0

    Private Const cLOCALNO As String = "LocalNo"
    Private Const cCLIENTCODE As String = "ClientCode"
    Private Const cSCRIPNAME As String = "ScripName"
    Private Const cCONDITION As String = "Condition"
    Private Const cQTY As String = "Qty"
    Private Const cMESSAGE As String = "Message"
    Private Const cDATETIME As String = "DateTime"
    Private Const cSTATUS As String = "Status"
    Private Const cSELECT As String = "Select"
    Private Const cSCRIPCODE As String = "ScripCode"

    Private Delegate Function dgChkAlert(ByVal stMW As MktWatch) As Boolean
    Private Delegate Sub dgPopulateScripDetails(ByVal iToken As UInteger)

    Public Event MktAlert(ByVal stAlert As MktAlert, ByVal stMW As MktWatch)

    Public WriteOnly Property ScripCode() As UInteger
        Set(ByVal value As UInteger)
            m_iScripCode = value
            ClearForm()
            PopulateScripDetails(value)
            pnlAlert.Enabled = True
            cmbPriceCond.Focus()
            chkPopup.Checked = True
            chkBeep.Checked = True
            chkOnlyOnce.Checked = True
        End Set
    End Property

    Public Property Alerts() As Hashtable
        Get
            Return m_htAlerts
        End Get
        Set(ByVal value As Hashtable)
            m_htAlerts = value
            ' New alerts are numbered after the restored ones.
            For Each iAlertNo As Integer In value.Keys
                m_iAlertNo = Math.Max(m_iAlertNo, iAlertNo)
            Next
        End Set
    End Property

    Public Property Tokens() As Hashtable
        Get
            Return m_htTokens
        End Get
        Set(ByVal value As Hashtable)
            m_htTokens = value
        End Set
    End Property

    Public ReadOnly Property RaiseAlert() As Boolean
        Get
            Return m_RaiseAlert
        End Get
    End Property

    Public ReadOnly Property NewAlert() As MktAlert
        Get
            Return m_NewAlert
        End Get
    End Property

    Private Sub btnSelScrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelScrip.Click
        Try
            ' The picker is limited to segments 0 to 17 for which the user has permission; every
            ' other segment stays off after SegPermitNone.
            m_ofrmSelScrip = New frmSelScrip(New Rectangle(0, 0, 0, 0), -1)
            With m_ofrmSelScrip
                .SegPermitNone()
                For iExchSeg As Int32 = 0 To 17
                    If gblVar.IsSegPermited(0, CType(iExchSeg, ExchSegment)) Then
                        .Segment(CType(iExchSeg, ExchSegment)) = True
                    End If
                Next
                ' The handler is attached only while the dialog is modal and detached after it
                ' returns, so a later picker never reaches this form.
                AddHandler m_ofrmSelScrip.AddScrip, AddressOf OnAddScrip
                .ShowInTaskbar = False
                .BringToFront()
                .ShowDialog()
                RemoveHandler m_ofrmSelScrip.AddScrip, AddressOf OnAddScrip
                .Dispose()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when a scrip is picked: loading it through ScripCode resets the panel for a new alert,
    ''' and closing the picker ends ShowDialog in btnSelScrip_Click.
    ''' </summary>
    Private Sub OnAddScrip(ByVal sender As Object, ByVal iToken As UInt32, ByVal iRowID As Int32)
        Try
            ScripCode = iToken
            m_ofrmSelScrip.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnAddAlert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAlert.Click
        Try
            ' Ctls2Struct assigns a fresh alert number when the label is blank, so each added
            ' alert gets its own key in m_htAlerts.
            Dim stMA As MktAlert = Ctls2Struct()
            With cfgMarketAlert
                ' The new row goes at index Rows.Count, which becomes valid once the count is
                ' raised by one.
                Dim iRow As Integer = .Rows.Count
                .Rows.Count += 1
                Dim gr As C1.Win.C1FlexGrid.Row = .Rows(iRow)
                PopulateRow(gr, stMA)
            End With
            m_htAlerts.Add(stMA.AlertNo, stMA)
            UpdateTokensHT(stMA)
            ' The alert is checked on the scrip's quotes, so the broadcast server is asked for them.
            RequestBCastData(stMA.ScripCode)
            ClearForm()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the grid's current row, the row whose Select tick loaded this alert; the label still
    ''' holds that row's alert number, so the entry is replaced rather than added.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            Dim stMA As MktAlert = Ctls2Struct()
            PopulateRow(cfgMarketAlert.Rows(cfgMarketAlert.Row), stMA)
            m_htAlerts(stMA.AlertNo) = stMA
            ClearForm()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnDeleteAlert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteAlert.Click
        Try
            ' Rows are walked from the bottom up to the first non-fixed row, so removing one never
            ' shifts a row that has not been visited yet.
            For iRow As Integer = cfgMarketAlert.Rows.Count - 1 To cfgMarketAlert.Rows.Fixed Step -1
                Dim rowIndex As C1.Win.C1FlexGrid.Row = cfgMarketAlert.Rows(iRow)
                If CBool(rowIndex.Item("SELECT")) Then
                    ' No confirmation is asked for each ticked row here.
                    DeleteAlert(rowIndex, False)
                End If
            Next

            ClearForm()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub chkOrder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOrder.CheckedChanged
        Try
            xtbQuantity.Enabled = chkOrder.Checked
            ' An order alert is always made only-once, so the order can't be placed again on each
            ' later quote.
            If chkOrder.Checked Then chkOnlyOnce.Checked = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketAlert_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgMarketAlert.AfterEdit
        Try
            ' Only the Select column matters: ticking it loads that row's alert into the panel in
            ' update mode, and unticking it clears the panel.
            If e.Col = cfgMarketAlert.Cols(cSELECT).Index Then
                Dim gr As C1.Win.C1FlexGrid.Row = cfgMarketAlert.Rows(cfgMarketAlert.Row)
                If CBool(gr.Item(cSELECT)) Then
                    If TypeOf gr.UserData Is MktAlert Then
                        Dim stMA As MktAlert = CType(gr.UserData, MktAlert)
                        m_iScripCode = stMA.ScripCode
                        PopulateScripDetails(stMA.ScripCode)
                        lblAlertNo.Text = stMA.AlertNo.ToString
                        xtbPrice.Text = stMA.Price
                        cmbPriceCond.Text = GetCompOperStr(stMA.PriceCond).Trim
                        cmbCond.Text = GetBoolOperStr(stMA.Condition).Trim
                        xtbVolume.Text = stMA.Volume
                        cmbVolCond.Text = GetCompOperStr(stMA.VolCond).Trim
                        xtbMessage.Text = stMA.Message
                        chkPopup.Checked = stMA.Popup
                        chkBeep.Checked = stMA.Beep
                        chkOnlyOnce.Checked = stMA.OnlyOnce
                        chkOrder.Checked = stMA.Order
                        xtbQuantity.Text = stMA.Qty
                        btnUpdate.Visible = True
                        btnAddAlert.Visible = False
                        pnlAlert.Enabled = True
                    End If
                Else
                    ClearForm()
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMarketAlert_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgMarketAlert.KeyDown
        Try
            ' Uses DeleteAlert's default, so the user confirms before the row is removed.
            If e.KeyCode = Keys.Delete Then DeleteAlert(cfgMarketAlert.Rows(cfgMarketAlert.Row))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPriceCond.SelectedIndexChanged, cmbVolCond.SelectedIndexChanged, cmbCond.SelectedIndexChanged
        Try
            ' The standard message is rebuilt only while a positive alert number is shown, so
            ' merely changing a combo never makes Ctls2Struct allocate a new number.
            If Conv2Int(lblAlertNo.Text) > 0 Then
                Dim stMA As MktAlert = Ctls2Struct()
                xtbMessage.Text = stMA.StdMsg
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMarketAlert_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' While logged in, a user close only hides the form, so its alerts stay in memory and
            ' keep being checked; the menu item is re-enabled so the form can be shown again.
            ' Other close reasons, or a logged-out state, let it close.
            If e.CloseReason = Windows.Forms.CloseReason.UserClosing AndAlso gblVar.AppLoginStatus Then
                e.Cancel = True
                Me.Hide()
                g_objMDINeutrino.mnuMarket_MarketAlerts.Enabled = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMarketAlert_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If m_iScripCode <> 0 Then PopulateScripDetails(m_iScripCode)
            ' With no scrip chosen the panel stays disabled until one is picked.
            pnlAlert.Enabled = (m_iScripCode <> 0)
            btnAddAlert.Visible = True
            btnUpdate.Visible = False
            ' Placing an order from an alert needs a trading segment, so the order box and
            ' quantity are enabled only when Seg4Trading is non-zero.
            chkOrder.Enabled = gblVar.Seg4Trading <> 0
            xtbQuantity.Enabled = gblVar.Seg4Trading <> 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub New(ByVal rect As Rectangle)
        MyBase.New()
        InitializeComponent()

        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        ' The saved size is for the whole window, so the border is taken off; with a 400x300 rect
        ' and a 16x39 border, the client size becomes 384x261.
        If Not rect.Size.IsEmpty Then m_objFS.ClientSize = rect.Size - (Me.Size - Me.ClientSize)

        If gBrokerRights.ColorScheme.ToArgb = System.Drawing.Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

        m_objGridSettings.ParentForm = Me
        m_objGridSettings.Grid = cfgMarketAlert
        m_objGridSettings.GridName = "MktAlert"
        m_objGridSettings.UserId = gblVar.UserID
        ' Grid and combo setup waits for AfterFormLoad from the grid settings, after saved
        ' settings have been applied to the form.
        AddHandler m_objGridSettings.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

    Private Sub AfterFormLoad()
        Try
            ' Fills the grid from the alerts already in m_htAlerts, such as ones given through the
            ' Alerts property before the form loads.
            PopulateGrid()
            cfgMarketAlert.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            cmbPriceCond.Items.Clear()
            cmbPriceCond.Items.AddRange(GetAllComparisonOper())
            cmbVolCond.Items.Clear()
            cmbVolCond.Items.AddRange(GetAllComparisonOper())
            cmbCond.Items.Clear()
            cmbCond.Items.AddRange(GetAllBooleanOper())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the price or volume box rebuilds the standard message; unlike the combo handler this
    ''' has no guard, so with no number shown Ctls2Struct allocates one.
    ''' </summary>
    Private Sub xtbLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles xtbPrice.LostFocus, xtbVolume.LostFocus
        Try
            Dim stMA As MktAlert = Ctls2Struct()
            xtbMessage.Text = stMA.StdMsg
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an alert from the panel. A zero alert number means a new alert, so the next counter
    ''' value is used and shown in the label; a later call then reuses it. Combo items are
    ''' value-description pairs whose Value is turned into the enum, and a combo with nothing
    ''' selected leaves that field at its default. Status is always set to Active and the time to
    ''' GetDate on each call, so an update also restamps the alert. On error the partly filled alert
    ''' is still returned.
    ''' </summary>
    Private Function Ctls2Struct() As MktAlert
        Dim stMA As New MktAlert
        Try
            stMA.AlertNo = Conv2Int(lblAlertNo.Text)
            If stMA.AlertNo = 0 Then
                m_iAlertNo += 1
                stMA.AlertNo = m_iAlertNo
                lblAlertNo.Text = m_iAlertNo
            End If
            stMA.ClientCode = gblVar.UserID
            stMA.Price = Conv2Sng(xtbPrice.Text)
            If Not cmbPriceCond.SelectedItem Is Nothing Then stMA.PriceCond = CType(CShort(CType(cmbPriceCond.SelectedItem, ClassLibrary.clsValDescPair).Value), eComparisonOper)
            If Not cmbCond.SelectedItem Is Nothing Then stMA.Condition = CType(CShort(CType(cmbCond.SelectedItem, ClassLibrary.clsValDescPair).Value), eBooleanOper)
            stMA.Volume = Conv2Sng(xtbVolume.Text)
            If Not cmbVolCond.SelectedItem Is Nothing Then stMA.VolCond = CType(CShort(CType(cmbVolCond.SelectedItem, ClassLibrary.clsValDescPair).Value), eComparisonOper)
            stMA.Message = xtbMessage.Text
            stMA.Popup = chkPopup.Checked
            stMA.Beep = chkBeep.Checked
            stMA.OnlyOnce = chkOnlyOnce.Checked
            stMA.Order = chkOrder.Checked
            stMA.Qty = Conv2Int(xtbQuantity.Text)
            stMA.ScripCode = m_iScripCode
            stMA.Status = eMktAlertStatus.Active
            stMA.DateTime = GetDate()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stMA
    End Function

    Private Sub PopulateGrid()
        Try
            ' An empty table leaves the grid as it is. Otherwise the grid is cut back to its fixed
            ' rows and given one row per alert, in Hashtable order rather than by alert number.
            If m_htAlerts.Count > 0 Then
                Dim iFixed As Integer = cfgMarketAlert.Rows.Fixed
                cfgMarketAlert.Rows.Count = iFixed
                cfgMarketAlert.Rows.Count += m_htAlerts.Count
                Dim iRow As Integer = iFixed
                For Each de As DictionaryEntry In m_htAlerts
                    PopulateRow(cfgMarketAlert.Rows(iRow), de.Value)
                    iRow += 1
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the panel to add mode, empty and disabled; callers that want it usable enable it
    ''' again afterwards.
    ''' </summary>
    Private Sub ClearForm()
        Try
            lblAlertNo.Text = ""
            lblScrip.Text = ""
            xtbPrice.Text = String.Empty
            cmbPriceCond.SelectedIndex = 0
            cmbCond.SelectedIndex = 0
            xtbVolume.Text = String.Empty
            cmbVolCond.SelectedIndex = 0
            xtbMessage.Text = ""
            chkPopup.Checked = False
            chkBeep.Checked = False
            chkOnlyOnce.Checked = False
            chkOrder.Checked = False
            xtbQuantity.Text = String.Empty
            btnAddAlert.Visible = True
            btnUpdate.Visible = False
            pnlAlert.Enabled = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds an alert's grid row by matching its number in the LocalNo column; -1 is returned if
    ''' the search throws.
    ''' </summary>
    Private Function RowPosnInGrid(ByVal iAlertNo As Integer) As Integer
        Try
            Return cfgMarketAlert.FindRow(iAlertNo, 0, cfgMarketAlert.Cols(cLOCALNO).Index, False)
        Catch ex As Exception
            ErrorLog(ex)
            Return -1
        End Try
    End Function

    Private Sub PopulateRow(ByVal gr As C1.Win.C1FlexGrid.Row, ByVal stMA As MktAlert)
        Try
            ' Select starts unticked, so a refilled row is never left selected for a batch delete.
            gr.Item(cSELECT) = False
            gr.Item(cLOCALNO) = stMA.AlertNo
            gr.Item(cCLIENTCODE) = stMA.ClientCode
            gr.Item(cSCRIPCODE) = stMA.ScripCode
            gr.Item(cSCRIPNAME) = g_objScripMaster.GetSymbol(stMA.ScripCode, "L")
            gr.Item(cCONDITION) = stMA.Text
            ' A blank message is shown as the alert's standard message.
            If stMA.Message = "" Then stMA.Message = stMA.StdMsg
            gr.Item(cMESSAGE) = stMA.Message
            ' Shown as two-digit day, short month name, four-digit year and 24-hour time.
            gr.Item(cDATETIME) = stMA.DateTime.ToString("dd-MMM-yyyy HH:mm:ss")
            gr.Item(cSTATUS) = stMA.Status
            ' The alert is kept on the row for AfterEdit and DeleteAlert, which read it back from
            ' UserData.
            gr.UserData = stMA
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the alert number to its scrip's array; for example [3,7] becomes [3,7,9] when ReDim
    ''' Preserve raises the upper bound to the old length 2 and alert 9 is written at the last
    ''' index. A scrip with no entry gets a one-element array.
    ''' </summary>
    Private Sub UpdateTokensHT(ByVal stMA As MktAlert)
        Try
            Dim alAlerts(0) As Integer
            If m_htTokens.ContainsKey(stMA.ScripCode) Then
                alAlerts = CType(m_htTokens(stMA.ScripCode), Integer())
                ReDim Preserve alAlerts(alAlerts.Length)
                alAlerts(alAlerts.Length - 1) = stMA.AlertNo
                m_htTokens(stMA.ScripCode) = alAlerts
            Else
                alAlerts(0) = stMA.AlertNo
                m_htTokens.Add(stMA.ScripCode, alAlerts)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes an alert from the grid, m_htAlerts and m_htTokens together. bGetConfirm is False for
    ''' batch and only-once deletes, so no box is shown. A row without UserData gives a default
    ''' alert.
    ''' </summary>
    Private Sub DeleteAlert(ByVal gr As C1.Win.C1FlexGrid.Row, Optional ByVal bGetConfirm As Boolean = True)
        Try
            Dim stMA As New MktAlert
            If Not gr.UserData Is Nothing Then stMA = CType(gr.UserData, MktAlert)
            Dim eResponse As MsgBoxResult = MsgBoxResult.Yes
            If bGetConfirm Then eResponse = MsgBox("Delete current row?", MsgBoxStyle.YesNo)
            If eResponse = MsgBoxResult.Yes Then
                cfgMarketAlert.Rows.Remove(gr.Index)
                m_htAlerts.Remove(stMA.AlertNo)
                Dim alAlerts() As Integer = CType(m_htTokens(stMA.ScripCode), Integer())
                ' The last alert of a scrip removes the scrip's key, so ChkAlert stops looking at
                ' that token.
                If alAlerts.Length = 1 Then
                    m_htTokens.Remove(stMA.ScripCode)
                Else
                    ' A new array is built rather than the old one changed; removing 7 from
                    ' [3,7,9] gives a length-2 array, copies [3] before index 1, then copies the 1
                    ' element after it, giving [3,9].
                    Dim alNewAlerts(alAlerts.Length - 2) As Integer
                    Dim iIndex As Integer = Array.IndexOf(alAlerts, stMA.AlertNo)
                    Array.Copy(alAlerts, 0, alNewAlerts, 0, iIndex)
                    Array.Copy(alAlerts, iIndex + 1, alNewAlerts, iIndex, alNewAlerts.Length - iIndex)
                    m_htTokens(stMA.ScripCode) = alNewAlerts
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PopulateScripDetails(ByVal iToken As UInteger)
        Try
            ' Controls may be touched only on the UI thread, so a call from another thread is
            ' re-run there through Invoke.
            If InvokeRequired Then
                Invoke(New dgPopulateScripDetails(AddressOf PopulateScripDetails), New Object() {iToken})
            Else
                Dim adrScrip() As DataRow = g_objScripMaster.GetScripData(iToken)

                ' Only the first scrip-master row is used, for the segment and the symbol.
                Dim eSegExch As ExchSegment = GetSegment(adrScrip(0)("exch").ToString, adrScrip(0)("exchtype").ToString)
                Dim strSymbol As String = ""
                ' A cash scrip, exchtype "C", is labelled by name and series; other scrips use the
                ' master's symbol.
                If adrScrip(0).Item("exchtype").ToString() = "C" Then
                    strSymbol = CStr(adrScrip(0).Item("name")) & " " & adrScrip(0).Item("series").ToString
                Else
                    strSymbol = g_objScripMaster.GetSymbol(adrScrip(0), "L")
                End If
                Select Case eSegExch
                    ' NSECurr prices are entered to 4 decimals and all other segments to 2.
                    Case ExchSegment.NSECurr
                        xtbPrice.DecimalPlaces = 4
                    Case Else
                        xtbPrice.DecimalPlaces = 2
                End Select
                lblScrip.Text = eSegExch.ToString & "-" & strSymbol
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks one quote against the alerts for its token. Each condition set to none counts as
    ''' false, so with AND such an alert never fires, and with OR or none it fires on the other
    ''' condition alone. For example, VolCond greater than 1000 with OR and PriceCond none fires
    ''' when LastQty is 1500. The function does not set its return value.
    ''' </summary>
    Public Function ChkAlert(ByVal stMW As MktWatch) As Boolean
        Try
            If InvokeRequired Then
                ' Invoke runs the check on the UI thread and hands back its result, since deleting
                ' a fired alert changes the grid.
                Return CBool(Invoke(New dgChkAlert(AddressOf ChkAlert), New Object() {stMW}))
            Else
                ' The token is recorded before its alerts are evaluated and cleared afterwards, so
                ' a nested call for the same token during RaiseEvent or DeleteAlert skips it.
                If m_htTokens.Contains(stMW.Token) And alAlertsInProcess.IndexOf(stMW.Token) = -1 Then
                    alAlertsInProcess.Add(stMW.Token)
                    ' The loop keeps this array even if DeleteAlert stores a shorter one in
                    ' m_htTokens, since DeleteAlert builds a new array instead of changing this
                    ' one.
                    Dim ialAlerts() As Integer = CType(m_htTokens(stMW.Token), Integer())
                    Dim alAlertsToDel() As Integer = {}
                    For Each ialAlert As Integer In ialAlerts
                        Dim stMA As MktAlert
                        ' Numbers whose alert is no longer in m_htAlerts are skipped.
                        If m_htAlerts.Contains(ialAlert) Then
                            stMA = CType(m_htAlerts(ialAlert), MktAlert)
                            Dim bPriceCond As Boolean = True
                            Dim bVolCond As Boolean = True
                            If stMA.PriceCond <> eComparisonOper.none Then
                                bPriceCond = ChkCond(stMW.LastRate, stMA.PriceCond, stMA.Price)
                            Else
                                bPriceCond = False
                            End If
                            If stMA.VolCond <> eComparisonOper.none Then
                                bVolCond = ChkCond(stMW.LastQty, stMA.VolCond, stMA.Volume)
                            Else
                                bVolCond = False
                            End If
                            Dim bRaiseAlert As Boolean = False
                            Select Case stMA.Condition
                                Case eBooleanOper.AndOper
                                    bRaiseAlert = bPriceCond AndAlso bVolCond
                                Case eBooleanOper.none, eBooleanOper.OrOper
                                    bRaiseAlert = bPriceCond OrElse bVolCond
                            End Select
                            If bRaiseAlert Then
                                RaiseEvent MktAlert(stMA, stMW)
                                If stMA.OnlyOnce Then
                                    ' An only-once alert is deleted right after its event is
                                    ' raised, with no confirmation, so later quotes can't fire it
                                    ' again.
                                    DeleteAlert(cfgMarketAlert.Rows(RowPosnInGrid(ialAlert)), False)
                                End If
                            End If
                        End If
                    Next
                    alAlertsInProcess.Remove(stMW.Token)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
End Class
