' Shows live market depth for one scrip, identified by a token, in a tool window. The toolbar
' combos pick a segment and then a scrip and series, or an underlying, instrument type, expiry and
' strike. Tab or Enter turns the current choice into a token through g_objScripMaster, and
' SendReq2BCast then switches subscriptions: it drops the old bid/offer feed, assigns Token (which
' repaints the static grids), copies any open market watch snapshot and subscribes to the new
' token. The feed entry points (ProcessMW_F, ProcessTouchline, ProcessBidOffer, ProcessBestBidOff,
' ProcessOI) marshal onto the UI thread with Invoke and write to the grids only when the incoming
' token is the shown token or its underlying. The flags m_bFromCode, m_bDontReqDepth and
' m_bFullyLoaded keep code-driven combo changes from cascading or sending requests before the
' scrip lists are loaded.
Imports C1.Win.C1FlexGrid
Imports ClassLibrary
Imports GalneVex.Custom

Public Class frmMarketDepth

#Region "Initialisation"

#Region "Variables"

    ''' <summary>
    ''' Bounds passed to the constructor. AfterFormLoad reapplies its location and size when they
    ''' are non-empty, after the settings object has finished loading the form.
    ''' </summary>
    Private m_rect As Drawing.Rectangle
    Private m_sSymbol As String
    ''' <summary>
    ''' Token whose depth is shown, where 0 means none yet. Every feed handler compares the incoming
    ''' token with it. Changing it through the Token property clears the grids and refills the
    ''' static data.
    ''' </summary>
    Private m_iToken As UInteger
    ''' <summary>
    ''' Single-letter exchange type compared with "C", "D", "M" and "U". It chooses the cash or FNO
    ''' panel, the price format and which FNO rows the feed handlers fill.
    ''' </summary>
    Private m_sExchType As String
    Private m_sExch As String
    ''' <summary>
    ''' PopStaticData sets it to 0 for cash scrips and otherwise fills it from the scrip master.
    ''' ProcessMW_F matches ticks against it to fill the Underlying Value and Premium rows.
    ''' </summary>
    Private m_iUnderlyingToken As UInteger                          'For FNO symbols this is the respective future or cash token
    ''' <summary>
    ''' Last traded rate of the shown token. It is kept so that a later tick for the underlying can
    ''' compute premium/discount as this rate minus the underlying's rate.
    ''' </summary>
    Private m_LastRate As Single
    ''' <summary>
    ''' Price format string. SetPref and SetUpBest5Grid both overwrite it, so whichever ran last
    ''' decides the format. For example, 1234.5 shows as "1,234.50" with the default and as
    ''' "1,234.5000" in the four-decimal case.
    ''' </summary>
    Private m_AMTFRMT As String = "#,##0.00"
    ''' <summary>
    ''' Every displayed price is divided by this before formatting. SetPref assigns 1 in both
    ''' branches, so prices appear exactly as received.
    ''' </summary>
    Private m_DivideBy As Integer = 1
    ''' <summary>
    ''' Stays False until the constructor has run InitializeComponent. SetFormWidth does nothing
    ''' while it is False, because panel VisibleChanged events call SetFormWidth.
    ''' </summary>
    Private m_bInitialised As Boolean = False
    ''' <summary>
    ''' The four top-of-book fields back the read-only properties. PopulateDataCash,
    ''' PopulateLabels(MktWatch) and ProcessTouchline write them.
    ''' </summary>
    Private m_BidRate As Single
    Private m_OffRate As Single
    Private m_BidQty As Integer
    Private m_OffQty As Integer
    Private m_iID As Integer

    ''' <summary>
    ''' When True, tscExpiry_SelectedIndexChanged skips its depth request. PopSSTB sets it while it
    ''' selects values in code, so an in-between scrip is never subscribed.
    ''' </summary>
    Private m_bDontReqDepth As Boolean = False

    ''' <summary>
    ''' Caption text built by the touchline overload of PopulateLabels.
    ''' </summary>
    Private m_sCaption As String
    ''' <summary>
    ''' True while code fills or selects combo items. The segment, NSE scrip, underlying/inst type
    ''' and expiry change handlers see it and exit early, which stops the repopulation cascade. Each
    ''' setter puts it back to False afterwards.
    ''' </summary>
    Private m_bFromCode As Boolean

    ''' <summary>
    ''' SendReq2BCast ignores every token until this is True. Only PopSSTB() and FetchNPopSSTB set
    ''' it, after the scrip lists are loaded.
    ''' </summary>
    Private m_bFullyLoaded As Boolean

    Private clrLTBLUE As Color = Color.FromArgb(255, 225, 240, 255)
    ''' <summary>
    ''' m_bkClr is replaced by a near-white colour in SetUpGrids before any grid reads it. m_frClr
    ''' and m_lnClr are used as they are for cell text and grid lines.
    ''' </summary>
    Private m_bkClr As Color = Color.White
    Private m_frClr As Color = Color.Black
    Private m_lnClr As Color = Color.FromArgb(120, 120, 120)
    ''' <summary>
    ''' One-shot timer created by PopSSTB(SSTBValues) to run FetchNPopSSTB 100 ms later on a
    ''' thread-pool thread. Holding it in a field keeps it from being garbage-collected before it
    ''' fires.
    ''' </summary>
    Private m_timer As Threading.Timer
#End Region

    ''' <summary>
    ''' An empty size in rect keeps the designer size. An empty location still goes to the settings
    ''' object, but AfterFormLoad reapplies only a non-empty location.
    ''' </summary>
    Public Sub New(ByVal rect As Drawing.Rectangle)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Let the FormSettings know that this form can allow itself to be tracked
        Me.StartPosition = FormStartPosition.Manual
        ' The settings object is given the form, its name, the user id and the start location. It
        ' raises AfterFormLoad once it has loaded, and the rest of the setup happens there.
        Dim objSettings As New FormSettings.clsFormSettings
        objSettings.ParentForm = Me
        objSettings.FormName = Me.Name
        objSettings.UserId = gblVar.UserID
        objSettings.Location = rect.Location
        objSettings.CloseOnEscapeKey = True
        If Not rect.Size.IsEmpty Then
            ' Converts the wanted outer size into a client size by subtracting the frame. For
            ' example, rect 300x400 with form 316x439 and client 300x400 gives a frame of 16x39,
            ' so the client becomes 284x361 and the outer size matches rect.
            objSettings.ClientSize = Drawing.Size.Subtract(rect.Size, Drawing.Size.Subtract(Me.Size, Me.ClientSize))
        End If
        m_rect = rect
        AddHandler objSettings.AfterFormLoad, AddressOf Me.AfterFormLoad
        ' Set only after InitializeComponent, so SetFormWidth starts resizing from here on.
        m_bInitialised = True

        ' Dark scheme for a black broker colour setting. SetUpGrids later sets BackColor to
        ' 80,80,80 in every case, so only the ForeColor survives.
        If gBrokerRights.ColorScheme.ToArgb = System.Drawing.Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = System.Drawing.Color.LightSteelBlue

        End If
    End Sub

#End Region

#Region "Properties"
#Region "String"

    Public Property Symbol() As String
        Get
            Return m_sSymbol
        End Get
        Set(ByVal Value As String)
            m_sSymbol = Value
        End Set
    End Property

#End Region

#Region "Unsigned Int"

    Public Property UnderlyingToken() As UInteger
        Get
            Return m_iUnderlyingToken
        End Get
        Set(ByVal Value As UInteger)
            m_iUnderlyingToken = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter reacts only to a real change, and assigning the same token does not refresh.
    ''' PopStaticData reads m_sExchType and m_sExch, so ExchType and Exchange must be set before
    ''' Token, which is the order SendReq2BCast uses.
    ''' </summary>
    Public Property Token() As UInteger
        Get
            Return m_iToken
        End Get
        Set(ByVal Value As UInteger)
            If m_iToken <> Value Then
                m_iToken = Value
                PopStaticData()
            End If
        End Set
    End Property

#End Region

#Region "Exchange Type"
    ''' <summary>
    ''' Panel visibility is updated on every assignment, even an unchanged one: "C" shows the cash
    ''' panel, "D" or "M" shows the FNO panel, and anything else shows neither. Panel VisibleChanged
    ''' also resizes the form.
    ''' </summary>
    Public Property ExchType() As String
        Get
            Return m_sExchType
        End Get
        Set(ByVal Value As String)
            'Changes the Panel Details in the Form
            pnlCash.Visible = (Trim(Value) = "C")
            pnlFNO.Visible = (Value = "D" OrElse Value = "M")
            'End of panel change in the Form Condition
            If m_sExchType = Value Then Exit Property
            ' SetFormWidth depends only on the panel visibility set above, so it can run before
            ' the field changes. SetPref must run after it, because it reads the new m_sExchType
            ' together with m_sExch.
            SetFormWidth()
            m_sExchType = Value
            SetPref()
        End Set
    End Property

    ''' <summary>
    ''' Picks four decimals only when the exchange is "N" or "M" and the type is "U". For example,
    ''' 82.1234 shows as "82.1234" there and as "82.12" otherwise. It runs only when ExchType
    ''' actually changes, so until then the format chosen by SetUpBest5Grid at load stays in force.
    ''' </summary>
    Private Sub SetPref()
        Try
            If (m_sExch = "N" AndAlso m_sExchType = "U") OrElse (m_sExch = "M" AndAlso m_sExchType = "U") Then
                m_AMTFRMT = "#,##0.0000"
                m_DivideBy = 1
            Else
                m_AMTFRMT = "#,##0.00"
                m_DivideBy = 1
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Exchange"
    ''' <summary>
    ''' Single-letter exchange code read by SetPref, PopStaticData, ProcessMW_F and ProcessOI.
    ''' SendReq2BCast assigns it before ExchType.
    ''' </summary>
    Public Property Exchange() As String
        Get
            Return m_sExch
        End Get
        Set(ByVal Value As String)
            m_sExch = Value
        End Set
    End Property
#End Region

