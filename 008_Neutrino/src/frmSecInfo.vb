' Shows reference details for one security, identified by a numeric token, and lets the user pick
' another security through a toolbar of linked combo boxes. Choosing a segment decides which boxes
' are visible and fills the underlyings. Choosing an underlying or instrument type fills the
' expiries, and an option-like type also fills strike prices. Pressing Enter resolves a token
' through the global scrip master and fetches a last rate from open market watch windows; setting
' Token then reloads the detail labels. The public fill and update methods check InvokeRequired
' and call themselves again on the UI thread before touching controls.
Option Explicit On

Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Public Class frmSecInfo

    ''' <summary>
    ''' Token of the security on display, zero until first set. PopulateDetails reads it,
    ''' DisplayData filters responses by it, and tsc_KeyDown compares against it so the same
    ''' security is not reloaded.
    ''' </summary>
    Private m_iToken As UInt32
    Private m_sSymbol As String
    Private m_sExchType As String
    Private m_sExch As String
    Private m_iUnderlyingToken As UInt32
    ''' <summary>
    ''' Last traded rate used for the market capitalisation label. It is written by the LastRate
    ''' setter, by UpdLastRate and by the lookup in tsc_KeyDown.
    ''' </summary>
    Private m_LastRate As Single
    ''' <summary>
    ''' Details from the most recent PopulateDetails call, kept so UpdLastRate can recompute market
    ''' capitalisation without querying the scrip master again.
    ''' </summary>
    Private m_stDet As CashMDDet
    ''' <summary>
    ''' Amount format and divisor picked by SetPref; the initial values are the same as its Else
    ''' branch.
    ''' </summary>
    Private m_AMTFRMT As String = "#,##0.00"
    Private m_DivideBy As Integer = 1

    ''' <summary>
    ''' Signatures match the public methods that marshal themselves through Me.Invoke.
    ''' </summary>
    Private Delegate Sub dgDisplayData(ByVal stResp As SecInfo)
    Private Delegate Sub dgPopSSTB(ByVal stSSTBVal As SSTBValues)
    Private Delegate Sub dgPopScripSelToolBar()
    Private Delegate Sub dgUpdLastRate(ByVal sngLastRate As Single)

    ''' <summary>
    ''' The rectangle gives the start location and, when its size is non-empty, the outer form size.
    ''' AfterFormLoad is attached so minimum dimensions are enforced after the settings object has
    ''' applied its values.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim settings As New FormSettings.clsFormSettings
        settings.ParentForm = Me
        settings.FormName = Me.Name
        settings.UserId = gblVar.UserID
        settings.Location = rect.Location
        settings.CloseOnEscapeKey = True
        AddHandler settings.AfterFormLoad, AddressOf AfterFormLoad

        ' Converts the requested outer size to a client size by subtracting the border and title
        ' allowance. For example, rect 660x240 with form Size 300x200 and ClientSize 284x162 gives
        ' an allowance of 16x38 and a client size of 644x202.
        If Not rect.Size.IsEmpty Then settings.ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))

        ' Compares ARGB values because Color equality also compares names, so a black built from
        ' FromArgb would not equal Color.Black.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
    End Sub
    Public Property Symbol() As String
        Get
            Return m_sSymbol
        End Get
        Set(ByVal value As String)
            m_sSymbol = value
        End Set
    End Property
    Public Property UnderlyingToken() As UInt32
        Get
            Return m_iUnderlyingToken
        End Get
        Set(ByVal value As UInt32)
            m_iUnderlyingToken = value
        End Set
    End Property
    ''' <summary>
    ''' Details are reloaded only when the token actually changes, so assigning the current token
    ''' again does no lookup.
    ''' </summary>
    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInt32)
            If m_iToken <> value Then
                m_iToken = value
                PopulateDetails()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Write-only setter that also redraws market capitalisation through UpdLastRate, which assigns
    ''' the same field again.
    ''' </summary>
    Public WriteOnly Property LastRate() As Single
        Set(value As Single)
            m_LastRate = value
            UpdLastRate(value)
        End Set
    End Property
    Public Property ExchType() As String
        Get
            Return m_sExchType
        End Get
        Set(ByVal value As String)
            m_sExchType = value
        End Set
    End Property
    ''' <summary>
    ''' Uses four decimals and divisor 100 only when Exchange is "N" and ExchType is "U"; every
    ''' other pair gets the defaults. Both properties must be set before this runs.
    ''' </summary>
    Private Sub SetPref()
        Try
            If m_sExch = "N" AndAlso m_sExchType = "U" Then
                m_AMTFRMT = "#,##0.0000"
                m_DivideBy = 100

            Else
                m_AMTFRMT = "#,##0.00"
                m_DivideBy = 1
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Property Exchange() As String
        Get
            Return m_sExch
        End Get
        Set(ByVal value As String)
            m_sExch = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds every selection list from the scrip master and enabled segments, keeping the
    ''' previously chosen segment position where possible.
    ''' </summary>
    Public Sub PopulateScripSelToolBar()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar))

            Else
                tscNMInstType.Items.Clear()
                tscNMInstType.Items.AddRange(g_objScripMaster.GetNMInstType())

                Dim intIndex As Integer
                ' The index is captured before Clear, because clearing the items resets
                ' SelectedIndex to -1.
                intIndex = tscSegment.SelectedIndex

                If tscSegment.Items.Count > 0 Then tscSegment.Items.Clear()
                tscSegment.Items.AddRange(GetAllSegmentsAllowed)

                ' When nothing was selected yet, the first allowed segment is chosen.
                If intIndex = -1 Then intIndex = 0

                ' Assigning SelectedIndex raises tscSegment_SelectedIndexChanged, which sets box
                ' visibility and underlyings for that segment.
                If tscSegment.Items.Count > 0 Then tscSegment.SelectedIndex = intIndex

                If gblVar(0, ExchSegment.NSECurr) Then
                    tscNSEScrips.Items.Clear()
                    tscNSEScrips.Items.AddRange(g_objScripMaster.GetNSEScrips)
                End If

                If gblVar(0, ExchSegment.BSECurr) Then
                    tscBSEScrips.Items.Clear()
                    tscBSEScrips.Items.AddRange(g_objScripMaster.GetBSEScrips)
                End If

                ' Starts at -1 and takes the first enabled segment in the order tested below. If
                ' none is enabled, -1 reaches GetUnderlyings.
                Dim enmSegment As ExchSegment = -1

                If gblVar(0, ExchSegment.NSEFO) Then
                    enmSegment = ExchSegment.NSEFO
                ElseIf gblVar(0, ExchSegment.NSECURR) Then
                    enmSegment = ExchSegment.NSECURR
                ElseIf gblVar(0, ExchSegment.MCXCurr) Then
                    enmSegment = ExchSegment.MCXCurr
                ElseIf gblVar(0, ExchSegment.BSEFO) Then
                    enmSegment = ExchSegment.BSEFO
                ElseIf gblVar(0, ExchSegment.NCDEXComm) Then
                    enmSegment = ExchSegment.NCDEXComm
                ElseIf gblVar(0, ExchSegment.MCXSXCASH) Then
                    enmSegment = ExchSegment.MCXSXCASH
                ElseIf gblVar(0, ExchSegment.CBOT) Then
                    enmSegment = ExchSegment.CBOT
                ElseIf gblVar(0, ExchSegment.NCDEXComm) Then
                    enmSegment = ExchSegment.NCDEXComm
                ElseIf gblVar(0, ExchSegment.MCXComm) Then
                    enmSegment = ExchSegment.MCXComm
                ElseIf gblVar(0, ExchSegment.NSEMF) Then
                    enmSegment = ExchSegment.NSEMF
                End If

                ' These segments get their underlyings per instrument type in
                ' tscNMInstType_SelectedIndexChanged, so the list is left untouched here.
                Select Case enmSegment
                    Case ExchSegment.NCDEXComm, ExchSegment.MCXComm, ExchSegment.MCXCurr, ExchSegment.NSEMF
                    Case Else
                        tscUnderlying.Items.Clear()
                        Dim strUnderlyings() As String
                        strUnderlyings = g_objScripMaster.GetUnderlyings(enmSegment, False)

                        If Not strUnderlyings Is Nothing Then
                            tscUnderlying.Items.AddRange(strUnderlyings)
                            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
                        End If
                End Select

                ' Instrument types are filled only when NSEFO is enabled; otherwise the box keeps
                ' its existing items.
                If gblVar(0, ExchSegment.NSEFO) Then
                    tscInstType.Items.Clear()
                    tscInstType.Items.AddRange(New String() {"Futures", "Calls", "Puts"})
                    tscInstType.SelectedIndex = 0
                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Suppresses every key code above 46 (Delete), so letters and digits cannot be typed. Enter,
    ''' the arrows and Delete still pass through.
    ''' </summary>
    Private Sub tscSegment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscSegment.KeyDown
        Try
            If e.KeyCode > 46 Then e.SuppressKeyPress = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged
        Try
            ' Each segment item is a value/description pair whose Value holds the segment number.
            Dim enmSegment As ExchSegment = CInt(DirectCast(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)
            tscNSEScrips.Visible = (enmSegment = ExchSegment.NSECurr)
            tscBSEScrips.Visible = (enmSegment = ExchSegment.BSECurr)
            tscSeries.Visible = (enmSegment = ExchSegment.NSECurr)

            tscNMInstType.Visible = enmSegment = ExchSegment.NCDEXComm OrElse _
                                    enmSegment = ExchSegment.MCXComm OrElse _
                                    enmSegment = ExchSegment.MCXCurr OrElse _
                                    enmSegment = ExchSegment.NSEMF

            ' For these segments the NM handler is called directly, because its own event does not
            ' fire when its selection is unchanged.
            If enmSegment = ExchSegment.NCDEXComm OrElse _
               enmSegment = ExchSegment.MCXComm OrElse _
               enmSegment = ExchSegment.MCXCurr OrElse _
               enmSegment = ExchSegment.NSEMF Then
                tscUnderlying.Items.Clear()
                tscUnderlying.Text = ""

                If Not tscNMInstType.SelectedItem Is Nothing Then
                    tscNMInstType_SelectedIndexChanged(sender, e)
                End If
            End If

            ' Selecting index 0 raises tscNMInstType_SelectedIndexChanged, which fills the
            ' underlyings for the first instrument type.
            If tscNMInstType.Visible And tscNMInstType.SelectedIndex = -1 Then
                tscNMInstType.SelectedIndex = 0
            End If

            ' Cash segments use the scrip boxes instead of the underlying box.
            tscUnderlying.Visible = (enmSegment <> ExchSegment.NSECurr AndAlso enmSegment <> ExchSegment.BSECurr)


            Dim blNCX As Boolean = enmSegment = ExchSegment.NSECurr
            Dim blBCX As Boolean = enmSegment = ExchSegment.BSECurr
            Dim blNeither As Boolean = Not (blNCX Or blBCX)

            ' Derivative segments outside the NM group take their underlyings straight from the
            ' scrip master.
            If blNeither AndAlso Not (enmSegment = ExchSegment.NCDEXComm OrElse _
                enmSegment = ExchSegment.MCXComm OrElse _
                enmSegment = ExchSegment.MCXCurr OrElse _
                enmSegment = ExchSegment.NSEMF) Then
                tscUnderlying.Items.Clear()

                Dim strUnderlyings() As String
                strUnderlyings = g_objScripMaster.GetUnderlyings(enmSegment, False)
                tscUnderlying.Items.AddRange(strUnderlyings)

                If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0

            End If


            ' The instrument type box appears only for NSEFO, NSECURR and CBOT.
            tscInstType.Visible = blNeither AndAlso (enmSegment = ExchSegment.NSEFO OrElse _
                                                    enmSegment = ExchSegment.NSECURR OrElse _
                                                    enmSegment = ExchSegment.CBOT)
            tscExpiry.Visible = blNeither

            ' For NCDX and every segment outside MCDX, NSECDX, BSECDX and NSEFO, this overrides
            ' the expiry visibility set above while the NM box is shown. Expiry is then hidden only
            ' when the selected NM instrument value is "ST".
            If enmSegment = ExchSegment.NCDEXComm OrElse _
               Not (enmSegment = ExchSegment.MCXCurr OrElse _
               enmSegment = ExchSegment.NSECurr OrElse _
               enmSegment = ExchSegment.BSECurr OrElse _
               enmSegment = ExchSegment.NSEFO) Then
                If tscNMInstType.Available AndAlso Not tscNMInstType.SelectedItem Is Nothing Then
                    Dim strInstType As String = DirectCast(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString
                    tscExpiry.Visible = (strInstType <> "ST")
                End If
            End If

            Dim strInst, strNMInst As String

            strInst = tscInstType.Text
            strNMInst = tscNMInstType.Text

            ' Strike price is shown when the instrument box is visible and holds anything other
            ' than "Futures", or when the NM box is visible and reads CALLS or PUTS. For example,
            ' NSEFO with "Calls" shows it, and "Futures" hides it.
            tscStrikePrice.Visible = ((tscInstType.Visible AndAlso _
            strInst <> "Futures" AndAlso strInst <> String.Empty) OrElse _
            (tscNMInstType.Visible AndAlso strNMInst <> String.Empty AndAlso _
            (strNMInst = "CALLS" OrElse strNMInst = "PUTS")))

            ' Returns focus to the segment box, so keyboard selection can continue there.
            tscSegment.Focus()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fetches underlyings for the segment and the upper-cased NM instrument value. Selecting the
    ''' first underlying then raises the underlying handler, which loads expiries. Expiry is hidden
    ''' for "ST".
    ''' </summary>
    Private Sub tscNMInstType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles tscNMInstType.SelectedIndexChanged

        Try
            Dim enmSegment As ExchSegment = CInt(DirectCast(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)
            Dim strNMInst As String = DirectCast(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper

            tscUnderlying.Items.Clear()
            tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(enmSegment, strNMInst))
            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0

            tscExpiry.Visible = (strNMInst <> "ST")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the series for the chosen NSE symbol. Assigning "EQ" selects that series when it
    ''' exists; otherwise the index stays -1 and the first series is chosen.
    ''' </summary>
    Private Sub tscNSEScrips_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles tscNSEScrips.SelectedIndexChanged
        Try
            If tscSeries.Items.Count > 0 Then tscSeries.Items.Clear()
            tscSeries.Items.AddRange(g_objScripMaster.GetSeries("N", tscNSEScrips.Text))
            tscSeries.Text = "EQ"
            If tscSeries.SelectedIndex = -1 Then tscSeries.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on both underlying and instrument type changes. The instrument type comes from the
    ''' toolbar text, or from the NM value for NM segments, and defaults to "CurrFut" for four
    ''' segments when empty. With no underlying or no type, nothing is loaded.
    ''' </summary>
    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged, tscInstType.SelectedIndexChanged
        Try
            Dim strUnderlying As String = tscUnderlying.Text.Trim()
            If strUnderlying <> "" Then

                Dim enmSegment As ExchSegment = CInt(DirectCast(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)
                Dim strInstType As String = tscInstType.Text.Trim()
                If enmSegment = ExchSegment.NCDEXComm OrElse _
                    enmSegment = ExchSegment.MCXComm OrElse _
                    enmSegment = ExchSegment.MCXCurr OrElse _
                    enmSegment = ExchSegment.NSEMF Then strInstType = DirectCast(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString
                If strInstType = "" Then
                    If enmSegment = ExchSegment.MCXSXCASH OrElse _
                        enmSegment = ExchSegment.BSEFO OrElse _
                        enmSegment = ExchSegment.CBOT OrElse _
                        enmSegment = ExchSegment.NCDEXComm Then strInstType = "CurrFut"
                End If
                If strInstType <> "" Then

                    Dim strExpiries() As String = g_objScripMaster.GetExpiries(enmSegment, strUnderlying, strInstType, False)
                    ' Old expiries and text are cleared only when the list had items; an empty
                    ' result leaves the box empty.
                    If tscExpiry.Items.Count > 0 Then
                        tscExpiry.Items.Clear()
                        tscExpiry.Text = ""
                    End If
                    If strExpiries.Length > 0 Then
                        tscExpiry.Items.AddRange(strExpiries)
                        ' Selecting the first expiry raises tscExpiry_SelectedIndexChanged for
                        ' that expiry.
                        If tscExpiry.Items.Count > 0 Then tscExpiry.SelectedIndex = 0
                    End If
                    strInstType = strInstType.ToUpper
                    If strInstType = "CALLS" OrElse _
                    strInstType = "PUTS" OrElse _
                    strInstType = "SPREAD" OrElse _
                    strInstType = "CA" OrElse _
                    strInstType = "PA" Then
                        ' Called explicitly so strikes are also refreshed when no expiry selection
                        ' change fires, for example when the expiry list came back empty.
                        tscExpiry_SelectedIndexChanged(tscInstType, New EventArgs())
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
    ''' When both boxes are visible, the NM box's value wins because it is read last. Strike prices
    ''' load only for option-like types with an underlying chosen; any other type clears the strike
    ''' box.
    ''' </summary>
    Private Sub tscExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles tscExpiry.SelectedIndexChanged
        Try
            Dim strExpiry As String = tscExpiry.Text.Trim
            Dim strInstType As String = String.Empty

            If tscInstType.Visible Then strInstType = tscInstType.Text.Trim.ToUpper
            If tscNMInstType.Visible Then strInstType = DirectCast(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper

            If strInstType = "CALLS" OrElse _
                strInstType = "PUTS" OrElse _
                strInstType = "SPREAD" OrElse _
                strInstType = "CA" OrElse _
                strInstType = "PA" Then
                Dim strUnderlying As String = tscUnderlying.Text.Trim
                If strUnderlying <> "" Then
                    Dim enmSeg As ExchSegment = CInt(DirectCast(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)
                    Dim strStrikePrices() As String = g_objScripMaster.GetStrikePrices(enmSeg, strUnderlying, strInstType, strExpiry, False)
                    ' An empty strike result leaves the previous strike list in place.
                    If strStrikePrices.Length > 0 Then
                        If tscStrikePrice.Items.Count > 0 Then tscStrikePrice.Items.Clear()
                        tscStrikePrice.Items.AddRange(strStrikePrices)
                        tscStrikePrice.SelectedIndex = 0
                    End If
                End If
            Else
                tscStrikePrice.Items.Clear()
                tscStrikePrice.Text = ""
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads expiries for the typed commodity into the shared expiry box and selects the first one.
    ''' An empty result leaves the box unchanged.
    ''' </summary>
    Private Sub tscICEXUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscICEXUnderlying.SelectedIndexChanged
        Try
            Dim strCommodity As String = tscICEXUnderlying.Text.Trim()
            If strCommodity <> "" Then
                Dim strExpiries() As String = g_objScripMaster.GetICEXExpiries(strCommodity, False)
                If strExpiries.Length > 0 Then
                    If tscExpiry.Items.Count > 0 Then tscExpiry.Items.Clear()
                    tscExpiry.Items.AddRange(strExpiries)
                    tscExpiry.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' On Enter, the sender decides how the token is looked up: BSE by code or symbol, NSE by
    ''' symbol and series, derivatives by segment fields, ICEX by commodity and expiry. Escape does
    ''' nothing.
    ''' </summary>
    Private Sub tsc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        tscBSEScrips.KeyDown, _
                        tscExpiry.KeyDown, _
                        tscICEXUnderlying.KeyDown, _
                        tscInstType.KeyDown, _
                        tscNMInstType.KeyDown, _
                        tscNSEScrips.KeyDown, _
                        tscSeries.KeyDown, _
                        tscStrikePrice.KeyDown, _
                        tscUnderlying.KeyDown

        Try
            Dim blFound As Boolean
            Dim iToken As UInt32
            If e.KeyCode = Keys.Enter Then
                Dim enmSegment As ExchSegment = CInt(DirectCast(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)
                If sender.Equals(tscBSEScrips) Then
                    ' Numeric text is taken as the BSE token itself; anything else is looked up as
                    ' a symbol.
                    If IsNumeric(tscBSEScrips.Text) Then
                        iToken = tscBSEScrips.Text
                    Else
                        iToken = g_objScripMaster.GetToken("B", tscBSEScrips.Text, "")
                    End If
                ElseIf sender.Equals(tscNSEScrips) OrElse sender.Equals(tscSeries) Then
                    iToken = g_objScripMaster.GetToken("N", tscNSEScrips.Text, tscSeries.Text)
                ElseIf tscUnderlying.Visible AndAlso _
                    (sender.Equals(tscNMInstType) OrElse sender.Equals(tscUnderlying) OrElse _
                    sender.Equals(tscInstType) OrElse sender.Equals(tscExpiry) OrElse _
                    sender.Equals(tscStrikePrice)) Then

                    If enmSegment = ExchSegment.NCDEXComm Then
                        iToken = g_objScripMaster.GetToken(enmSegment, tscUnderlying.Text, tscExpiry.Text)
                    ElseIf enmSegment = ExchSegment.NCDEXComm Then
                        iToken = g_objScripMaster.GetToken(enmSegment, tscUnderlying.Text, tscNMInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                    Else
                        iToken = g_objScripMaster.GetToken(enmSegment, tscUnderlying.Text, tscInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                    End If
                ElseIf tscICEXUnderlying.Visible AndAlso (sender.Equals(tscICEXUnderlying) OrElse _
                 sender.Equals(tscExpiry)) Then
                    ' ICEX lookups use the ICEX segment.
                    iToken = g_objScripMaster.GetToken(ExchSegment.ICEXComm, tscICEXUnderlying.Text, tscExpiry.Text)
                End If

                blFound = True
                ' A zero token means no match was found, and nothing changes. Re-entering the
                ' current security is also ignored.
                If iToken <> 0 AndAlso iToken <> m_iToken Then
                    ' Exchange and type are set from the segment before Token, so they already
                    ' describe the new security when details reload.
                    Exchange = GetExch(enmSegment)
                    ExchType = GetExchType(enmSegment)
                    If iToken <> m_iToken Then
                        m_LastRate = GetLastRate(iToken)
                    End If
                    ' When no open market watch has a rate, a broadcast request is sent so a later
                    ' LastRate assignment can fill market capitalisation.
                    If m_LastRate = 0 Then RequestBCastData(iToken)
                    ' Assigning Token runs PopulateDetails, which ends by reapplying the rate
                    ' fetched above to the market capitalisation label.
                    Me.Token = iToken
                    ' The title shows the resolved token followed by the symbol the scrip master
                    ' returns for it.
                    Me.Text = "Security Information :: [" & iToken & "] " & g_objScripMaster.GetSymbol(iToken, "L")
                End If
            ElseIf e.KeyCode = Keys.Escape Then
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the toolbar lists first, then shows details for whatever Token was assigned before the
    ''' form opened.
    ''' </summary>
    Private Sub frmSecInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            tlsAddScrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            PopulateScripSelToolBar()
            PopulateDetails()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Enforces a minimum size of 649x218 after saved settings may have shrunk the form.
    ''' </summary>
    Private Sub AfterFormLoad()
        Try
            If Width < 649 Then Width = 649
            If Height < 218 Then Height = 218
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Marks the four characters as handled so they are not processed further.
    ''' </summary>
    Private Sub frmSecInfo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            If e.KeyChar = "-" OrElse e.KeyChar = "_" OrElse _
                e.KeyChar = "+" OrElse e.KeyChar = "=" Then e.Handled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills every label from the details record for m_iToken. Dates are stored as seconds and
    ''' converted by secs2dt, and a zero date leaves its label empty.
    ''' </summary>
    Private Sub PopulateDetails()
        Try
            Dim st As CashMDDet = g_objScripMaster.GetCashMDDet(m_iToken)
            lblISIN.Text = st.ISIN
            lblFV.Text = "Rs." & st.FaceValue
            lblMktLot.Text = Conv2Str(g_objScripMaster.GetMarketLot(m_iToken))
            ' Tick size is always shown with two decimals, whatever SetPref chose.
            lblPrTick.Text = g_objScripMaster.GetTickSize(m_iToken).ToString("#,##0.00")
            lblVarMgn.Text = st.VarMargin.ToString("#0") & "%"
            lblPreOpen.Text = Conv2Str(g_objScripMaster.GetValue(m_iToken, "AllowedinPreopen"))

            If st.BCStartDt = 0 Then
                lblBkClDts.Text = String.Empty
            Else
                lblBkClDts.Text = secs2dt(st.BCStartDt).ToString("dd-MMM-yy") & " - " & secs2dt(st.BCEndDt).ToString("dd-MMM-yy")
            End If
            If st.ExDate = 0 Then
                lblExDt.Text = String.Empty
            Else
                lblExDt.Text = secs2dt(st.ExDate).ToString("dd-MMM-yy")
            End If
            If st.RecordDate = 0 Then
                lblRec.Text = String.Empty
            Else
                lblRec.Text = secs2dt(st.RecordDate).ToString("dd-MMM-yy")
            End If

            lblPurpose.Text = st.Purpose
            lblName.Text = st.CoName
            ' Issued capital is shown in crore by dividing by 10,000,000. For example,
            ' 25,000,000,000 is shown as "Rs.2,500.0 cr".
            lblIssCap.Text = "Rs." & (st.IssuedCap / 10000000#).ToString("#,##0.0") & " cr"
            lblFrzQty.Text = st.QtyFreeze.ToString("#,##0")
            ' Stored only after the labels are filled, so the UpdLastRate call below uses this
            ' security's capital and face value.
            m_stDet = st
            UpdLastRate(m_LastRate)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Searches MDI children for a market watch holding the token. Plain windows are matched by
    ''' name, and tabbed windows are searched tab by tab through their first control. The first
    ''' non-zero rate wins, and zero is returned when none is found.
    ''' </summary>
    Private Function GetLastRate(ByVal iToken As UInt32) As Single
        Try
            Dim sngSecLastRate As Single = 0
            For Each frmChild As Form In g_objMDINeutrino.MdiChildren
                ' Both sides are upper-cased, so the name comparison ignores case.
                If frmChild.Name.ToUpper = "frmMarketWatch".ToUpper Then
                    Dim oFrm As frmMarketWatch = DirectCast(frmChild, frmMarketWatch)
                    sngSecLastRate = oFrm.GetMWData(iToken).LastRate
                ElseIf TypeOf frmChild Is frmTabsMW Then
                    Dim oFrm As frmTabsMW = DirectCast(frmChild, frmTabsMW)
                    For Each tbpg As TabPage In oFrm.tabForms.TabPages
                        If TypeOf tbpg.Controls(0) Is frmMarketWatch Then
                            Dim oFrmA As frmMarketWatch = DirectCast(tbpg.Controls(0), frmMarketWatch)
                            sngSecLastRate = oFrmA.GetMWData(iToken).LastRate
                            ' Leaves the tab loop on a hit; the check after the branch then leaves
                            ' the window loop.
                            If sngSecLastRate <> 0 Then Exit For
                        End If
                    Next

                End If
                If sngSecLastRate <> 0 Then Exit For
            Next
            Return sngSecLastRate
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Setting the segment text selects the matching item, which raises the segment handler to
    ''' rebuild the boxes before the symbol fields are written. Text that matches no segment leaves
    ''' SelectedItem as Nothing, and the resulting exception is logged.
    ''' </summary>
    Public Sub PopSSTB(ByVal stSSTBVal As SSTBValues)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopSSTB(AddressOf PopSSTB), stSSTBVal)
            Else

                tscSegment.Text = stSSTBVal.Segment
                Dim enmSegment As ExchSegment = CInt(DirectCast(tscSegment.SelectedItem, _
                                                     ClassLibrary.clsValDescPair).Value)

                If enmSegment = ExchSegment.BSECurr Then
                    tscBSEScrips.Text = stSSTBVal.Symbol
                ElseIf enmSegment = ExchSegment.NSECurr Then
                    tscNSEScrips.Text = stSSTBVal.Symbol : tscSeries.Text = stSSTBVal.Series
                Else
                    tscUnderlying.Text = stSSTBVal.Symbol
                    tscInstType.Text = stSSTBVal.InstType
                    tscExpiry.Text = stSSTBVal.Expiry
                    ' Strike is filled for every instrument type except "Futures".
                    If tscInstType.Text <> "Futures" Then _
                    tscStrikePrice.Text = stSSTBVal.StrikePrice
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Applies a security-information response only when its scrip code equals the current token,
    ''' so responses for previously shown securities are dropped. Market capitalisation is not
    ''' recomputed here.
    ''' </summary>
    Public Sub DisplayData(ByVal stResp As SecInfo)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgDisplayData(AddressOf DisplayData), stResp)
            Else
                If stResp.ScripCode = m_iToken Then
                    lblName.Text = stResp.CoName
                    lblIssCap.Text = "Rs." & (stResp.IssCap / 10000000#).ToString("#,##0.0") & " cr"
                    lblFrzQty.Text = stResp.QtyFrz.ToString("#,##0")
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Computes market capitalisation as issued capital divided by face value (a share count) times
    ''' the rate, in crore. For example, capital 10,000,000,000, face value 10 and rate 250 give
    ''' 1,000,000,000 shares, 250,000,000,000, shown as "Rs.25,000.0 cr".
    ''' </summary>
    Public Sub UpdLastRate(ByVal sngLastRate As Single)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdLastRate(AddressOf UpdLastRate), sngLastRate)
            Else
                m_LastRate = sngLastRate

                lblMktCap.Text = "Rs." & ((m_stDet.IssuedCap / m_stDet.FaceValue) * _
                                     m_LastRate / 10000000.0!).ToString("#,##0.0") & " cr"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
