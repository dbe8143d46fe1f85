' Shows a client's margin statement in two caption/amount grids, one for cash and FNO and one for
' commodities, and lets a non-client login pick which client to view. The grids are built once the
' commodity grid settings raise AfterFormLoad. Margin requests go out through RequestMargin from
' the ClientCode setter, the buttons, startup and client-code changes. The public DisplayDet
' methods can be called from any thread; they write a MarginInfoResponse into the grids only when
' its client code matches the current selection. Each amount is placed by a fixed row-index
' constant, which must line up with the caption arrays built in CreateGridNSEFNO and
' CreateGridComm. The selection is shared with the rest of the program through gblVar.ClientCode
' and gblVar.ClCdForOrder, and m_bFromMgnSumm pins the form to one client with the combo hidden.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports GalneVex
Imports ClassLibrary

''' <summary>
''' Margin Form
''' </summary>
Public Class frmMargin

#Region " Constants "

    Friend Const cLEDBAL As String = "Ledger Balance"
    Friend Const cPDHV As String = "Value of Holdings"
    Private Const cRECPAY As String = "Funds In/ Funds Out"
    Friend Const cINITMGN As String = "Initial Margin Available for Trading"
    Friend Const cADHOC As String = "Adjustments by ADMIN"
    Private Const cNETMGN As String = "Net Margin Available for Trading"

    Private Const cMBPO_CASH As String = "Margin for Pending Orders in Cash Market"
    Private Const cMBPO_FNO As String = "Margin for Pending Orders in FNO Market"
    Private Const cMBPO_OTH As String = "Margin for Pending Orders in Other Segments"
    Friend Const cMBPO As String = "Total Margin for Pending Orders"
    Private Const cMBOP_CASH As String = "Margin for Open Positions in Cash Market"
    Private Const cMBOP_FNO As String = "Margin for Open Positions in FNO Market"
    Private Const cMBOP_OTH As String = "Margin for Open Positions in Other Segments"
    Friend Const cMBOP As String = "Total Margin for Open Positions"
    Private Const cUTILMGN As String = "Total Margin Utilised"
    Friend Const cAVLBMGN As String = "Net Margin now Available for further Trading"

    ' InitMgn Rows in Margin Grid
    Private Const cILEDBAL As Integer = 1
    ''' <summary>
    ''' Row numbers are each caption's position in CreateGridNSEFNO's astrMgn array plus one fixed
    ''' header row. Item 0 (cLEDBAL) lands on row 1, and item 3 (cPL1) lands on row 4, the row named
    ''' cIINITMGN that DisplayDetEquity fills with stMgn.PL.
    ''' </summary>
    Private Const cIPDHV As Integer = 2
    Private Const cIRECPAY As Integer = 3
    Private Const cIINITMGN As Integer = 4
    Private Const cIADHOC As Integer = 5
    Private Const cINETMGN As Integer = 6
    'MBPO Rows in Margin Grid
    Private Const cIMBPO_CASH As Integer = 9
    Private Const cIMBPO_FNO As Integer = 10
    Private Const cIMBPO_OTH As Integer = 11
    Private Const cIMBPO As Integer = 12
    'MBOP Rows in Margin Grid
    Private Const cIMBOP_CASH As Integer = 14
    Private Const cIMBOP_FNO As Integer = 15
    Private Const cIMBOP_OTH As Integer = 16
    Private Const cIMBOP As Integer = 17

    ''' <summary>
    ''' The blank and heading entries in astrMgn take rows 7, 8, 13, 18 and 20, so these indices
    ''' skip those rows; adding a caption means shifting every later constant.
    ''' </summary>
    Private Const cIUTILMGN As Integer = 19
    Private Const cIAVLBMGN As Integer = 21

    'Column Names in Grid
    Private Const cDESC As String = "Desc"
    Private Const cAMT1 As String = "Amt1"
    Private Const cAMT2 As String = "Amt2"
    Friend Const cPL1 As String = "Booked PL +/- MTMPL"

    ''Margin Constants for Commodity Grid
    Private Const cMGNMULTComm As String = "Exposure Multiple (x)"
    Private Const cINITMGNComm As String = "Margin Available for Trading"
    Private Const cMBPOComm As String = "Margin Blocked for Pending Orders"
    Private Const cMBOPComm As String = "Margin Blocked for Open Positions"
    Private Const cUTILMGNComm As String = cUTILMGN
    Private Const cACTMGNComm As String = "Actual Margin Utilised (1x ExpMult)"
    Private Const cAVLBMGNComm As String = "Margin Available for further Trading"

    ' InitMgn Rows in Margin Grid
    Private Const cILEDBALComm As Integer = 1
    ''' <summary>
    ''' Same rule for CreateGridComm's array: cPL (row 4) carries the cPL1 caption and cIMGNMULTComm
    ''' (row 5) the exposure multiple.
    ''' </summary>
    Private Const cIRECPAYComm As Integer = 2
    Private Const cIADHOCComm As Integer = 3
    Private Const cPL As Integer = 4
    Private Const cIMGNMULTComm As Integer = 5
    Private Const cIINITMGNComm As Integer = 6
    'MBPO Rows in Margin Grid
    Private Const cIMBPOComm As Integer = 7
    'MBOP Rows in Margin Grid
    Private Const cIMBOPComm As Integer = 8

    Private Const cIUTILMGNComm As Integer = 9
    Private Const cIACTMGNComm As Integer = 10
    ''' <summary>
    ''' Row 11 is the blank spacer entry before the available-margin caption.
    ''' </summary>
    Private Const cIAVLBMGNComm As Integer = 12

    'Column Names in Grid
    Private Const cDESCComm As String = "Desc"
    ''' <summary>
    ''' These strings equal cDESC, cAMT1 and cAMT2, which is why CreateGridComm and DisplayDetComm
    ''' can address the commodity grid with the non-Comm names.
    ''' </summary>
    Private Const cAMT1Comm As String = "Amt1"
    Private Const cAMT2Comm As String = "Amt2"

#End Region

#Region " Declarations "

    ''' <summary>
    ''' Each settings object ties one grid to a GridName and the user ID; only the commodity one
    ''' gets an AfterFormLoad handler, in the constructor.
    ''' </summary>
    Private m_objGridSettings As New GridSettings.clsGridSettings
    Private m_objGridSettingsCurr As New GridSettings.clsGridSettings
    Private m_objGridSettingsComm As New GridSettings.clsGridSettings
    ''' <summary>
    ''' Starts empty, so the first non-empty ClientCode assignment always triggers a request.
    ''' </summary>
    Private m_sClientCode As String = String.Empty
    ''' <summary>
    ''' True when the form is opened from the margin summary: the combo stays hidden and requests
    ''' use m_sClientCode instead of the global code.
    ''' </summary>
    Private m_bFromMgnSumm As Boolean