#Region "Single"
    Public ReadOnly Property LastRate() As Single
        Get
            Return m_LastRate
        End Get
    End Property


    ''' <summary>
    ''' BidRate, OffRate, BidQty and OffQty return the top of book last written by a feed handler.
    ''' They are not cleared when Token changes, so they keep the previous scrip's values until a
    ''' new tick arrives.
    ''' </summary>
    Public ReadOnly Property BidRate() As Single
        Get
            Return m_BidRate
        End Get
    End Property

    Public ReadOnly Property OffRate() As Single
        Get
            Return m_OffRate
        End Get
    End Property

#End Region

#Region "Long"
    Public ReadOnly Property BidQty() As Integer
        Get
            Return m_BidQty
        End Get
    End Property

    Public ReadOnly Property OffQty() As Integer
        Get
            Return m_OffQty
        End Get
    End Property
#End Region

#Region "Int"

    Public Property ID() As Integer
        Get
            Return m_iID
        End Get
        Set(ByVal Value As Integer)
            m_iID = Value
        End Set
    End Property

#End Region

#End Region

#Region "Events"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMarketDepth_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub

    Private Sub frmMarketDepth_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ''' <summary>
    ''' Sends the unsubscribe (False) for the shown token's bid/offer feed. Token 0 means nothing
    ''' was ever requested, so nothing is sent.
    ''' </summary>
    Private Sub frmMarketDepth_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If m_iToken <> 0 Then
                RequestBidOffer(m_iToken, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks -, _, + and = as handled when they reach the form's KeyPress, so those characters are
    ''' not entered.
    ''' </summary>
    Private Sub frmMarketDepth_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            If CStr(e.KeyChar) = "-" OrElse CStr(e.KeyChar) = "_" OrElse CStr(e.KeyChar) = "+" OrElse CStr(e.KeyChar) = "=" Then e.Handled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMarketDepth_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Sees keys before the focused control does. The toolbar combos are ToolStripComboBoxes, so
    ''' their hosted .Control is what becomes ActiveControl. The base call at the end still runs, so
    ''' Tab keeps moving focus after the request.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Debug.Print(keyData.ToString)
        'SEND SUBSCRIPTION REQUEST ONCE VALUES ARE SELECTED OR CHANGED
        Select Case keyData
            ' Resolves a token from whichever scrip combo has focus and requests its depth. If
            ' focus is elsewhere, for example on tscSegment, iToken stays 0 and SendReq2BCast
            ' ignores it.
            Case Keys.Shift Or Keys.Tab, Keys.Tab
                Dim iToken As UInteger
                If Me.ActiveControl.Equals(tscBSEScrips.Control) Then
                    iToken = GetToken(tscBSEScrips)
                ElseIf Me.ActiveControl.Equals(tscNSEScrips.Control) Then
                    iToken = GetToken(tscNSEScrips)
                ElseIf Me.ActiveControl.Equals(tscSeries.Control) Then
                    iToken = GetToken(tscSeries)
                ElseIf Me.ActiveControl.Equals(tscNMInstType.Control) Then
                    iToken = GetToken(tscNMInstType)
                ElseIf Me.ActiveControl.Equals(tscUnderlying.Control) Then
                    iToken = GetToken(tscUnderlying)
                ElseIf Me.ActiveControl.Equals(tscInstType.Control) Then
                    iToken = GetToken(tscInstType)
                ElseIf Me.ActiveControl.Equals(tscExpiry.Control) Then
                    iToken = GetToken(tscExpiry)
                ElseIf Me.ActiveControl.Equals(tscStrikePrice.Control) Then
                    iToken = GetToken(tscStrikePrice)
                ElseIf Me.ActiveControl.Equals(tscICEXUnderlying.Control) Then
                    iToken = GetToken(tscICEXUnderlying)
                End If
                SendReq2BCast(iToken)

            ' Escape closes the form only while focus is in one of the toolbar combos, segment
            ' included.
            Case Keys.Escape
                'Close the screen when the escape key is pressed in the scrip selection
                If Me.ActiveControl.Equals(tscBSEScrips.Control) OrElse Me.ActiveControl.Equals(tscNSEScrips.Control) OrElse Me.ActiveControl.Equals(tscSeries.Control) OrElse Me.ActiveControl.Equals(tscNMInstType.Control) OrElse Me.ActiveControl.Equals(tscUnderlying.Control) OrElse Me.ActiveControl.Equals(tscInstType.Control) OrElse Me.ActiveControl.Equals(tscExpiry.Control) OrElse Me.ActiveControl.Equals(tscStrikePrice.Control) OrElse Me.ActiveControl.Equals(tscICEXUnderlying.Control) OrElse Me.ActiveControl.Equals(tscSegment.Control) Then
                    Close()
                End If

        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Runs after the settings object has loaded the form. It reapplies the constructor's
    ''' rectangle, fills the toolbar before building the grids, switches to a sizable tool-window
    ''' border, fits the width to the visible panel and focuses the segment combo.
    ''' </summary>
    Private Sub AfterFormLoad()
        Try
            If Not m_rect.Location.IsEmpty Then Me.Location = m_rect.Location
            If Not m_rect.Size.IsEmpty Then Me.Size = m_rect.Size
            PopulateScripSelToolBar()
            SetUpGrids()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
            SetFormWidth()
            tscSegment.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Clicking any of the four grids returns focus to the form, so grid cells do not keep it.
    ''' </summary>
    Private Sub Control_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgOHLC.Click, cfgBest5.Click, cfgTBOQ.Click, cfgDetails.Click
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Both detail panels share this handler, so any show or hide re-fits the width.
    ''' </summary>
    Private Sub pnlCash_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlCash.VisibleChanged, pnlFNO.VisibleChanged
        SetFormWidth()
    End Sub

    ''' <summary>
    ''' Refills the NM inst type and segment lists while keeping the previous segment index. On the
    ''' first call that index is -1, which becomes 0. Setting SelectedIndex raises
    ''' tscSegment_SelectedIndexChanged, which sets up combo visibility. Selecting "Futures" raises
    ''' the shared underlying/inst type handler.
    ''' </summary>
    Public Sub PopulateScripSelToolBar()
        Try
            tscNMInstType.Items.Clear()
            tscNMInstType.Items.AddRange(g_objScripMaster.GetNMInstType())

            Dim iSegIndx As Integer = tscSegment.SelectedIndex

            If tscSegment.Items.Count > 0 Then tscSegment.Items.Clear()
            'Excludes the segments that are not allowed by the permissions & mode of operations
            tscSegment.Items.AddRange(GetAllSegmentsAllowed())

            ' -1 means nothing was selected before, so the first allowed segment is taken.
            If iSegIndx = -1 Then iSegIndx = 0
            If tscSegment.Items.Count > 0 Then tscSegment.SelectedIndex = iSegIndx

            'Populates the Insttype combo and selects the first index
            tscInstType.Items.Clear()
            tscInstType.Items.AddRange(New String() {"Futures", "Calls", "Puts"})

            tscInstType.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Key codes below 47 pass through: Tab 9, Enter 13, Escape 27, arrows 37–40 and Delete 46.
    ''' Digits (48 and up) and letters are suppressed, so the segment can be changed only through
    ''' list navigation, never by typing over it.
    ''' </summary>
    Private Sub tscSegment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscSegment.KeyDown
        Try
            If CInt(e.KeyCode) < 47 Then Return
            e.SuppressKeyPress = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each segment item is a clsValDescPair whose Value is the ExchSegment number. Cash segments
    ''' show the scrip box, and NSECash also shows Series. NSECurr, BSEFO and NSEFO show the NM inst
    ''' type combo and rebuild their underlyings through its handler. Every non-cash segment shows
    ''' the underlying combo.
    ''' </summary>
    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged

        Try
            Dim iSegment As ExchSegment
            iSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)
            Dim bNSeg As Boolean = (iSegment = ExchSegment.NSECash)
            Dim bBSeg As Boolean = (iSegment = ExchSegment.BSECash)

            tscNSEScrips.Visible = bNSeg
            tscBSEScrips.Visible = bBSeg
            tscSeries.Visible = bNSeg
            tscNMInstType.Visible = (iSegment = ExchSegment.NSECurr OrElse iSegment = ExchSegment.BSEFO OrElse iSegment = ExchSegment.NSEFO)

            If iSegment = ExchSegment.NSECurr OrElse iSegment = ExchSegment.BSEFO OrElse iSegment = ExchSegment.NSEFO Then
                tscUnderlying.Items.Clear()
                tscUnderlying.Text = ""
                If Not (tscNMInstType.SelectedItem Is Nothing) Then tscNMInstType_SelectedIndexChanged(sender, e)
            End If


            'If no need was found  above to populate the tscNMInstType, select the first value.
            If tscNMInstType.Visible And tscNMInstType.SelectedIndex = -1 Then tscNMInstType.SelectedIndex = 0

            ' The underlying combo is shown for every segment except the two cash segments.
            tscUnderlying.Visible = iSegment <> ExchSegment.NSECash AndAlso iSegment <> ExchSegment.BSECash

            ' True for every non-cash segment. Expiry shows for all of them, but the inst type
            ' combo shows only for NSEFO, BSEFO and MCXSXCurrency.
            Dim bToShowInstType As Boolean = Not (bNSeg Or bBSeg)
            tscInstType.Visible = bToShowInstType AndAlso (iSegment = ExchSegment.NSEFO OrElse iSegment = ExchSegment.BSEFO OrElse iSegment = ExchSegment.MCXSXCurrency)
            tscExpiry.Visible = bToShowInstType

            ' For segments other than these four, expiry is hidden only when the shown NM inst type
            ' value is "ST".
            If iSegment <> ExchSegment.NSEFO AndAlso iSegment <> ExchSegment.NSECash AndAlso iSegment <> ExchSegment.BSECash AndAlso iSegment <> ExchSegment.NSEFO Then
                If tscNMInstType.Available AndAlso tscNMInstType.SelectedItem IsNot Nothing Then
                    Dim sInstType As String = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString
                    tscExpiry.Visible = (sInstType <> "ST")
                End If
            End If

            ' Strike price shows for a visible non-Futures inst type, or for a visible NM inst
            ' type of CALLS or PUTS. For example, NSEFO with tscInstType "Calls" shows it.
            Dim sInstType1 As String = tscInstType.Text
            Dim sNMInstType As String = tscNMInstType.Text
            tscStrikePrice.Visible = (tscInstType.Visible AndAlso sInstType1 <> "Futures" AndAlso sInstType1 <> String.Empty) OrElse (tscNMInstType.Visible AndAlso sNMInstType <> String.Empty AndAlso (sNMInstType = "CALLS" OrElse sNMInstType = "PUTS"))
            ' Code-driven segment changes, such as those from PopSSTB, keep the visibility logic
            ' above but skip refilling the underlyings below.
            If m_bFromCode Then Exit Sub

            ' Loads underlyings for the remaining non-cash segments; the NM segments get theirs
            ' from tscNMInstType_SelectedIndexChanged. Selecting index 0 cascades into
            ' tscUnderlying_SelectedIndexChanged, then expiries, then strikes.
            If bToShowInstType AndAlso iSegment <> ExchSegment.NSECurr AndAlso iSegment <> ExchSegment.BSEFO AndAlso iSegment <> ExchSegment.NSEFO AndAlso iSegment <> ExchSegment.BSEFO Then
                tscUnderlying.Items.Clear()
                Dim saUnderlyings() As String = g_objScripMaster.GetUnderlyings(iSegment, False)
                tscUnderlying.Items.AddRange(saUnderlyings)
                If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            End If
            tscSegment.Focus()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters underlyings by segment and the upper-cased NM Value, then selects the first one,
    ''' which cascades into the expiry load. This handler has no m_bFromCode check, so it also runs
    ''' during code-driven changes. Expiry is hidden for "ST".
    ''' </summary>
    Private Sub tscNMInstType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNMInstType.SelectedIndexChanged
        Try
            Dim iSegment As ExchSegment = CType(CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value), ExchSegment)
            Dim sInstType As String = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString.ToUpper

            tscUnderlying.Items.Clear()
            tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(iSegment, sInstType))
            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            tscExpiry.Visible = (sInstType <> "ST")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The series list depends on the typed symbol. When "EQ" matches no item, SelectedIndex stays
    ''' -1 and the first series is taken instead.
    ''' </summary>
    Private Sub tscNSEScrips_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNSEScrips.SelectedIndexChanged
        Try
            If m_bFromCode Then Exit Sub

            'Repopulates the Series combo and sets index to EQ

            If tscSeries.Items.Count > 0 Then tscSeries.Items.Clear()
            tscSeries.Items.AddRange(g_objScripMaster.GetSeries("N", tscNSEScrips.Text))
            tscSeries.Text = "EQ"
            If tscSeries.SelectedIndex = -1 Then tscSeries.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the whole text on entry, so typing replaces the underlying instead of appending to
    ''' it.
    ''' </summary>
    Private Sub tscUnderlying_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.GotFocus
        Try
            tscUnderlying.SelectionStart = 0
            tscUnderlying.SelectionLength = tscUnderlying.Text.Length
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the selection on exit, so the highlighted text does not linger.
    ''' </summary>
    Private Sub tscUnderlying_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.LostFocus
        Try
            tscUnderlying.SelectionLength = 0
            tscUnderlying.SelectionStart = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by underlying and inst type changes; either one rebuilds the expiries. NSECurr, BSEFO
    ''' and NSEFO take the inst type from the NM combo's Value. Currency and commodity segments with
    ''' no inst type use "CurrFut"; for example, BSECurr with a hidden, empty tscInstType calls
    ''' GetExpiries(BSECurr, underlying, "CurrFut", False).
    ''' </summary>
    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged, tscInstType.SelectedIndexChanged
        Try
            If m_bFromCode Then Exit Sub

            'Loads the underlying according to the instType
            Dim sInstType As String = tscInstType.Text.Trim
            ' Case-insensitive, so the tscInstType items "Calls" and "Puts" match here.
            If String.Compare(sInstType, "CALLS", True) = 0 OrElse String.Compare(sInstType, "PUTS", True) = 0 OrElse String.Compare(sInstType, "SPREAD", True) = 0 OrElse String.Compare(sInstType, "CA", True) = 0 OrElse String.Compare(sInstType, "PA", True) = 0 Then tscStrikePrice.Visible = True

            Dim sUnderlying As String = tscUnderlying.Text.Trim
            Dim iSegment As ExchSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)
            If sUnderlying <> "" AndAlso iSegment <> ExchSegment.NSECash AndAlso iSegment <> ExchSegment.BSECash Then
                If iSegment = ExchSegment.NSECurr OrElse iSegment = ExchSegment.BSEFO OrElse iSegment = ExchSegment.NSEFO Then
                    sInstType = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString
                End If
                If sInstType = "" Then
                    If iSegment = ExchSegment.BSECurr OrElse iSegment = ExchSegment.NSECurr OrElse iSegment = ExchSegment.MCXSXCurrency OrElse iSegment = ExchSegment.MCXComm Then
                        sInstType = "CurrFut"
                    End If
                End If
                If sInstType <> "" Then
                    Dim saNewExpiry() As String = g_objScripMaster.GetExpiries(iSegment, sUnderlying, sInstType, False)
                    ' Old expiries are cleared before the new list is checked. An empty result
                    ' therefore leaves the expiry combo blank with nothing selected.
                    If tscExpiry.Items.Count > 0 Then
                        tscExpiry.Items.Clear()
                        tscExpiry.Text = ""
                    End If
                    If saNewExpiry.Length > 0 Then
                        tscExpiry.Items.AddRange(saNewExpiry)
                        ' Selecting the first expiry raises tscExpiry_SelectedIndexChanged, which
                        ' loads strikes and may send a depth request.
                        If tscExpiry.Items.Count > 0 Then tscExpiry.SelectedIndex = 0
                    End If

                    sInstType = sInstType.ToUpper
                    If sInstType = "CALLS" OrElse sInstType = "PUTS" OrElse sInstType = "SPREAD" OrElse sInstType = "CA" OrElse sInstType = "PA" Then
                        tscStrikePrice.Visible = True
                    Else
                        tscStrikePrice.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When the NM combo is visible, its Value overrides the tscInstType text. Only option-type
    ''' codes load strikes; any other type clears them. The method ends by requesting depth for the
    ''' token resolved with tscExpiry as the sender, unless m_bDontReqDepth is set.
    ''' </summary>
    Private Sub tscExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscExpiry.SelectedIndexChanged
        Try
            If m_bFromCode Then Exit Sub

            'Populates the strike price combo and selects the previous or the first value
            Dim sExpiry As String = tscExpiry.Text.Trim

            Dim sInstType As String = String.Empty
            If tscInstType.Visible Then sInstType = tscInstType.Text.Trim.ToUpper
            If tscNMInstType.Visible Then sInstType = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString.ToUpper
            If sInstType = "CALLS" OrElse sInstType = "PUTS" OrElse sInstType = "SPREAD" OrElse sInstType = "CA" OrElse sInstType = "PA" Then
                Dim sUnderlying As String = tscUnderlying.Text.Trim
                If sUnderlying <> "" Then
                    Dim iSegment As ExchSegment = CType(CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value), ExchSegment)
                    Dim saStrikePrices() As String = g_objScripMaster.GetStrikePrices(iSegment, sUnderlying, sInstType, sExpiry, False)
                    If saStrikePrices.Length > 0 Then
                        Dim sSp As String = tscStrikePrice.Text
                        If tscStrikePrice.Items.Count > 0 Then
                            tscStrikePrice.Items.Clear()
                        End If
                        tscStrikePrice.Items.AddRange(saStrikePrices)
                        ' Keeps the previous strike when the new list contains it, otherwise takes
                        ' the first. For example, a previous "500" with the list
                        ' {"480","500","520"} stays on "500"; if "500" is missing, "480" is
                        ' selected.
                        If Array.IndexOf(saStrikePrices, sSp) = -1 Then
                            tscStrikePrice.SelectedIndex = 0
                        Else
                            tscStrikePrice.SelectedIndex = tscStrikePrice.FindString(sSp)
                        End If
                    End If
                End If
            Else
                tscStrikePrice.Items.Clear()
                tscStrikePrice.Text = ""
            End If
            If Not m_bDontReqDepth Then SendReq2BCast(GetToken(tscExpiry))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The expiries for the typed index replace the old list only when the lookup returns some.
    ''' Selecting the first expiry cascades into the expiry handler.
    ''' </summary>
    Private Sub tscICEXUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscICEXUnderlying.SelectedIndexChanged
        Try
            Dim sIndex As String = tscICEXUnderlying.Text.Trim
            If sIndex <> "" Then
                Dim saNewExpiry() As String = g_objScripMaster.GetICEXExpiries(sIndex, False)
                If saNewExpiry.Length > 0 Then
                    If tscExpiry.Items.Count > 0 Then tscExpiry.Items.Clear()
                    tscExpiry.Items.AddRange(saNewExpiry)
                    tscExpiry.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter resolves the token from the combo that raised the key and requests depth; Escape
    ''' closes the form. SendReq2BCast ignores the token already shown, so Enter on the current
    ''' scrip does nothing.
    ''' </summary>
    Private Sub tsc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscBSEScrips.KeyDown, tscNSEScrips.KeyDown, tscSeries.KeyDown, tscUnderlying.KeyDown, tscInstType.KeyDown, tscNMInstType.KeyDown, tscExpiry.KeyDown, tscStrikePrice.KeyDown, tscICEXUnderlying.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                Dim iToken As UInteger = GetToken(sender)
                SendReq2BCast(iToken)
            ElseIf e.KeyCode = Keys.Escape Then
                Close()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Enter where no KeyDown comes for it (Mono's auto-complete boxes); a scrip already shown is
    ' not asked for again.
    Private Sub tsc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tscBSEScrips.KeyPress, tscNSEScrips.KeyPress, tscSeries.KeyPress, tscUnderlying.KeyPress, tscInstType.KeyPress, tscNMInstType.KeyPress, tscExpiry.KeyPress, tscStrikePrice.KeyPress, tscICEXUnderlying.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then SendReq2BCast(GetToken(sender)) : e.Handled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


#Region "Procedures"

    ''' <summary>
    ''' Maps the sending combo to a scrip-master lookup. BSE scrip text that is numeric is used
    ''' directly as the token, so "12345" gives 12345; other text is looked up by symbol on "B". The
    ''' derivative combos count only while the underlying combo is visible. A sender with no match
    ''' returns 0, and so does an exception, after it is logged.
    ''' </summary>
    Private Function GetToken(ByVal sender As Object) As UInteger
        Dim iToken As UInteger
        Dim iSeg As ExchSegment
        Try
            If sender.Equals(tscBSEScrips) Then
                If IsNumeric(tscBSEScrips.Text) Then
                    iToken = CUInt(tscBSEScrips.Text)
                Else
                    iToken = g_objScripMaster.GetToken("B", tscBSEScrips.Text, "")
                End If
            ElseIf sender.Equals(tscNSEScrips) OrElse sender.Equals(tscSeries) Then
                ' The NSE scrip and series combos both resolve from symbol plus series on exchange
                ' "N".
                iToken = g_objScripMaster.GetToken("N", tscNSEScrips.Text, tscSeries.Text)
            Else
                If tscUnderlying.Visible AndAlso (sender.Equals(tscNMInstType) OrElse sender.Equals(tscUnderlying) OrElse sender.Equals(tscInstType) OrElse sender.Equals(tscExpiry) OrElse sender.Equals(tscStrikePrice)) Then
                    iSeg = CType(CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value), ExchSegment)

                    ' MCXComm needs only underlying and expiry. NSECurr takes its inst type from
                    ' the NM combo text, and the other segments take it from tscInstType.
                    If iSeg = ExchSegment.MCXComm Then
                        iToken = g_objScripMaster.GetToken(iSeg, tscUnderlying.Text, tscExpiry.Text)

                    ElseIf iSeg = ExchSegment.NSECurr Then
                        iToken = g_objScripMaster.GetToken(iSeg, tscUnderlying.Text, tscNMInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                    Else
                        iToken = g_objScripMaster.GetToken(iSeg, tscUnderlying.Text, tscInstType.Text, tscExpiry.Text, tscStrikePrice.Text)

                    End If
                    If sender.Equals(tscStrikePrice) Then
                        'Necessary since the autocompletion simply changes the text & this does not call the selectedindexchanged event of drop available in the text box (it will select the 1st value always)
                        tscStrikePrice.SelectedIndex = tscStrikePrice.FindString(tscStrikePrice.Text)
                        tscStrikePrice.SelectionLength = 0
                        'TEMPORARY WORK AROUND
                        tscStrikePrice.AutoCompleteMode = Windows.Forms.AutoCompleteMode.None
                        tscStrikePrice.AutoCompleteSource = Windows.Forms.AutoCompleteSource.None
                        tscStrikePrice.AutoCompleteMode = Windows.Forms.AutoCompleteMode.SuggestAppend
                        tscStrikePrice.AutoCompleteSource = Windows.Forms.AutoCompleteSource.ListItems
                    End If
                Else
                    ' The ICEX lookup uses the ICEX segment.
                    If tscICEXUnderlying.Visible AndAlso (sender.Equals(tscICEXUnderlying) OrElse sender.Equals(tscExpiry)) Then
                        iToken = g_objScripMaster.GetToken(ExchSegment.ICEXComm, tscICEXUnderlying.Text, tscExpiry.Text)
                    End If
                End If
            End If
            Return iToken

        Catch ex As Exception
            ErrorLog(ex)
            Exit Try
        End Try
    End Function


    ''' <summary>
    ''' Acts only after full load, for a non-zero token that differs from the shown one. Exchange
    ''' and ExchType are set first because Token's PopStaticData reads them. The old subscription is
    ''' dropped next, and the new one is requested last.
    ''' </summary>
    Private Sub SendReq2BCast(ByVal iToken As UInteger)
        Try

            If m_bFullyLoaded AndAlso iToken <> 0 AndAlso iToken <> m_iToken Then
                Dim bNewScripSelected As Boolean = True
                If iToken <> 0 AndAlso iToken <> m_iToken Then
                    Dim iSegment As ExchSegment = CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value)
                    Exchange = GetExch(iSegment)
                    ExchType = GetExchType(iSegment)
                    ' The old token's bid/offer feed is left subscribed while an open g_ofrmCMM
                    ' contains it.
                    If g_ofrmCMM Is Nothing OrElse g_ofrmCMM.IsDisposed Then
                        RequestBidOffer(m_iToken, False)
                    Else
                        If Not g_ofrmCMM.ContainsToken(m_iToken) Then RequestBidOffer(m_iToken, False)
                    End If
                    ' Assigned before the market watch scan, so ProcessMW_F accepts the snapshot
                    ' as the shown token.
                    Token = iToken

                    'Block to change MW (if any) to current scrip
                    Dim objForm As Form
                    ' Looks for the new token in the open market watches: those hosted as the
                    ' first control of a tab page in frmTabs/frmTabsMW forms, and standalone
                    ' frmMarketWatch forms. Exit For in the tab branch leaves only the page loop,
                    ' so a later form holding the token can also feed a snapshot.
                    For Each objForm In g_objMDINeutrino.MdiChildren
                        If objForm.Name.ToUpper = "frmTabs".ToUpper OrElse objForm.Name.ToUpper = "FRMTABSMW".ToUpper Then
                            If TypeOf objForm Is frmTabsMW Then
                                Dim frmTabs As frmTabsMW = CType(objForm, frmTabsMW)
                                For Each objPage As TabPage In frmTabs.tabForms.TabPages
                                    Dim objMW As frmMarketWatch = TryCast(objPage.Controls(0), frmMarketWatch)
                                    If objMW IsNot Nothing Then
                                        If Array.IndexOf(objMW.Tokens, iToken) <> -1 Then
                                            Dim MktW As GalneVex.Custom.MktWatch = objMW.GetMWDataByToken(iToken)
                                            ProcessMW_F(MktW)
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        Else
                            If objForm.Name.ToUpper = "frmMarketWatch".ToUpper Then
                                Dim objMW As frmMarketWatch = CType(objForm, frmMarketWatch)
                                If Array.IndexOf(objMW.Tokens, iToken) <> -1 Then
                                    Dim MktW As GalneVex.Custom.MktWatch = objMW.GetMWDataByToken(iToken)
                                    ProcessMW_F(MktW)
                                    Exit For
                                End If
                            End If
                        End If

                    Next objForm
                    ' For example, token 12345 with series "EQ" gives "Market Depth :: [12345]
                    ' <long symbol> (Series:EQ)". An empty series adds no suffix.
                    Dim sSeries As String = g_objScripMaster.GetSeries(iToken)
                    If sSeries <> String.Empty Then sSeries = " (Series:" + sSeries + ")"
                    Me.Text = "Market Depth :: [" + CStr(iToken) + "] " + g_objScripMaster.GetSymbol(iToken, "L") + sSeries
                    ' True subscribes to bid/offer depth. The broadcast request follows for quote
                    ' ticks.
                    RequestBidOffer(iToken, True)
                    RequestBCastData(iToken)
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' m_bkClr is changed before any grid is styled, so every grid gets the same near-white
    ''' background. The form and toolbar are then darkened.
    ''' </summary>
    Private Sub SetUpGrids()
        m_bkClr = Color.FromArgb(250, 250, 250)
        SetUpOHLCGrid()
        SetUpDetailsGrid()
        SetUpBest5Grid()
        SetUpTBOQGrid()
        SetUpCashGrid()
        SetUpFNOGrid()

        Me.BackColor = Color.FromArgb(80, 80, 80)
        tlsAddScrip.BackColor = Color.FromArgb(80, 80, 80)
        lblLine.BackColor = m_lnClr
    End Sub

    ''' <summary>
    ''' Two rows of label/value pairs: columns 0, 2 and 4 hold captions, and columns 1, 3 and 5 hold
    ''' values. PopulateLabels writes by these positions, for example Open at (0,1), PrvCl at (1,3)
    ''' and Vol at (0,5).
    ''' </summary>
    Private Sub SetUpOHLCGrid()
        With cfgOHLC
            .Cols.Count = 6
            .Cols(0).Width = 36
            .Cols(0).TextAlign = TextAlignEnum.LeftCenter
            .Cols(0).StyleNew.ForeColor = Color.Blue
            .Cols(0).StyleNew.BackColor = m_bkClr
            .Cols(1).StyleNew.BackColor = m_bkClr
            .Cols(2).StyleNew.BackColor = m_bkClr
            .Cols(3).StyleNew.BackColor = m_bkClr
            .Cols(4).StyleNew.BackColor = m_bkClr
            .Cols(5).StyleNew.BackColor = m_bkClr

            ' These fore colours replace the blue set for column 0 above.
            .Cols(0).StyleNew.ForeColor = m_frClr
            .Cols(1).StyleNew.ForeColor = m_frClr
            .Cols(2).StyleNew.ForeColor = m_frClr
            .Cols(3).StyleNew.ForeColor = m_frClr
            .Cols(4).StyleNew.ForeColor = m_frClr
            .Cols(5).StyleNew.ForeColor = m_frClr

            .Rows(0).Item(0) = "Open"
            .Rows(1).Item(0) = "Low"
            .Cols(1).Width = 60
            .Cols(1).TextAlign = TextAlignEnum.RightCenter
            .Cols(2).Width = 36
            .Cols(2).TextAlign = TextAlignEnum.LeftCenter
            .Rows(0).Item(2) = "High"
            .Rows(1).Item(2) = "PrvCl"
            .Cols(3).Width = 60
            .Cols(3).TextAlign = TextAlignEnum.RightCenter
            .Cols(4).Width = 36
            .Cols(4).TextAlign = TextAlignEnum.LeftCenter
            .Rows(0).Item(4) = "Vol"
            .Rows(1).Item(4) = "AvgRt"
            .Cols(5).Width = 60
            .Cols(5).TextAlign = TextAlignEnum.RightCenter
            With .Styles.Normal.Border
                .Direction = BorderDirEnum.Horizontal
                .Color = m_lnClr
            End With
            ' Vertical borders on value columns 1 and 3 separate the three label/value pairs.
            .Cols(1).Style.Border.Direction = BorderDirEnum.Both
            .Cols(3).Style.Border.Direction = BorderDirEnum.Both
            .Styles.Normal.BackColor = m_bkClr
        End With
    End Sub

    ''' <summary>
    ''' Row 0 holds the last trade or update text in column 0, the time in column 1 and the LTQ @
    ''' rate [change] in column 2. Row 1 holds the position in column 0 and the P/L in column 2.
    ''' Spill merging lets long text run into empty neighbouring cells.
    ''' </summary>
    Private Sub SetUpDetailsGrid()
        With cfgDetails
            .Cols(0).TextAlign = TextAlignEnum.CenterCenter
            .Cols(1).TextAlign = TextAlignEnum.CenterCenter
            .Cols(2).TextAlign = TextAlignEnum.RightCenter
            .Styles.Normal.Border.Color = m_lnClr
            .Styles.Normal.Border.Direction = BorderDirEnum.Horizontal
            .Styles.Normal.BackColor = m_bkClr
            .Styles.Normal.ForeColor = m_frClr
            .Styles.Normal.Font = New Font(.Styles.Normal.Font, FontStyle.Bold)
            .AllowMerging = AllowMergingEnum.Spill

        End With
    End Sub

    ''' <summary>
    ''' The headings array has exactly six entries, indexed by column, so the grid must have six
    ''' columns. Rows 1–5 are depth levels: columns 0–2 are bid orders, quantity and rate; columns
    ''' 3–5 are ask rate, quantity and orders, in red.
    ''' </summary>
    Private Sub SetUpBest5Grid()
        'Static Column so populating here
        Dim sHeadings() As String = New String(5) {"#", "BidQty", "BidRate", "AskRate", "AskQty", "#"}
        With cfgBest5
            .Styles.Fixed.TextAlign = TextAlignEnum.RightCenter
            .Styles.Fixed.BackColor = m_bkClr
            Dim objFnt As New Font(.Styles.Fixed.Font, FontStyle.Bold)
            .Styles.Fixed.Font = objFnt
            For i As Integer = 0 To .Cols.Count - 1
                .Cols(i).TextAlign = TextAlignEnum.RightCenter
                .Rows(0).Item(i) = sHeadings(i)

            Next

            With .Styles.Fixed.Border
                .Direction = BorderDirEnum.Horizontal
                .Color = m_lnClr
            End With
            With .Styles.Normal.Border
                .Direction = BorderDirEnum.Both
                .Color = m_bkClr
            End With
            .Styles.Normal.BackColor = m_bkClr
            .Styles.Normal.ForeColor = Color.Blue
            .Styles.Fixed.BackColor = m_bkClr
            .Cols(3).StyleNew.ForeColor = Color.Red
            .Cols(4).StyleNew.ForeColor = Color.Red
            .Cols(5).StyleNew.ForeColor = Color.Red
            ' Font Size changed from 8.25f to 9f
            .Font = New System.Drawing.Font(.Font.FontFamily, 9, FontStyle.Regular)
            ' Uses the tick size of whatever m_iToken holds at setup. A tick of 1 or more formats
            ' whole numbers, so 1234 shows as "1,234"; otherwise two decimals are used.
            Dim dblTSize As Single = g_objScripMaster.GetTickSize(m_iToken) 'Changed on 20120608
            If dblTSize >= 1 Then
                m_AMTFRMT = "#,##0"
            Else
                m_AMTFRMT = "#,##0.00"
            End If

        End With
    End Sub

    ''' <summary>
    ''' One row with the total bid quantity value in column 1 and the total offer quantity value in
    ''' column 3. PopulateLabels, PopulateBidAskData and PopStaticData write only those two cells.
    ''' </summary>
    Private Sub SetUpTBOQGrid()
        With cfgTBOQ
            .Cols.Count = 4
            .Cols(0).Width = 68
            .Cols(0).TextAlign = TextAlignEnum.LeftCenter
            .Rows(0).Item(0) = "Tot Bid Qty"
            .Cols(1).Width = 76
            .Cols(1).TextAlign = TextAlignEnum.RightCenter
            .Cols(2).Width = 68
            .Cols(2).TextAlign = TextAlignEnum.LeftCenter
            .Rows(0).Item(2) = "Tot Off Qty"
            .Cols(3).Width = 76
            .Cols(3).TextAlign = TextAlignEnum.RightCenter
            With .Styles.Normal.Border
                .Direction = BorderDirEnum.Horizontal
                .Color = m_lnClr
            End With
            .Styles.Normal.BackColor = m_bkClr
            .Styles.Normal.ForeColor = m_frClr
            Dim tbFnt As New Font(.Styles.Normal.Font, FontStyle.Bold)
            .Styles.Normal.Font = tbFnt

        End With
    End Sub

    ''' <summary>
    ''' Column 0 holds the captions for rows 0–7. In column 1, PopStaticData fills rows 0–5 and
    ''' ProcessMW_F fills rows 6–7. Row 5 is taller and cell (6,1) wraps, for longer Purpose and
    ''' range text.
    ''' </summary>
    Private Sub SetUpCashGrid()
        Try
            With cfgCash
                .Cols(0)(0) = "Face Value/ISIN"
                .Cols(0)(1) = "Record Date"
                .Cols(0)(2) = "Ex Date"
                .Cols(0)(3) = "Book Closure Dates"
                .Cols(0)(4) = "No Delivery Period"
                .Cols(0)(5) = "Purpose"
                .Cols(0)(6) = "52 Week High/Low"
                .Cols(0)(7) = "Circuit Filter"
                .Rows(5).Height = 32
                .Styles("Normal").Border.Color = m_lnClr
                .Cols(0).StyleNew.BackColor = m_bkClr
                .Cols(1).StyleNew.BackColor = m_bkClr

                .Cols(0).StyleNew.BackColor = m_bkClr
                .Cols(1).StyleNew.BackColor = m_bkClr
                .Cols(0).StyleNew.ForeColor = m_frClr
                .Cols(1).StyleNew.ForeColor = m_frClr
                .GetCellRange(6, 1).StyleNew.WordWrap = True
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The captions depend on ExchType when this runs, which is only from SetUpGrids at load. With
    ''' "M", rows 3–6 are LTP, %Change and life-time high/low; otherwise they are OI day high/low,
    ''' lot, underlying value and premium. Row 7 is DPR in both layouts.
    ''' </summary>
    Private Sub SetUpFNOGrid()
        Try
            With cfgFNO
                .Cols(0)(0) = "Open Interest"
                .Cols(0)(1) = "Change in OI"
                .Cols(1).TextAlign = TextAlignEnum.RightCenter
                If ExchType = "M" Then
                    .Cols(0)(2) = ""
                    .Cols(0)(3) = "LTP"
                    .Cols(0)(4) = "%Change"
                    .Cols(0)(5) = "Life Time High"
                    .Cols(0)(6) = "Life Time Low"
                    .Cols(0)(7) = "DPR"
                Else
                    .Cols(0)(2) = "OpenInt Day HIGH"
                    .Cols(0)(3) = "OpenInt Day LOW"
                    .Cols(0)(4) = "Market Lot"
                    .Cols(0)(5) = "Underlying Value"
                    .Cols(0)(6) = "Premium/ Discount"
                    .Cols(0)(7) = "DPR"
                End If


                .Styles("Normal").Border.Color = m_lnClr
                .Cols(0).StyleNew.BackColor = m_bkClr
                .Cols(1).StyleNew.BackColor = m_bkClr

                .Cols(0).StyleNew.ForeColor = m_frClr
                .Cols(1).StyleNew.ForeColor = m_frClr
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes OHLC and average rate divided by m_DivideBy in m_AMTFRMT, and volume as a plain
    ''' integer. For example, TotalQty 1500 shows as "1500". Total bid and offer quantities are
    ''' written only when non-zero, so a zero in a snapshot keeps the previous figures.
    ''' </summary>
    Private Sub PopulateLabels(ByVal iScripCode As UInteger, ByVal sSymbol As String, ByVal LastRate As Double, ByVal LastQty As Long, ByVal Time As String, ByVal Open As Double, ByVal High As Double, ByVal PreClose As Double, ByVal Low As Double, ByVal AvgRate As Double, ByVal TotalBidQty As Long, ByVal TotalOffQty As Long, ByVal TotalQty As Long)

        Try
            cfgDetails.Rows(0).Item(1) = "LastTrd: " + Time
            With cfgOHLC
                .Rows(0).Item(1) = Format(Open / m_DivideBy, m_AMTFRMT)
                .Rows(1).Item(1) = Format(Low / m_DivideBy, m_AMTFRMT)
                .Rows(0).Item(3) = Format(High / m_DivideBy, m_AMTFRMT)
                .Rows(1).Item(3) = Format(PreClose / m_DivideBy, m_AMTFRMT)
                .Rows(0).Item(5) = Format(TotalQty / CDbl(m_DivideBy), "#0") 'Left as 6 digits after discussion meeting of 14 May2008
                .Rows(1).Item(5) = Format(AvgRate / m_DivideBy, m_AMTFRMT)

            End With
            With cfgTBOQ
                If TotalBidQty <> 0 Then .Rows(0).Item(1) = Format(TotalBidQty, "#,##0")
                If TotalOffQty <> 0 Then .Rows(0).Item(3) = Format(TotalOffQty, "#,##0")
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Touchline form. For example, quantity 100, rate 250.5 and "10:15:00" give "100 @ Rs250.50 at
    ''' 10:15:00" in the default format. It also rebuilds the caption from the Symbol property and
    ''' writes the volume.
    ''' </summary>
    Private Sub PopulateLabels(ByVal iToken As Integer, ByVal sngLastRate As Single, ByVal iLastQty As UInteger, ByVal sTime As String, ByVal iTotalQty As Long)

        Try
            Dim sSeries As String
            cfgDetails.Rows(0).Item(0) = CStr(iLastQty) + " @ Rs" + Format(sngLastRate / m_DivideBy, m_AMTFRMT) + " at " + sTime
            sSeries = g_objScripMaster.GetSeries(CUInt(iToken))
            If sSeries <> String.Empty Then sSeries = " (Series:" + sSeries + ")"
            m_sCaption = "Market Depth :: [" + iToken.ToString + "] " + Symbol + sSeries
            Me.Text = m_sCaption

            cfgOHLC.Rows(0).Item(5) = Format(iTotalQty, "#0")

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Data holds bid levels at indices 0–4 and offer levels at 5–9, with the best of each at 0 and
    ''' 5. Each level fills one NewData row: bids go to columns 0–2 and offers to columns 3–5 of row
    ''' j−5. For example, Data(7) fills the third ask row. Data must hold at most ten levels.
    ''' </summary>
    Private Sub PopulateDataCash(ByVal BidOf As GalneVex.Custom.MktDepth)
        Try
            If Not Me.IsDisposed Then
                cfgDetails.Rows(0).Item(0) = "LastUpd: " & BidOf.Time.ToString("HH:mm:ss")
                m_BidRate = BidOf.Data(0).Price
                m_BidQty = BidOf.Data(0).Qty
                m_OffRate = BidOf.Data(5).Price
                m_OffQty = BidOf.Data(5).Qty
                Dim NewData(4, 5) As Single
                For j As Integer = 0 To BidOf.Data.GetUpperBound(0)
                    If j <= 4 Then
                        NewData(j, 0) = BidOf.Data(j).NoOfOrders
                        NewData(j, 1) = BidOf.Data(j).Qty
                        NewData(j, 2) = Conv2Sng(BidOf.Data(j).Price)
                    Else
                        NewData(j - 5, 3) = BidOf.Data(j).NoOfOrders
                        NewData(j - 5, 4) = BidOf.Data(j).Qty
                        NewData(j - 5, 5) = Conv2Sng(BidOf.Data(j).Price)
                    End If
                Next
                PopulateBidAskData(NewData, BidOf.TBidQ, BidOf.TOffQ)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the ask side: grid columns 3, 4 and 5 take NewData columns 5, 4 and 3 (price,
    ''' quantity, orders). Levels missing from NewData are shown as zeros. The totals are always
    ''' written, including 0.
    ''' </summary>
    Private Sub PopulateBidAskData(ByVal NewData(,) As Single, ByVal lTotalBidQty As Long, ByVal lTotalOffQty As Long)
        Try
            For i As Int16 = 0 To 4
                If NewData.GetUpperBound(0) >= i Then
                    cfgBest5.Rows(i + 1).Item(0) = Format(NewData(i, 0), "#0")
                    cfgBest5.Rows(i + 1).Item(1) = Format(NewData(i, 1), "#0")
                    cfgBest5.Rows(i + 1).Item(2) = Format(NewData(i, 2) / m_DivideBy, m_AMTFRMT)
                    cfgBest5.Rows(i + 1).Item(3) = Format(NewData(i, 5) / m_DivideBy, m_AMTFRMT)
                    cfgBest5.Rows(i + 1).Item(4) = Format(NewData(i, 4), "#0")
                    cfgBest5.Rows(i + 1).Item(5) = Format(NewData(i, 3), "#0")
                Else
                    cfgBest5.Rows(i + 1).Item(0) = Format(0, "#0")
                    cfgBest5.Rows(i + 1).Item(1) = Format(0, "#0")
                    cfgBest5.Rows(i + 1).Item(2) = Format(0, m_AMTFRMT)
                    cfgBest5.Rows(i + 1).Item(3) = Format(0, m_AMTFRMT)
                    cfgBest5.Rows(i + 1).Item(4) = Format(0, "#0")
                    cfgBest5.Rows(i + 1).Item(5) = Format(0, "#0")
                End If
            Next
            cfgTBOQ.Rows(0).Item(1) = Format(lTotalBidQty, "#,##0")
            cfgTBOQ.Rows(0).Item(3) = Format(lTotalOffQty, "#,##0")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates only the top depth row, with fixed two-decimal prices that ignore m_AMTFRMT and
    ''' m_DivideBy.
    ''' </summary>
    Private Sub PopulateIMBestBidOff(ByVal stBO As GalneVex.Custom.IMBestBidOff)
        Try
            cfgBest5.Rows(1).Item(1) = stBO.BidQty.ToString("#0")
            cfgBest5.Rows(1).Item(2) = stBO.BidPrice.ToString("#,##0.00")
            cfgBest5.Rows(1).Item(3) = stBO.OffPrice.ToString("#,##0.00")
            cfgBest5.Rows(1).Item(4) = stBO.OffQty.ToString("#0")
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Feeds a market watch snapshot through the full PopulateLabels, then caches the top of book
    ''' for the public properties.
    ''' </summary>
    Public Sub PopulateLabels(ByVal stQuote As GalneVex.Custom.MktWatch)
        Try
            PopulateLabels(stQuote.Token, "", stQuote.LastRate, CLng(stQuote.LTQ), stQuote.Time.ToString("HH:mm:ss"), stQuote.OpenRate, stQuote.High, stQuote.PClose, stQuote.Low, stQuote.AvgRate, CLng(stQuote.TBidQ), CLng(stQuote.TOffQ), CLng(stQuote.TotalQty))
            m_BidRate = stQuote.BidRate
            m_BidQty = CInt(stQuote.BidQty)
            m_OffRate = stQuote.OffRate
            m_OffQty = CInt(stQuote.OffQty)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the outer width straight to 535 or 295, with a matching maximum and no frame offset.
    ''' </summary>
    Private Sub SetFormWidthOLD()
        Try
            If pnlCash.Visible OrElse pnlFNO.Visible Then
                MaximumSize = New Size(535, MaximumSize.Height)
                Me.Width = 535
            Else
                Me.Width = 295
                MaximumSize = New Size(295, MaximumSize.Height)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fits the client width to 528 when a detail panel shows and 287 otherwise, plus the frame
    ''' width. For example, a 16-pixel frame gives 544 or 303. When growing, the maximum is raised
    ''' before the width; when shrinking, the width is reduced first, so the width never exceeds the
    ''' maximum as it is assigned.
    ''' </summary>
    Private Sub SetFormWidth()
        Try
            Dim Offset As Integer
            If m_bInitialised Then
                Offset = Width - ClientSize.Width
                If pnlCash.Visible OrElse pnlFNO.Visible Then
                    MaximumSize = New Size(528 + Offset, MaximumSize.Height)
                    Me.Width = 528 + Offset

                Else
                    Me.Width = 287 + Offset
                    MaximumSize = New Size(287 + Offset, MaximumSize.Height)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Marshals onto the UI thread. Selecting the segment by prefix raises its handler, which sets
    ''' combo visibility. The scrip fields are then set under m_bFromCode so no cascade runs, and
    ''' m_bDontReqDepth blocks the expiry handler's request. Depth is requested for the given token
    ''' directly. SendReq2BCast still needs m_bFullyLoaded, so before the lists load this request is
    ''' ignored.
    ''' </summary>
    Public Sub PopSSTB(ByVal stSSTBVal As SSTBValues)
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgPopSSTB(AddressOf PopSSTB)
                Me.Invoke(dlgt, New Object() {stSSTBVal})
            Else
                m_bDontReqDepth = True
                tscSegment.SelectedIndex = tscSegment.FindString(stSSTBVal.Segment)
                Dim Seg As ExchSegment = CType(CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value), ExchSegment)
                If Seg = ExchSegment.BSECash Then
                    m_bFromCode = True
                    tscBSEScrips.Text = stSSTBVal.Symbol
                    m_bFromCode = False
                    tscBSEScrips.Focus()
                ElseIf Seg = ExchSegment.NSECash Then
                    m_bFromCode = True
                    tscNSEScrips.Text = stSSTBVal.Symbol
                    tscSeries.Text = stSSTBVal.Series
                    m_bFromCode = False
                    tscNSEScrips.Focus()
                Else
                    m_bFromCode = True
                    tscUnderlying.SelectedIndex = tscUnderlying.FindStringExact(stSSTBVal.Symbol)
                    tscInstType.SelectedIndex = tscInstType.FindString(stSSTBVal.InstType)
                    tscExpiry.SelectedIndex = tscExpiry.FindString(stSSTBVal.Expiry)
                    ' A strike is selected only for non-Futures instruments.
                    If stSSTBVal.InstType <> "Futures" Then
                        tscStrikePrice.SelectedIndex = tscStrikePrice.FindString(stSSTBVal.StrikePrice)
                        tscStrikePrice.Visible = True
                    End If
                    tscUnderlying.Focus()
                    m_bFromCode = False
                End If
                m_bDontReqDepth = False
                SendReq2BCast(stSSTBVal.Token)
                ' FetchNPopSSTB reloads all lists 100 ms later on a pool thread and then sets
                ' m_bFullyLoaded.
                m_timer = New Threading.Timer(AddressOf FetchNPopSSTB, stSSTBVal, 100, System.Threading.Timeout.Infinite)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' First load: selects the first segment, fills both cash scrip lists with no name to select,
    ''' then sets m_bFullyLoaded so requests start being accepted.
    ''' </summary>
    Public Sub PopSSTB()
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgPopSSTB1(AddressOf PopSSTB)
                Me.Invoke(dlgt)
            Else
                Dim iSeg As ExchSegment
                Dim saBSEScrips(-1) As String
                Dim saNSEScrips(-1) As String
                Dim saUnderlyings(-1) As String
                Dim saExpiries(-1) As String
                Dim saStrikePrices(-1) As String

                m_bDontReqDepth = True
                tscSegment.SelectedIndex = 0
                iSeg = CType(CInt(CType(tscSegment.SelectedItem, clsValDescPair).Value), ExchSegment)

                saBSEScrips = g_objScripMaster.GetBSEScrips()
                saNSEScrips = g_objScripMaster.GetNSEScrips()
                m_bFromCode = True
                If saBSEScrips.Length > 0 Then PopBSEScrips(saBSEScrips, "")
                If saNSEScrips.Length > 0 Then PopNSEScrips(saNSEScrips, "")
                m_bFromCode = False
                m_bFullyLoaded = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Runs on the timer's thread-pool thread. The scrip master lookups run there, and each Pop*
    ''' call marshals its control updates with Invoke. Expiries are fetched only while the
    ''' underlying combo is visible, and strikes only for option-type codes. The saved symbol,
    ''' expiry and strike are reselected where they match exactly.
    ''' </summary>
    Private Sub FetchNPopSSTB(ByVal state As Object)
        Try
            Dim stNewSSTBVal As SSTBValues = CType(state, SSTBValues)

            Dim saBSEScrips(-1) As String
            Dim saNSEScrips(-1) As String
            Dim saUnderlyings(-1) As String
            Dim saExpiries(-1) As String
            Dim saStrikePrices(-1) As String

            saBSEScrips = g_objScripMaster.GetBSEScrips()
            saNSEScrips = g_objScripMaster.GetNSEScrips()

            Dim DefaultSegment As ExchSegment = stNewSSTBVal.ExchSeg
            saUnderlyings = g_objScripMaster.GetUnderlyings(DefaultSegment, False)
            If tscUnderlying.Visible Then
                saExpiries = g_objScripMaster.GetExpiries(DefaultSegment, stNewSSTBVal.Symbol, stNewSSTBVal.InstType, False)
                Select Case stNewSSTBVal.InstType.ToUpper
                    Case "CALLS", "PUTS", "SPREAD", "CA", "PA"
                        saStrikePrices = g_objScripMaster.GetStrikePrices(DefaultSegment, stNewSSTBVal.Symbol, stNewSSTBVal.InstType, stNewSSTBVal.Expiry, False)
                End Select

            End If

            m_bFromCode = True
            If saBSEScrips.Length > 0 Then PopBSEScrips(saBSEScrips, stNewSSTBVal.Symbol)
            If saNSEScrips.Length > 0 Then PopNSEScrips(saNSEScrips, stNewSSTBVal.Symbol)

            If tscUnderlying.Visible Then
                SelectInstType(stNewSSTBVal.InstType)
            End If

            If saExpiries.Length > 0 Then PopExpiries(saExpiries, stNewSSTBVal.Expiry)
            If saStrikePrices.Length > 0 Then PopStrikePrices(saStrikePrices, stNewSSTBVal.StrikePrice)
            m_bFromCode = False

            m_bFullyLoaded = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as the other Pop* methods: marshal to the UI thread, replace the items and
    ''' select an exact match under m_bFromCode, so the change handler does not refill dependent
    ''' lists. No match leaves the index at -1.
    ''' </summary>
    Private Sub PopBSEScrips(ByVal aBSEScrips() As String, ByVal sBSEScrip As String)
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgPopBSEScrips(AddressOf PopBSEScrips)
                Me.Invoke(dlgt, New Object() {aBSEScrips, sBSEScrip})
            Else
                tscBSEScrips.Items.Clear()
                tscBSEScrips.Items.AddRange(aBSEScrips) 'Changed on 20121224 for CR 3197
                m_bFromCode = True
                'Necessary since the autocompletion simply changes the text & this does not call the selectedindexchanged event of drop available in the text box (it will select the 1st value always)'
                tscBSEScrips.SelectedIndex = tscBSEScrips.FindStringExact(sBSEScrip)
                m_bFromCode = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' NSE counterpart of PopBSEScrips. Because m_bFromCode is set,
    ''' tscNSEScrips_SelectedIndexChanged does not rebuild the series list here.
    ''' </summary>
    Private Sub PopNSEScrips(ByVal aNSEScrips() As String, ByVal sNSEScrip As String)
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgPopNSEScrips(AddressOf PopNSEScrips)
                Me.Invoke(dlgt, New Object() {aNSEScrips, sNSEScrip})
            Else
                tscNSEScrips.Items.Clear()
                tscNSEScrips.Items.AddRange(aNSEScrips) 'Changed on 20121224 for CR 3197
                m_bFromCode = True
                'Necessary since the autocompletion simply changes the text & this does not call the selectedindexchanged event of drop available in the text box (it will select the 1st value always)'
                tscNSEScrips.SelectedIndex = tscNSEScrips.FindStringExact(sNSEScrip)
                m_bFromCode = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the underlyings. With m_bFromCode set, the shared handler does not rebuild the
    ''' expiries.
    ''' </summary>
    Private Sub PopUnderlyings(ByVal aUnderlyings() As String, ByVal sUnderlying As String)
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgPopUnderlyings(AddressOf PopUnderlyings)
                Me.Invoke(dlgt, New Object() {aUnderlyings, sUnderlying})
            Else
                tscUnderlying.Items.Clear()
                tscUnderlying.Items.AddRange(aUnderlyings) 'Changed on 20121224 for CR 3197
                m_bFromCode = True
                'Necessary since the autocompletion simply changes the text & this does not call the selectedindexchanged event of drop available in the text box (it will select the 1st value always)'
                tscUnderlying.SelectedIndex = tscUnderlying.FindStringExact(sUnderlying)
                m_bFromCode = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forces the inst type combo visible even where the segment handler hid it, then selects the
    ''' exact text.
    ''' </summary>
    Public Sub SelectInstType(ByVal sInstType As String)
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgSelectInstType(AddressOf SelectInstType)
                Me.Invoke(dlgt, New Object() {sInstType})
            Else
                tscInstType.Visible = True
                m_bFromCode = True
                'Necessary since the autocompletion simply changes the text & this does not call the selectedindexchanged event of drop available in the text box (it will select the 1st value always)'
                tscInstType.SelectedIndex = tscInstType.FindStringExact(sInstType)
                m_bFromCode = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Forces the expiry combo visible, because the saved scrip may need it even if the current
    ''' visibility rules hid it.
    ''' </summary>
    Private Sub PopExpiries(ByVal aExpiries() As String, ByVal sExpiry As String)
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgPopExpiries(AddressOf PopExpiries)
                Me.Invoke(dlgt, New Object() {aExpiries, sExpiry})
            Else
                tscExpiry.Visible = True
                tscExpiry.Items.Clear()
                tscExpiry.Items.AddRange(aExpiries) 'Changed on 20121224 for CR 3197
                m_bFromCode = True
                'Necessary since the autocompletion simply changes the text & this does not call the selectedindexchanged event of drop available in the text box (it will select the 1st value always)'
                tscExpiry.SelectedIndex = tscExpiry.FindStringExact(sExpiry)
                m_bFromCode = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forces the strike combo visible before refilling it, then selects the exact saved strike.
    ''' </summary>
    Private Sub PopStrikePrices(ByVal aStrikePr() As String, ByVal sStrikePr As String)
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgPopStrikePrices(AddressOf PopStrikePrices)
                Me.Invoke(dlgt, New Object() {aStrikePr, sStrikePr})
            Else
                tscStrikePrice.Visible = True
                tscStrikePrice.Items.Clear()
                tscStrikePrice.Items.AddRange(aStrikePr) 'Changed on 20121224 for CR 3197
                m_bFromCode = True
                'Necessary since the autocompletion simply changes the text & this does not call the selectedindexchanged event of drop available in the text box (it will select the 1st value always)'
                tscStrikePrice.SelectedIndex = tscStrikePrice.FindStringExact(sStrikePr)
                m_bFromCode = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the best-5 body rows and the totals. A cash scrip then gets its face value, ISIN,
    ''' dates and purpose. NSE derivatives ("N" with "D") and "M" types get the market lot and an
    ''' underlying token (cash or futures), subscribe its broadcast and blank the rows the
    ''' underlying ticks will fill. Other types leave the FNO grid and m_iUnderlyingToken unchanged.
    ''' </summary>
    Public Sub PopStaticData()
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgPopStaticData(AddressOf PopStaticData)
                Me.Invoke(dlgt)
            Else
                Dim iQL As Integer
                Dim iQC As Integer
                With cfgBest5
                    For iQL = .Rows.Fixed To .Rows.Count - 1
                        For iQC = 0 To .Cols.Count - 1
                            .Rows(iQL).Item(iQC) = ""
                        Next
                    Next
                End With
                With cfgTBOQ.Rows(0)
                    .Item(1) = ""
                    .Item(3) = ""
                End With
                If m_sExchType = "C" Then
                    Dim objCashMDDet As CashMDDet = g_objScripMaster.GetCashMDDet(m_iToken)
                    With cfgCash
                        ' "#.00" puts no digit before the point for values below 1: 10 shows as
                        ' "10.00" and 0.5 as ".50".
                        .Cols(1)(0) = "Rs " + objCashMDDet.FaceValue.ToString("#.00") + "    " + objCashMDDet.ISIN
                        ' A stored date of 0 shows as "--". Other values are seconds converted by
                        ' secs2dt, as for each date below.
                        If objCashMDDet.RecordDate = 0 Then
                            .Cols(1)(1) = "--"          'Record Date
                        Else
                            .Cols(1)(1) = secs2dt(objCashMDDet.RecordDate).ToString("dd-MMM-yy")          'Record Date
                        End If
                        If objCashMDDet.ExDate = 0 Then
                            .Cols(1)(2) = "--"          'Ex date
                        Else
                            .Cols(1)(2) = secs2dt(objCashMDDet.ExDate).ToString("dd-MMM-yy")          'Ex date
                        End If
                        If objCashMDDet.BCStartDt = 0 Then
                            .Cols(1)(3) = "--"
                        Else
                            ' The book closure and no-delivery rows are ranges "start to end".
                            ' Only the start date is checked for 0.
                            .Cols(1)(3) = secs2dt(objCashMDDet.BCStartDt).ToString("dd-MMM-yy") + " to " + secs2dt(objCashMDDet.BCEndDt).ToString("dd-MMM-yy")
                        End If
                        If objCashMDDet.NDStartDt = 0 Then
                            .Cols(1)(4) = "--"
                        Else
                            .Cols(1)(4) = secs2dt(objCashMDDet.NDStartDt).ToString("dd-MMM-yy") + " to " + secs2dt(objCashMDDet.NDEndDt).ToString("dd-MMM-yy")
                        End If

                        .Cols(1)(5) = objCashMDDet.Purpose
                    End With
                    m_iUnderlyingToken = 0 'No underlying for a cash scrip
                Else
                    If m_sExch = "N" AndAlso m_sExchType = "D" Then
                        With cfgFNO
                            .Cols(1)(4) = g_objScripMaster.GetMarketLot(m_iToken)
                            m_iUnderlyingToken = g_objScripMaster.GetCashToken(m_iToken)
                            If m_iUnderlyingToken <> 0 Then RequestBCastData(m_iUnderlyingToken)
                            .Cols(1)(5) = ""
                            .Cols(1)(6) = ""
                        End With

                    ElseIf m_sExchType = "M" Then
                        With cfgFNO
                            .Cols(1)(5) = g_objScripMaster.GetMarketLot(m_iToken)
                            m_iUnderlyingToken = g_objScripMaster.GetFutToken(m_iToken)
                            If m_iUnderlyingToken <> 0 Then RequestBCastData(m_iUnderlyingToken)
                            .Cols(1)(6) = ""
                            .Cols(1)(7) = ""
                        End With
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "Delegates for Multithreading to avoid Invoke Requirement"

    ''' <summary>
    ''' Each delegate matches a method that may be called from a non-UI thread, so Invoke can
    ''' re-enter that same method on the UI thread.
    ''' </summary>
    Private Delegate Function dgProcessMW_F(ByVal stMW As GalneVex.Custom.MktWatch) As Boolean
    Private Delegate Function dgProcessTouchline(ByVal stTL As GalneVex.CashNSE_Trans.BSETouchline) As Boolean
    Private Delegate Function dgProcessBidOffer(ByVal stBO As GalneVex.Custom.MktDepth) As Boolean
    Private Delegate Function dgProcessBestBidOff(ByVal stBO As GalneVex.Custom.IMBestBidOff) As Boolean

    Private Delegate Sub dgPopSSTB(ByVal stSSTBVal As SSTBValues)
    Private Delegate Sub dgPopSSTB1()
    Private Delegate Sub dgUpdatePosnDetail(ByVal iToken As UInteger)

    Private Delegate Sub dgProcessOI(ByVal stOI As GalneVex.CashNSE_Trans.FnoNSE_OI)

    Private Delegate Sub dgProcessOIArray(ByVal BytesRecd As Byte())

    Private Delegate Sub dgPopStaticData()

    Private Delegate Sub dgPopBSEScrips(ByVal aBSEScrips() As String, ByVal sBSEScrip As String)
    Private Delegate Sub dgPopNSEScrips(ByVal aNSEScrips() As String, ByVal sNSEScrip As String)
    Private Delegate Sub dgPopUnderlyings(ByVal aUnderlyings() As String, ByVal sUnderlying As String)
    Private Delegate Sub dgSelectInstType(ByVal sInstType As String)
    Private Delegate Sub dgPopExpiries(ByVal aExpiries() As String, ByVal sExpiry As String)
    Private Delegate Sub dgPopStrikePrices(ByVal aStrikePr() As String, ByVal sStrikePr As String)


#End Region
    ''' <summary>
    ''' Returns False once the form is disposed. For the shown token, it writes OHLC, the top depth
    ''' row, the FNO or cash rows and the details, then refreshes the position, and returns True.
    ''' For the underlying token of an NSE derivative, it fills the underlying value and premium;
    ''' for example, own 1010 against underlying 1000 gives "10.00". Every path except the shown
    ''' token returns False.
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As GalneVex.Custom.MktWatch) As Boolean
        Dim iIgnoreMq As Integer = 0
        Try
            If Me.IsDisposed Then
                Return False
            End If

            If Me.InvokeRequired Then
                Dim dlgt As New dgProcessMW_F(AddressOf ProcessMW_F)
                Return CBool(Me.Invoke(dlgt, New Object() {stMW}))
            Else
                iIgnoreMq = 3
                If stMW.Token = m_iToken Then
                    iIgnoreMq += 1
                    PopulateLabels(stMW)
                    iIgnoreMq += 1
                    cfgBest5.Rows(1).Item(1) = stMW.BidQty.ToString("#0")
                    iIgnoreMq += 1
                    cfgBest5.Rows(1).Item(2) = (stMW.BidRate / m_DivideBy).ToString(m_AMTFRMT)
                    iIgnoreMq += 1
                    cfgBest5.Rows(1).Item(3) = (stMW.OffRate / m_DivideBy).ToString(m_AMTFRMT)
                    iIgnoreMq += 1
                    cfgBest5.Rows(1).Item(4) = stMW.OffQty.ToString("#0")
                    iIgnoreMq += 1
                    m_LastRate = stMW.LastRate

                    iIgnoreMq += 1
                    If m_sExchType = "M" OrElse m_sExchType = "D" Then
                        With cfgFNO
                            .Cols(1)(0) = stMW.OpenInterest 'Changed from stMW.OrigOpenInterest, which is always 0
                            iIgnoreMq += 1
                            ' The change is relative to the previous OI. For example, OI 1200 with
                            ' delta 200 gives 200 / 1000 × 100 = "20.00%".
                            .Cols(1)(1) = CStr(stMW.DeltaOI) + "  [" + (Divide(stMW.DeltaOI, stMW.OpenInterest - stMW.DeltaOI) * 100).ToString("#0.00") + "%]"
                            iIgnoreMq += 1
                            If m_sExch = "N" AndAlso m_sExchType = "D" Then
                                ' Day high and low OI are written only when OI is non-zero, so the
                                ' previous values stay otherwise.
                                If stMW.OpenInterest <> 0 Then
                                    .Cols(1)(2) = stMW.DayHiOI
                                    .Cols(1)(3) = stMW.DayLoOI
                                End If
                            Else
                                If (m_sExch = "M" OrElse m_sExch = "N" OrElse m_sExch = "U" OrElse m_sExch = "P") AndAlso m_sExchType = "M" Then
                                    .Cols(1)(3) = stMW.LastRate.ToString("#0.00")
                                    ' The "%" format multiplies by 100. For example, last 105
                                    ' against previous close 100 gives 0.05, shown as "5.00 %".
                                    .Cols(1)(4) = ((stMW.LastRate - stMW.PClose) / stMW.PClose).ToString("#0.00 %")
                                    .Cols(1)(5) = stMW.HighestEver.ToString("#0.00")
                                    .Cols(1)(6) = stMW.LowestEver.ToString("#0.00")
                                End If

                            End If
                            ' The DPR row shows the lower and upper circuit as "low  -  high".
                            .Cols(1)(7) = stMW.LowerCircuit.ToString("#0.00") + "  -  " + stMW.UpperCircuit.ToString("#0.00")
                            'lable changed for DPR value(3812)
                            'Reversed the high low for MCX based on 4423
                        End With
                    Else
                        With cfgCash
                            ' For cash scrips, row 6 shows the lowest and highest ever as a range,
                            ' and row 7 shows the circuit limits.
                            .Cols(1)(6) = stMW.LowestEver.ToString("#0.00") + "  -  " + stMW.HighestEver.ToString("#0.00")
                            .Cols(1)(7) = stMW.LowerCircuit.ToString("#0.00") + "  -  " + stMW.UpperCircuit.ToString("#0.00")
                        End With
                    End If

                    iIgnoreMq = 25
                    ' For example, LTQ 50, last 105 and previous close 100 give "50 @ 105.00
                    ' [5.00%]".
                    cfgDetails.Rows(0).Item(2) = CStr(stMW.LTQ) + " @ " + stMW.LastRate.ToString("#,##0.00") + "  [" + ((stMW.LastRate - stMW.PClose) / stMW.PClose).ToString("#0.00%") + "]"
                    iIgnoreMq += 1
                    UpdatePosnDetail(stMW.Token)
                    Return True

                ElseIf stMW.Token = m_iUnderlyingToken Then
                    iIgnoreMq = 50
                    'Need to Check Inst Type & update underlying prices
                    '28 Mar09 - Due to MCX, LastRate Changed to Last Trade RT
                    If m_sExch = "N" AndAlso m_sExchType = "D" Then
                        With cfgFNO
                            .Cols(1)(5) = (stMW.LastRate / m_DivideBy).ToString(m_AMTFRMT)
                            .Cols(1)(6) = ((m_LastRate - stMW.LastRate) / m_DivideBy).ToString(m_AMTFRMT)
                        End With
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Touchline path: the details text, caption and volume come from the short PopulateLabels
    ''' overload, and the top depth row uses fixed two-decimal prices. The top of book is cached. It
    ''' returns True only for the shown token.
    ''' </summary>
    Public Function ProcessTouchline(ByVal stTL As GalneVex.CashNSE_Trans.BSETouchline) As Boolean
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgProcessTouchline(AddressOf ProcessTouchline)
                Return CBool(Me.Invoke(dlgt, New Object() {stTL}))
            Else
                If stTL.Token = m_iToken Then
                    PopulateLabels(stTL.Token, stTL.LastRate, stTL.LastQty, stTL.Time.ToString("HH:mm:ss"), CLng(stTL.TotalQty))
                    cfgBest5.Rows(1).Item(1) = stTL.BidQty.ToString("#0")
                    cfgBest5.Rows(1).Item(2) = stTL.BidRate.ToString("#,##0.00")
                    cfgBest5.Rows(1).Item(3) = stTL.OffRate.ToString("#,##0.00")
                    cfgBest5.Rows(1).Item(4) = stTL.OffQty.ToString("#0")
                    m_BidRate = stTL.BidRate
                    m_BidQty = CInt(stTL.BidQty)
                    m_OffRate = stTL.OffRate
                    m_OffQty = CInt(stTL.OffQty)
                    Return True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Only depth for the shown token is drawn; any other token returns False.
    ''' </summary>
    Public Function ProcessBidOffer(ByVal stBO As GalneVex.Custom.MktDepth) As Boolean
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgProcessBidOffer(AddressOf ProcessBidOffer)
                Return CBool(Me.Invoke(dlgt, New Object() {stBO}))
            Else
                If stBO.Token = m_iToken Then
                    PopulateDataCash(stBO)
                    Return True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Writes only the top row for the shown token and returns True; any other token returns False.
    ''' </summary>
    Public Function ProcessBestBidOff(ByVal stBO As GalneVex.Custom.IMBestBidOff) As Boolean
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgProcessBestBidOff(AddressOf ProcessBestBidOff)
                Return CBool(Me.Invoke(dlgt, New Object() {stBO}))
            Else
                If stBO.Token = m_iToken Then
                    PopulateIMBestBidOff(stBO)
                    Return True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Sub ProcessOIArray(ByVal BytesRecd() As Byte)
        Try

            If Me.InvokeRequired Then
                Dim dlgt As New dgProcessOIArray(AddressOf ProcessOIArray)
                Me.Invoke(dlgt, New Object() {BytesRecd})
            Else
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies only when both the exchange and the type are "M". The third value is DeltaOI divided
    ''' by OI in "#.00 %"; for example, OI 1000 with delta 50 gives "5.00 %".
    ''' </summary>
    Public Sub ProcessOI(ByVal stOI As GalneVex.CashNSE_Trans.FnoNSE_OI)
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgProcessOI(AddressOf ProcessOI)
                Me.Invoke(dlgt, New Object() {stOI})
            Else
                If stOI.Token = m_iToken AndAlso m_sExch = "M" AndAlso ExchType = "M" Then
                    With cfgFNO
                        .Cols(1)(0) = stOI.OpenInterest
                        .Cols(1)(1) = stOI.DeltaOI
                        .Cols(1)(2) = (stOI.DeltaOI / stOI.OpenInterest).ToString("#.00 %")
                        .Cols(1)(3) = stOI.DayHiOI
                        .Cols(1)(4) = stOI.DayLoOI
                    End With
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Position and P/L come from g_objNetPosn for the shown token only. They go to row 1 of the
    ''' details grid, in columns 0 and 2.
    ''' </summary>
    Public Sub UpdatePosnDetail(ByVal iToken As UInteger)
        Try
            If Me.InvokeRequired Then
                Dim dlgt As New dgUpdatePosnDetail(AddressOf UpdatePosnDetail)
                Me.Invoke(dlgt, New Object() {iToken})
            Else
                If iToken = m_iToken Then
                    Dim objML As MWToolTip = g_objNetPosn.GetPosnAndPL(iToken)
                    cfgDetails.Rows(1).Item(0) = objML.PosnDet
                    cfgDetails.Rows(1).Item(2) = objML.PL
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class