#End Region

#Region "Properties"

    ''' <summary>
    ''' Assigning a different code stores it and immediately requests margin for all segments;
    ''' assigning the current value does nothing. The request reads m_bFromMgnSumm, so FromMgnSumm
    ''' has to be set before this property.
    ''' </summary>
    Public Property ClientCode() As String
        Get
            Return m_sClientCode
        End Get
        Set(ByVal Value As String)
            If Value <> m_sClientCode Then
                m_sClientCode = Value
                RequestMargin(m_sClientCode, Custom.ExchSegment.All, Me.m_bFromMgnSumm)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag; it takes effect on the next request, in Load and in the display
    ''' methods.
    ''' </summary>
    Public Property FromMgnSumm() As Boolean
        Get
            Return m_bFromMgnSumm
        End Get
        Set(ByVal Value As Boolean)
            m_bFromMgnSumm = Value
        End Set
    End Property
#End Region


#Region "Constructors"

    ''' <summary>
    ''' The rectangle gives the window's position and, when its size isn't empty, its outer size.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Initialize form Settings
        Dim m_objFormSettings As New FormSettings.clsFormSettings
        With m_objFormSettings
            .ParentForm = Me
            .FormName = Name
            .UserID = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            ' The frame overhead (Size minus ClientSize) is removed so the whole window matches
            ' rect.Size. For example, a 400x300 rect with a 16x39 frame gives a 384x261 client
            ' area.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Size, ClientSize))
        End With
        ' A black broker colour scheme switches the form to dark grey with light-blue text.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            BackColor = Color.FromArgb(90, 90, 90)
            ForeColor = Color.LightSteelBlue
        End If
        With m_objGridSettings
            .ParentForm = Me
            .GridName = "MgnStat"
            .Grid = cfgMargin
            .UserId = gblVar.UserID
        End With
        With m_objGridSettingsCurr
            .ParentForm = Me
            .GridName = "MgnStatCurr"
            .Grid = cfgMarginCurr
            .UserId = gblVar.UserID
        End With
        With m_objGridSettingsComm
            .ParentForm = Me
            .GridName = "MgnStatComm"
            .Grid = cfgMarginComm
            .UserId = gblVar.UserID
        End With

        ' Grid building and the first margin request wait for this event rather than running in
        ' the constructor.
        AddHandler m_objGridSettingsComm.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

#End Region


#Region "Control Events"

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the shared details form unless it was never made or has been disposed, and hands it
    ''' this form's client and mode.
    ''' </summary>
    Private Sub btnDetails_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDetails.Click
        Try
            If g_objFrmMgnDet Is Nothing OrElse g_objFrmMgnDet.IsDisposed Then
                Dim rect As New Rectangle(0, 0, 0, 0)
                g_objFrmMgnDet = New frmMgnDet(rect)
            End If

            With g_objFrmMgnDet
                .MdiParent = g_objMDINeutrino
                .StartPosition = FormStartPosition.Manual
                .Name = "g_objFrmMgnDet"
                ' Copied before ClientCode, the same order this form's own ClientCode setter
                ' relies on.
                .FromMgnSumm = Me.m_bFromMgnSumm
                .ClientCode = Me.m_sClientCode
                .Show()
                .BringToFront()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' From the summary, it re-requests the pinned client. Otherwise it first pushes the combo's
    ''' choice into gblVar.ClientCode and then requests for the global code.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        Try
            If m_bFromMgnSumm Then
                RequestMargin(Me.m_sClientCode, Custom.ExchSegment.All, True)
            Else
                If cmbClientCode.Visible Then
                    Dim sClientCode As String = String.Empty
                    ' No selection leaves an empty code, which is still written to
                    ' gblVar.ClientCode.
                    If Not IsNothing(cmbClientCode.SelectedItem) Then sClientCode = DirectCast(Me.cmbClientCode.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString
                    gblVar.ClientCode = sClientCode.ToUpper
                End If
                Dim sRequestCode As String = gblVar.ClientCode
                ' Client, Branch and Sub_Broker logins request with ClCdForOrder instead of
                ' ClientCode.
                If gblVar.ClientType = ClientTypes.Client Or gblVar.ClientType = ClientTypes.Branch Or gblVar.ClientType = ClientTypes.Sub_Broker Then sRequestCode = gblVar.ClCdForOrder
                RequestMargin(sRequestCode, Custom.ExchSegment.All, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the client's name from g_htClients keyed by the combo text, or clears the label for an
    ''' unknown code.
    ''' </summary>
    Private Sub cmbClientCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbClientCode.SelectedIndexChanged
        Try
            If g_htClients.ContainsKey(cmbClientCode.Text) Then
                lblClient.Text = g_htClients.Item(cmbClientCode.Text)
            Else
                lblClient.Text = String.Empty
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbClientCode_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbClientCode.Validated
        Try
            ' Nothing is picked when the combo is empty (opened from the margin summary) or left
            ' blank: the global code stays.
            If cmbClientCode.SelectedItem Is Nothing Then Exit Sub
            Dim strClCd As String = DirectCast(cmbClientCode.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper
            ' Acts only on a real change, so ClientCodeChanged is not called when the same client
            ' is picked again.
            If gblVar.ClientCode <> strClCd Then
                Dim strCel As String = strClCd
                ' A value containing "|" is replaced by the combo text up to its first "|".
                If strCel.IndexOf("|") <> -1 Then strCel = Split(cmbClientCode.Text.Trim, "|")(0)
                gblVar.ClientCode = strCel.ToUpper
                ClientCodeChanged(Me)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbClientCode_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmbClientCode.Validating
        Try
            Dim strClCd As String = Me.cmbClientCode.Text
            ' The selected item's Value takes precedence over whatever text is typed.
            If Not IsNothing(cmbClientCode.SelectedItem) Then strClCd = DirectCast(cmbClientCode.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString
            ' Focus stays in the combo until the entry is a known client code, OWN or --ALL--.
            ' Client logins are never held, nor a hidden combo (the statement opened from the
            ' margin summary) or a window closed at logout. Typed text is checked when nothing is
            ' selected.
            e.Cancel = Not (g_acsAllClientCodes.IndexOf(strClCd) <> -1 OrElse strClCd = "OWN" OrElse strClCd = "--ALL--") AndAlso Not gblVar.ClientType = ClientTypes.Client AndAlso cmbClientCode.Visible AndAlso gblVar.AppLoginStatus
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decides which tab pages and client controls this login sees before the grids are filled.
    ''' </summary>
    Private Sub frmMargin_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            If Not (gblVar.PermitEquity Or gblVar.PermitFNO) Then tabMargin.TabPages.Remove(tbpgCASH_FNO)
            ' The currency page is removed for every login; the cash/FNO and commodity pages stay
            ' only with the matching permissions.
            tabMargin.TabPages.Remove(tbpgCurrency)
            If Not gblVar.PermitComm Then tabMargin.TabPages.Remove(tbpgCommodity)

            ' Opened from the summary, the combo is not filled and stays hidden, whatever client
            ' codes exist.
            If Not m_bFromMgnSumm Then UpdateClCdColl(g_acsClientCodes)
            cmbClientCode.Visible = g_acsClientCodes.Length > 0 And Not Me.m_bFromMgnSumm
            lblClientCode.Visible = g_acsClientCodes.Length > 0 And Not Me.m_bFromMgnSumm
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " Grid Related Functions "

    ''' <summary>
    ''' Runs on the commodity grid settings' AfterFormLoad. It lays out both grids, themes their
    ''' context menus and may issue the first request.
    ''' </summary>
    Private Sub AfterFormLoad()
        Try
            CreateGridNSEFNO()
            CreateGridComm()

            'Set Menu Renderer for Grid
            cfgMargin.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            cfgMarginCurr.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            cfgMarginComm.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)

            Dim strClientCode As String = gblVar.ClientCode
            If gblVar.ClientType = ClientTypes.Client Or gblVar.ClientType = ClientTypes.Branch Or gblVar.ClientType = ClientTypes.Sub_Broker Then strClientCode = gblVar.ClCdForOrder
            ' It requests at once if the user chose to remember the client code and one is set. It
            ' also requests when the combo is hidden for a login with no client list, but not when
            ' the form is opened from the summary. Visibility here is the value frmMargin_Load
            ' set.
            If (gblPref.RemClCd AndAlso strClientCode <> "") OrElse Not (cmbClientCode.Visible OrElse Me.m_bFromMgnSumm) Then
                SelectClient2Cmb(strClientCode)
                ' This first request asks only for the NSE cash segment; every other request in
                ' the form asks for all segments.
                RequestMargin(strClientCode, Custom.ExchSegment.NSECash, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' FindString matches the first item whose text starts with sItem, ignoring case, so "AB" would
    ''' pick an "ABC|..." entry. With no match, the current selection is kept. A change of index
    ''' also updates lblClient through SelectedIndexChanged.
    ''' </summary>
    Private Sub SelectClient2Cmb(ByVal sItem As String)
        Try
            Dim iPos As Integer = cmbClientCode.FindString(sItem, 0)
            If iPos <> -1 Then cmbClientCode.SelectedIndex = iPos
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the grid to one row per caption below the fixed rows, writes the captions, then bolds
    ''' the totals and draws borders.
    ''' </summary>
    Private Sub CreateGridNSEFNO()
        Try
            Dim astrMgn() As String = {cLEDBAL, cPDHV, cRECPAY, cPL1, cADHOC, cNETMGN, "", "Utilisation :", _
                    cMBPO_CASH, cMBPO_FNO, cMBPO_OTH, cMBPO, "", _
                    cMBOP_CASH, cMBOP_FNO, cMBOP_OTH, cMBOP, "", _
                    "Total Margin Utilised", "", _
                    cAVLBMGN}
            With cfgMargin
                ' Any rows beyond the caption list are dropped and missing ones added, so the row
                ' constants stay valid after a rebuild.
                .Rows.Count = .Rows.Fixed + astrMgn.Length
                Dim iRow As Integer
                For iRow = 0 To astrMgn.Length - 1
                    Dim ltr As Integer = iRow + .Rows.Fixed
                    cfgMargin.Rows(ltr).Item(cDESC) = astrMgn(iRow)
                Next

                ' The net margin row is bolded like the utilised and available totals.
                .Rows(cINETMGN).StyleNew.Font = New Font(.Font, FontStyle.Bold)
                .Rows(cIUTILMGN).StyleNew.Font = New Font(.Font, FontStyle.Bold)
                .Rows(cIAVLBMGN).StyleNew.Font = New Font(.Font, FontStyle.Bold)

                Dim LPR As CellRange
                ' Single cells at literal row/column indices get a black horizontal border; these
                ' numbers are not tied to the row constants and need moving by hand if captions
                ' are added.
                LPR = .GetCellRange(3, 2)
                LPR.StyleNew.Border.Direction = BorderDirEnum.Horizontal
                LPR = .GetCellRange(3, 2)
                LPR.StyleNew.Border.Color = Color.Black

                LPR = .GetCellRange(5, 2)
                LPR.StyleNew.Border.Direction = BorderDirEnum.Horizontal
                LPR = .GetCellRange(5, 2)
                LPR.StyleNew.Border.Color = Color.Black

                LPR = .GetCellRange(11, 2)
                LPR.StyleNew.Border.Direction = BorderDirEnum.Horizontal
                LPR = .GetCellRange(11, 2)
                LPR.StyleNew.Border.Color = Color.Black

                LPR = .GetCellRange(16, 2)
                LPR.StyleNew.Border.Direction = BorderDirEnum.Horizontal
                LPR = .GetCellRange(16, 2)
                LPR.StyleNew.Border.Color = Color.Black

                LPR = .GetCellRange(18, 3)
                LPR.StyleNew.Border.Direction = BorderDirEnum.Horizontal
                LPR = .GetCellRange(18, 3)
                LPR.StyleNew.Border.Color = Color.Black

                ' Both amount columns get one-pixel borders on both sides, framing the figures.
                .Cols(cAMT1).StyleNew.Border.Direction = BorderDirEnum.Both
                .Cols(cAMT1).StyleNew.Border.Width = 1

                .Cols(cAMT2).StyleNew.Border.Direction = BorderDirEnum.Both
                .Cols(cAMT2).StyleNew.Border.Width = 1
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same layout as CreateGridNSEFNO for the commodity grid, with its own caption list and row
    ''' constants.
    ''' </summary>
    Private Sub CreateGridComm()
        Try
            Dim astrMgn() As String = {cLEDBAL, cRECPAY, cADHOC, cPL1, cMGNMULTComm, cINITMGNComm, _
                    cMBPOComm, cMBOPComm, cUTILMGN, cACTMGNComm, "", _
                    cAVLBMGNComm}
            With cfgMarginComm
                ' The row count is derived from the array, so the 12 captions give 12 data rows
                ' under the header.
                .Rows.Count = .Rows.Fixed + astrMgn.Length
                Dim iRow As Integer
                For iRow = 0 To astrMgn.Length - 1
                    Dim ltr As Integer = iRow + .Rows.Fixed
                    .Rows(ltr).Item(cDESC) = astrMgn(iRow)
                Next

                ' cIINITMGNComm is the margin available for trading.
                .Rows(cIINITMGNComm).StyleNew.Font = New Font(.Font, FontStyle.Bold)
                .Rows(cIUTILMGNComm).StyleNew.Font = New Font(.Font, FontStyle.Bold)
                .Rows(cIAVLBMGNComm).StyleNew.Font = New Font(.Font, FontStyle.Bold)

                Dim LPR As CellRange
                LPR = .GetCellRange(3, 2)
                LPR.StyleNew.Border.Direction = BorderDirEnum.Horizontal
                LPR = .GetCellRange(3, 2)
                LPR.StyleNew.Border.Color = Color.Black

                LPR = .GetCellRange(5, 2)
                LPR.StyleNew.Border.Direction = BorderDirEnum.Horizontal
                LPR = .GetCellRange(5, 2)
                LPR.StyleNew.Border.Color = Color.Black

                LPR = .GetCellRange(8, 2)
                LPR.StyleNew.Border.Direction = BorderDirEnum.Horizontal
                LPR = .GetCellRange(8, 2)
                LPR.StyleNew.Border.Color = Color.Black

                .Cols(cAMT1).StyleNew.Border.Direction = BorderDirEnum.Both
                .Cols(cAMT1).StyleNew.Border.Width = 1

                .Cols(cAMT2).StyleNew.Border.Direction = BorderDirEnum.Both
                .Cols(cAMT2).StyleNew.Border.Width = 1

            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " Margin Related Functions "

    Private Delegate Sub dgDisplayDet(ByVal stMgn As Custom.MarginInfoResponse)
    ''' <summary>
    ''' Marshals to the UI thread, fills both grids from the same response, then re-selects the
    ''' global client in the combo.
    ''' </summary>
    Public Sub DisplayDet(ByVal stMgn As Custom.MarginInfoResponse)
        Try
            If InvokeRequired Then
                ' Invoke blocks the calling thread until the UI thread has finished the update.
                Invoke(New dgDisplayDet(AddressOf DisplayDet), New Object() {stMgn})
            Else
                DisplayDetEquity(stMgn)
                DisplayDetComm(stMgn)
                SelectClient2Cmb(gblVar.ClientCode)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgDisplayDetEquity(ByVal stMgn As Custom.MarginInfoResponse)
    ''' <summary>
    ''' Fills the cash/FNO grid. Component amounts go in the Amt1 column and subtotals and totals in
    ''' Amt2.
    ''' </summary>
    Public Sub DisplayDetEquity(ByVal stMgn As Custom.MarginInfoResponse)
        Try
            If InvokeRequired Then
                Invoke(New dgDisplayDetEquity(AddressOf DisplayDetEquity), New Object() {stMgn})
            Else
                ' Replies for other clients are ignored. A reply is accepted if it matches the
                ' global code, the user's own ID while OWN is selected, the pinned code of a
                ' summary-opened form, or ClCdForOrder.
                If (gblVar.ClientCode = stMgn.ClientCode) OrElse _
                        (gblVar.ClientCode = "OWN" AndAlso gblVar.UserID = stMgn.ClientCode) OrElse _
                         (Me.m_sClientCode = stMgn.ClientCode) OrElse _
                         (gblVar.ClCdForOrder = stMgn.ClientCode) Then
                    ' A summary-opened form titles itself with its pinned client and looks up that
                    ' client's name; otherwise the global code is shown.
                    If Me.m_bFromMgnSumm Then
                        Me.Text = "Margin Statement for " & Me.m_sClientCode
                        lblClient.Text = g_htClients(Me.m_sClientCode)
                    Else
                        Me.Text = "Margin Statement for " & gblVar.ClientCode
                    End If
                    With cfgMargin
                        ' Update Headers
                        .Rows(cINETMGN).Item(cDESC) = "Net Mgn Avlb for Trading @" & CStr(stMgn.MgnMult) & "x"

                        ' Initial Margin Available for Trading
                        .Rows(cILEDBAL).Item(cAMT1) = stMgn.LedBal
                        .Rows(cIPDHV).Item(cAMT1) = stMgn.PDHV
                        .Rows(cIRECPAY).Item(cAMT1) = stMgn.RecPay
                        .Rows(cIINITMGN).Item(cAMT1) = stMgn.PL
                        .Rows(cIADHOC).Item(cAMT1) = stMgn.Adhoc
                        .Rows(cINETMGN).Item(cAMT2) = stMgn.InitMgn

                        ' Margins for Pending Orders
                        .Rows(cIMBPO_CASH).Item(cAMT1) = stMgn.MBPOCash
                        .Rows(cIMBPO_FNO).Item(cAMT1) = stMgn.MBPOFno
                        .Rows(cIMBPO_OTH).Item(cAMT1) = stMgn.MBPOOth
                        .Rows(cIMBPO).Item(cAMT2) = stMgn.MBPO
                        'Margins for Open Positions
                        .Rows(cIMBOP_CASH).Item(cAMT1) = stMgn.MBOPCash
                        .Rows(cIMBOP_FNO).Item(cAMT1) = stMgn.MBOPFno
                        .Rows(cIMBOP_OTH).Item(cAMT1) = stMgn.MBOPOth
                        .Rows(cIMBOP).Item(cAMT2) = stMgn.MBOP

                        'Total Utilised and Avlb
                        .Rows(cIUTILMGN).Item(cAMT2) = stMgn.UtilMgn
                        .Rows(cIAVLBMGN).Item(cAMT2) = stMgn.AvlbMgn
                    End With
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgDisplayDetComm(ByVal stMgn As Custom.MarginInfoResponse)
    ''' <summary>
    ''' Fills the commodity grid from the same reply fields plus ExpMult and ActMgn.
    ''' </summary>
    Public Sub DisplayDetComm(ByVal stMgn As Custom.MarginInfoResponse)
        Try
            If InvokeRequired Then
                Invoke(New dgDisplayDetComm(AddressOf DisplayDetComm), New Object() {stMgn})
            Else
                ' Same filter as DisplayDetEquity without the pinned-code test, so a
                ' summary-opened form showing another client leaves this grid alone.
                If (gblVar.ClientCode = stMgn.ClientCode) OrElse _
                        (gblVar.ClientCode = "OWN" AndAlso gblVar.UserID = stMgn.ClientCode) OrElse _
                         (gblVar.ClCdForOrder = stMgn.ClientCode) Then
                    ' In DisplayDet this runs after DisplayDetEquity, so when this filter also
                    ' passes, this title, always with the global code, replaces the one set there.
                    Me.Text = "Margin Statement for " & gblVar.ClientCode
                    With cfgMarginComm
                        ' The exposure multiple row is hidden for Client logins.
                        .Rows(cIMGNMULTComm).Visible = gblVar.ClientType <> ClientTypes.Client
                        .Rows(cILEDBALComm).Item(cAMT1) = stMgn.LedBal
                        .Rows(cIRECPAYComm).Item(cAMT1) = stMgn.RecPay
                        .Rows(cIADHOCComm).Item(cAMT1) = stMgn.Adhoc
                        .Rows(cPL).Item(cAMT1) = stMgn.PL

                        ' The multiple is written even for Client logins, whose row is hidden just
                        ' above.
                        .Rows(cIMGNMULTComm).Item(cAMT1) = stMgn.ExpMult

                        .Rows(cIINITMGNComm).Item(cAMT2) = stMgn.InitMgn
                        .Rows(cIMBPOComm).Item(cAMT1) = stMgn.MBPO
                        .Rows(cIMBOPComm).Item(cAMT1) = stMgn.MBOP

                        'Total Utilised and Avlb
                        .Rows(cIUTILMGNComm).Item(cAMT2) = stMgn.UtilMgn
                        .Rows(cIACTMGNComm).Item(cAMT2) = stMgn.ActMgn
                        .Rows(cIAVLBMGNComm).Item(cAMT2) = stMgn.AvlbMgn
                    End With
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " UI Related Functions "

    Private Delegate Sub dgUpdateClCdColl(ByVal acsClCds As ClassLibrary.clsValDescPair())
    ''' <summary>
    ''' Rebuilds the client combo from the given list, choosing a default selection.
    ''' </summary>
    Public Sub UpdateClCdColl(ByVal acsClCds As ClassLibrary.clsValDescPair())
        Try
            If InvokeRequired Then
                Invoke(New dgUpdateClCdColl(AddressOf UpdateClCdColl), New Object() {acsClCds})
            Else
                With cmbClientCode
                    .Items.Clear()
                    If acsClCds.Length > 0 Then
                        ' Proprietary logins get an OWN entry ahead of the list, so with no global
                        ' code, index 0 selects OWN.
                        If gblVar.ClientType = ClientTypes.Proprietary Then .Items.Add(New ClassLibrary.clsValDescPair("OWN", "OWN|Proprietary"))
                        .Items.AddRange(acsClCds)
                        ' With no global code, the first entry is selected; when codes are
                        ' remembered, the current global code is selected instead.
                        If gblVar.ClientCode = "" Then .SelectedIndex = 0
                        If gblPref.RemClCd AndAlso gblVar.ClientCode <> "" Then SelectClient2Cmb(gblVar.ClientCode)
                    Else
                        ' With an empty list, the combo holds only the current global code, if
                        ' there is one.
                        If Not gblVar.ClientCode Is Nothing Then .Items.Add(New ClassLibrary.clsValDescPair(gblVar.ClientCode, gblVar.ClientCode))
                        If .Items.Count > 0 Then .SelectedIndex = 0
                    End If
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgClearForm()
    ''' <summary>
    ''' Resets the title and zeroes the main cash/FNO amounts.
    ''' </summary>
    Public Sub ClearForm()
        Try
            If InvokeRequired Then
                Invoke(New dgClearForm(AddressOf ClearForm))
            Else

                Me.Text = "Margin Statement for "

                ' Only these rows are set to 0; PDHV, the per-segment pending/open rows, the
                ' net-margin caption and the commodity grid keep their last values.
                With cfgMargin
                    ' Initial Margin Available for Trading
                    .Rows(cILEDBAL).Item(cAMT1) = 0
                    .Rows(cIRECPAY).Item(cAMT1) = 0
                    .Rows(cIADHOC).Item(cAMT1) = 0
                    .Rows(cIINITMGN).Item(cAMT1) = 0
                    .Rows(cINETMGN).Item(cAMT2) = 0

                    'Margin Utilised
                    .Rows(cIMBPO).Item(cAMT2) = 0
                    .Rows(cIMBOP).Item(cAMT2) = 0

                    'Total Utilised and Avlb
                    .Rows(cIUTILMGN).Item(cAMT2) = 0
                    .Rows(cIAVLBMGN).Item(cAMT2) = 0

                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgOnClientCodeChanged()
    ''' <summary>
    ''' Follows a change of the global client code made elsewhere. This method has no Try/Catch, so
    ''' exceptions reach the caller.
    ''' </summary>
    Public Overloads Sub OnClientCodeChanged()
        If Me.InvokeRequired Then
            Me.Invoke(New dgOnClientCodeChanged(AddressOf OnClientCodeChanged))
        Else
            Dim iPos As Integer = cmbClientCode.FindString(gblVar.ClientCode.Trim, 0)
            ' Dealer and Branch_Dealer logins close this form when the new code is not in their
            ' combo.
            If gblVar.ClientType = ClientTypes.Dealer Or gblVar.ClientType = ClientTypes.Branch_Dealer Then
                If iPos = -1 Then Me.Close()
            Else
                If iPos <> -1 Then
                    Me.cmbClientCode.SelectedIndex = iPos
                    ' m_sClientCode is set directly, bypassing the ClientCode setter, so exactly
                    ' one request is made, the explicit one below.
                    Me.m_sClientCode = cmbClientCode.SelectedItem.ToString
                    RequestMargin(Me.m_sClientCode, Custom.ExchSegment.All, False)
                End If
            End If
        End If
    End Sub
#End Region

End Class
