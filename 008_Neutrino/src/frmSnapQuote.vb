Imports ClassLibrary
Imports GalneVex
''' <summary>
''' One quote window for a single instrument. The panel shown depends on m_Segment, and feed
''' messages are accepted only when their token equals m_iToken.
''' </summary>
Public Class frmSnapQuote
    Private m_Segment As Custom.ExchSegment
    Private m_iToken As UInteger
    Private m_BidQty As Integer
    Private m_OffQty As Integer
    Private m_BidRate As Single
    Private m_OffRate As Single
    Private m_LastRate As Single

    Public Sub New(ByVal rect As Rectangle, ByVal Segment As Custom.ExchSegment)

        InitializeComponent()

        m_Segment = Segment

        Dim objformSettings As New FormSettings.clsFormSettings
        objformSettings.ParentForm = Me
        ' The segment is appended so cash and derivatives windows get different FormName values.
        objformSettings.FormName = Me.Name & m_Segment.ToString()
        objformSettings.UserId = gblVar.UserID
        objformSettings.CloseOnEscapeKey = True

        objformSettings.Location = rect.Location
        ' An empty rectangle size keeps the designer client size of 741 x 46.
        If Not rect.Size.IsEmpty Then
            ' rect holds an outer size, so the frame size (Size minus ClientSize) is taken off.
            ' With FormBorderStyle None that difference is 0, so a 741 x 46 rect gives a 741 x 46
            ' client area.
            objformSettings.ClientSize = Size.Subtract(rect.Size, Size.Subtract(Size, ClientSize))
        End If

        ' ToArgb compares only the colour channels; Color equality would also compare the name, so
        ' a black built from ARGB values would not match Color.Black.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            BackColor = Color.FromArgb(90, 90, 90)
            ForeColor = Color.LightSteelBlue
        End If

        ' The width is set only after the settings object has loaded the form, so any restored
        ' size does not override it.
        AddHandler objformSettings.AfterFormLoad, AddressOf AfterFormLoad

    End Sub

#Region "Delegate Declarations"
    ''' <summary>
    ''' Each delegate matches the method it re-invokes on the UI thread.
    ''' </summary>
    Private Delegate Sub dgOpenMktDepthWnd()
    Private Delegate Function dgProcessMW_F(ByVal stMW As Custom.MktWatch) As Boolean
    Private Delegate Function dgProcessTouchline(ByVal stTL As CashNSE_Trans.BSETouchline) As Boolean
    Private Delegate Function dgProcessBidOffer(ByVal stMD As Custom.MktDepth) As Boolean
    Private Delegate Function dgProcessBBO(ByVal stMD As Custom.BestBidOff) As Boolean
    Private Delegate Sub dgProcessOI(ByVal stOI As CashNSE_Trans.FnoNSE_OI)
    Private Delegate Sub dgProcessOIArray(ByVal BytesRecd() As Byte)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Panels are chosen from this value only at Load. Setting it later changes which fields
    ''' PopSnapQuote writes and which segment lookups use, but it does not swap the panels.
    ''' </summary>
    Public Property Segment() As Custom.ExchSegment
        Get
            Segment = m_Segment
        End Get
        Set(ByVal value As Custom.ExchSegment)
            m_Segment = value
        End Set
    End Property
    ''' <summary>
    ''' This is 0 until Enter has been pressed in one of the combo boxes.
    ''' </summary>
    Public ReadOnly Property Token() As UInteger
        Get
            Token = m_iToken
        End Get
    End Property
    Public ReadOnly Property BidQty() As Integer
        Get
            BidQty = m_BidQty
        End Get
    End Property
    Public ReadOnly Property OffQty() As Integer
        Get
            OffQty = m_OffQty
        End Get
    End Property
    Public ReadOnly Property BidRate() As Single
        Get
            BidRate = m_BidRate
        End Get
    End Property
    Public ReadOnly Property OffRate() As Single
        Get
            OffRate = m_OffRate
        End Get
    End Property
    Public ReadOnly Property LastRate() As Single
        Get
            LastRate = m_LastRate
        End Get
    End Property

#End Region

#Region "Form Events"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub cmbCash_KeyDown(ByVal sender As System.Object, _
                                       ByVal e As System.Windows.Forms.KeyEventArgs) _
                            Handles cmbScrip.KeyDown, cmbSeries.KeyDown, cmbExch.KeyDown
        '
        ' Description   : Fires when Enter is pressed in cmbExch, cmbScrip and cmbSeries
        ' Parameters    : standard for any key down event
        ' Returns       : NA
        ' Date          : July 2, 2008
        Try
            If e.KeyCode = Keys.Enter Then
                ' Numeric text is used directly as the token with no master lookup. IsNumeric
                ' accepts "-1" or "12.5". CUInt throws on "-1", which is logged and leaves
                ' m_iToken unchanged. CUInt rounds "12.5" to 12.
                If IsNumeric(cmbScrip.Text) Then
                    m_iToken = CUInt(cmbScrip.Text)
                Else
                    m_iToken = g_objScripMaster.GetToken(cmbExch.Text, cmbScrip.Text, cmbSeries.Text)
                End If

                RequestBCastData(m_iToken)
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ' Enter where no KeyDown comes for it (Mono's auto-complete boxes); after the KeyDown above the
    ' key press is suppressed, so the quote is not asked for twice.
    Private Sub cmbCash_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbScrip.KeyPress, cmbSeries.KeyPress, cmbExch.KeyPress
        Try
            If e.KeyChar = ChrW(Keys.Enter) Then cmbCash_KeyDown(sender, New KeyEventArgs(Keys.Enter)) : e.Handled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub cmbExch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExch.SelectedIndexChanged
        '
        ' Description   : Load the scrips of the selected exchange
        ' Parameters    : Standard for a SelectedIndexChanged Event
        ' Returns       : NA
        ' Date          : July 2, 2008
        Try
            ' Clearing sets SelectedIndex to -1, so selecting item 0 below always raises
            ' cmbScrip_SelectedIndexChanged, which reloads the series. If GetScrips returns no
            ' items, selecting item 0 throws and is logged.
            If cmbScrip.Items.Count > 0 Then
                cmbScrip.Items.Clear()
            End If
            cmbScrip.Items.AddRange(g_objScripMaster.GetScrips(cmbExch.Text))
            cmbScrip.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub cmbScrip_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbScrip.SelectedIndexChanged
        '
        ' Description   : Load the series of the selected scrip
        ' Parameters    : Standard for a SelectedIndexChanged Event
        ' Returns       : NA
        ' Date          : July 2, 2008

        Try
            If cmbSeries.Items.Count > 0 Then
                cmbSeries.Items.Clear()
            End If


            cmbSeries.Items.AddRange(g_objScripMaster.GetSeries(cmbExch.Text, cmbScrip.Text))

            ' EQ is chosen when the scrip has it. If not, the text matches no item, SelectedIndex
            ' stays -1, and the first series is taken instead. An empty list throws here and is
            ' logged.
            cmbSeries.Text = "EQ"
            If cmbSeries.SelectedIndex = -1 Then
                cmbSeries.SelectedIndex = 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub cmbDeriv_KeyDown(ByVal sender As System.Object, _
                                         ByVal e As System.Windows.Forms.KeyEventArgs) _
                            Handles cmbUnderlying.KeyDown, cmbInstType.KeyDown, cmbExpiry.KeyDown, cmbStrikePrice.KeyDown
        '
        ' Description   : Fires when Enter is pressed in cmbUnderlying, cmbInstType, cmbExpiry and cmbStrikePrice
        ' Parameters    : standard for any key down event
        ' Returns       : NA
        ' Date          : July 2, 2008
        Try
            If e.KeyCode = Keys.Enter Then
                ' For futures the strike text is empty, because cmbExpiry_SelectedIndexChanged
                ' clears it.
                m_iToken = g_objScripMaster.GetToken(cmbUnderlying.Text, cmbInstType.Text, cmbExpiry.Text, cmbStrikePrice.Text)
                RequestBCastData(m_iToken)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub cmbUnderlying_InstType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUnderlying.SelectedIndexChanged, cmbInstType.SelectedIndexChanged
        '
        ' Description   : Load all the Expiries for selected Instrument
        ' Parameters    : Standard for a SelectedIndexChanged Event
        ' Returns       : NA
        ' Date          : June 24, 2008

        Dim strUnderlying As String
        Dim strInstType As String
        Dim arrExps() As String

        Try
            strUnderlying = cmbUnderlying.Text.Trim
            strInstType = cmbInstType.Text.Trim
            If strUnderlying <> "" AndAlso strInstType <> "" Then
                arrExps = g_objScripMaster.GetExpiries(m_Segment, strUnderlying, strInstType, False)
                ' An empty result leaves the previous expiry list and selection in place.
                If arrExps.Length > 0 Then
                    If cmbExpiry.Items.Count > 0 Then
                        cmbExpiry.Items.Clear()
                    End If
                    cmbExpiry.Items.AddRange(arrExps)
                    ' This raises cmbExpiry_SelectedIndexChanged, which loads or clears the strike
                    ' list.
                    cmbExpiry.SelectedIndex = 0
                End If

                ' For option types the strike list is also rebuilt directly, so it still runs when
                ' no expiry change event fired above, for example when arrExps was empty.
                If strInstType.ToUpper = "CALLS" OrElse strInstType.ToUpper = "PUTS" OrElse strInstType.ToUpper = "SPREAD" Then
                    cmbExpiry_SelectedIndexChanged(cmbInstType, New System.EventArgs)
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub cmbExpiry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExpiry.SelectedIndexChanged
        '
        ' Description   : Load strike prices available for the selected Underlying, InstType and Expiry
        ' Parameters    : Standard for a SelectedIndexChanged Event
        ' Returns       : NA
        ' Date          : June 24, 2008

        Dim strExpiry As String
        Dim strInstType As String
        Dim strUnderlying As String
        Dim enSegment As Custom.ExchSegment
        Dim arrSP() As String

        Try
            strExpiry = cmbExpiry.Text.Trim
            strInstType = cmbInstType.Text.Trim
            enSegment = m_Segment
            ' Only Calls, Puts and Spread carry strikes. The comparison ignores case, matching the
            ' items added in Fill4Deriv.
            If strInstType.ToUpper = "CALLS" OrElse strInstType.ToUpper = "PUTS" OrElse strInstType.ToUpper = "SPREAD" Then
                strUnderlying = cmbUnderlying.Text.Trim
                If strUnderlying <> "" Then
                    arrSP = g_objScripMaster.GetStrikePrices(enSegment, strUnderlying, strInstType, strExpiry, False)
                    If arrSP.Length > 0 Then
                        If cmbStrikePrice.Items.Count > 0 Then
                            cmbStrikePrice.Items.Clear()
                        End If
                        cmbStrikePrice.Items.AddRange(arrSP)
                        cmbStrikePrice.SelectedIndex = 0
                    End If
                End If
            Else
                ' Futures have no strike, so both the items and the typed text are emptied.
                cmbStrikePrice.Items.Clear()
                cmbStrikePrice.Text = ""
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub frmSnapQuote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '
        ' Description   : Fires when a form is loaded
        ' Parameters    : Standard for a form load event
        ' Returns       : NA
        ' Date          : June 24, 2008

        Try
            ' The form has no border, so lblHandle is the drag handle. Its mouse moves go to the
            ' same handler as the form's own.
            AddHandler lblHandle.MouseMove, AddressOf frmSnapQuote_MouseMove
            SetXtbForeColor()

            ToolTip1.SetToolTip(Me.lblHandle, "Press 'Esc' to close form")

            ' Only NSE_Cash and BSE_Cash use the cash panel; every other segment uses the
            ' derivatives panel. Both panels fill the form, so only visibility decides which one
            ' is seen.
            If m_Segment = Custom.ExchSegment.NSECash OrElse m_Segment = Custom.ExchSegment.BSECash Then
                '
                ' Dealing with Cash Segment
                Fill4Cash()
                pnlCash.Visible = True
                pnlFNO.Visible = False
            Else
                '
                ' Derivatives Segment
                Fill4Deriv()
                pnlCash.Visible = False
                pnlFNO.Visible = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub AfterFormLoad()

        Try

            If m_Segment = Custom.ExchSegment.NSECash OrElse m_Segment = Custom.ExchSegment.BSECash Then
                ' The last cash field ends at x = 531 + 77 = 608, giving width 615. The last
                ' derivatives field ends at 657 + 77 = 734, giving width 741.
                Me.Width = 615
            Else
                Me.Width = 741
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub frmSnapQuote_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        '
        '   Description :   Handles moving the form
        '       Params  :   standard for a mouse move event
        '       Returns :   NA
        '       Date    :   May 29, 2008
        Const WM_NCLBUTTONDOWN As Integer = &HA1
        Const HTCAPTION As Integer = 2
        Try
            ' After the capture is released, Windows is told the left button went down on the
            ' caption (HTCAPTION), so it runs its own window drag on the borderless form.
            If e.Button = MouseButtons.Left Then
                ' Release the mouse capture held by the control
                ReleaseCapture()
                '
                ' Prepare the form to be dragged
                SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub OnUserClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlCash.Click, pnlFNO.Click, lblLastRate.Click, lblBestOffRate.Click, lblBestBidRate.Click, lblBestOffQty.Click, lblScrip.Click, lblBestBidQty.Click, lblSeries.Click, lblExch.Click, cmbScrip.Click, cmbSeries.Click, cmbExch.Click, lblHandle.Click, lblLastRate1.Click, lblBestOffRate1.Click, lblBestBidRate1.Click, lblBestOffQty1.Click, lblInstType.Click, lblBestBidQty1.Click, lblExpiry.Click, lblUnderlying.Click, cmbInstType.Click, cmbExpiry.Click, cmbUnderlying.Click, lblStrikePrice.Click, cmbStrikePrice.Click
        '
        'bring the form to the top
        Try
            Me.BringToFront()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region
#Region "Helper Functions"
    ''' <summary>
    ''' Bid fields get GreenColor and offer fields get RedColor, on both panels. This replaces the
    ''' Gray set in the designer.
    ''' </summary>
    Private Sub SetXtbForeColor()
        ' It is difficult to set the ForeColor for the XTB in the form Designer
        ' so we do it with code.
        Try
            Dim RedColor As Color = Color.Red
            Dim GreenColor As Color = Color.Blue

            'cash
            xtbBestBidQty.ForeColor = GreenColor
            xtbBestBidRate.ForeColor = GreenColor
            xtbBestOffQty.ForeColor = RedColor
            xtbBestOffRate.ForeColor = RedColor

            'fno
            xtbBestBidQty1.ForeColor = GreenColor
            xtbBestBidRate1.ForeColor = GreenColor
            xtbBestOffQty1.ForeColor = RedColor
            xtbBestOffRate1.ForeColor = RedColor
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub Fill4Cash()
        Try
            ' NSE must stay at index 0 and BSE at index 1, to match the selection below. Selecting
            ' an exchange cascades into loading scrips and then series.
            cmbExch.Items.AddRange(New String() {"NSE", "BSE"})

            If m_Segment = Custom.ExchSegment.NSECash Then
                cmbExch.SelectedIndex = 0
            Else
                cmbExch.SelectedIndex = 1
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub Fill4Deriv()
        Try
            ' Underlyings always come from NSE_FAndO, while expiries and strikes are looked up
            ' with m_Segment.
            cmbUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(Custom.ExchSegment.NSEFO, False))
            If cmbUnderlying.Items.Count > 0 Then
                cmbUnderlying.SelectedIndex = 0
            End If
            cmbInstType.Items.AddRange(New String() {"Futures", "Calls", "Puts", "Spread"})
            ' cmbInstType is still empty when cmbUnderlying is selected above, so expiries are
            ' first loaded here, when Futures is selected.
            cmbInstType.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region
#Region "Public Methods"
    Public Sub PopSnapQuote(ByVal stQuote As Custom.MktWatch)
        '
        ' Description   : Populate the controls with this object's BidQty, BidRate, Offqty, off Rate, etc
        ' Parameters    : Standard for a subroutine
        ' Returns       : NA
        ' Date          : July 2, 2008
        Try
            ' As Load shows the panels: NSE_Cash and BSE_Cash fill the cash fields, every other
            ' segment the derivatives fields.
            If Not (m_Segment = Custom.ExchSegment.NSECash OrElse m_Segment = Custom.ExchSegment.BSECash) Then
                ' The format "#" prints an empty string for a zero quantity. The format "#,##0.00"
                ' turns 12345.5 into "12,345.50" and 0 into "0.00".
                xtbBestBidQty1.Text = stQuote.BidQty.ToString("#")
                xtbBestBidRate1.Text = stQuote.BidRate.ToString("#,##0.00")
                xtbBestOffQty1.Text = stQuote.OffQty.ToString("#")
                xtbBestOffRate1.Text = stQuote.OffRate.ToString("#,##0.00")
                xtbLastRate1.Text = stQuote.LastRate.ToString("#,##0.00")
            Else
                xtbBestBidQty.Text = stQuote.BidQty.ToString("#")
                xtbBestBidRate.Text = stQuote.BidRate.ToString("#,##0.00")
                xtbBestOffQty.Text = stQuote.OffQty.ToString("#")
                xtbBestOffRate.Text = stQuote.OffRate.ToString("#,##0.00")
                xtbLastRate.Text = stQuote.LastRate.ToString("#,##0.00")
            End If
            m_BidRate = stQuote.BidRate
            m_OffRate = stQuote.OffRate
            m_BidQty = CInt(stQuote.BidQty)
            m_OffQty = CInt(stQuote.OffQty)
            m_LastRate = stQuote.LastRate
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub PopSnapQuote(ByVal stQuote As CashNSE_Trans.BSETouchline)
        '
        ' Description   : Populate the controls with this object's BidQty, BidRate, Offqty, off Rate, etc
        ' Parameters    : Standard for a subroutine
        ' Returns       : NA
        ' Date          : July 2, 2008
        Try
            xtbBestBidQty.Text = stQuote.BidQty.ToString("#")
            xtbBestBidRate.Text = stQuote.BidRate.ToString("#,##0.00")
            xtbBestOffQty.Text = stQuote.OffQty.ToString("#")
            xtbBestOffRate.Text = stQuote.OffRate.ToString("#,##0.00")
            xtbLastRate.Text = stQuote.LastRate.ToString("#,##0.00")
            m_BidRate = stQuote.BidRate
            m_OffRate = stQuote.OffRate
            m_BidQty = CInt(stQuote.BidQty)
            m_OffQty = CInt(stQuote.OffQty)
            m_LastRate = stQuote.LastRate
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Function ProcessMW_F(ByVal stMW As Custom.MktWatch) As Boolean
        '
        ' Description   : Process the Market Watch Message from the feeds
        '               : It is a FUNCTION so that calls to this function are not continually made
        ' Parameters    : custom MktWatch object
        ' Returns       : True - if data belongs to this form
        ' Date          : July 2, 2008
        Try
            If Me.InvokeRequired Then
                ' Invoke blocks the feed thread until the UI thread has run the call, then returns
                ' its result.
                Return CBool(Me.Invoke(New dgProcessMW_F(AddressOf ProcessMW_F), stMW))
            Else
                ' On a token mismatch, or an exception, the function ends without a Return and
                ' yields False.
                If stMW.Token = m_iToken Then
                    PopSnapQuote(stMW)
                    Return True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ProcessTouchline(ByVal stTL As CashNSE_Trans.BSETouchline) As Boolean
        '
        ' Description   : Process the Touchline Message from the feeds for BSE Stocks
        '               : It is a FUNCTION so that calls to this function are not continually made
        ' Parameters    : Touchline object - standard for BSE data
        ' Returns       : True - if data belongs to this form
        ' Date          : July 3, 2008
        Try
            If Me.InvokeRequired Then
                Return CBool(Me.Invoke(New dgProcessTouchline(AddressOf ProcessTouchline), stTL))
            Else
                If stTL.Token = m_iToken Then
                    PopSnapQuote(stTL)
                    Return True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ProcessBidOffer(ByVal stMD As Custom.MktDepth) As Boolean
        '
        ' Description   : Process the 5x5 Message from the feeds
        '               : It is a FUNCTION so that calls to this function are not continually made
        ' Parameters    : custom MktDepth object
        ' Returns       : True - if data belongs to this form
        ' Date          : July 2, 2008
        Try
            If Me.InvokeRequired Then
                Return CBool(Me.Invoke(New dgProcessBidOffer(AddressOf ProcessBidOffer), stMD))
            Else
                If stMD.Token = m_iToken Then
                    ' Depth entry 0 is the best bid and entry 5 the best offer. Only the cash
                    ' fields and the bid/offer values are updated; the last rate is left as it
                    ' was.
                    xtbBestBidQty.Text = stMD.Data(0).Qty.ToString
                    xtbBestBidRate.Text = stMD.Data(0).Price.ToString
                    xtbBestOffQty.Text = stMD.Data(5).Qty.ToString
                    xtbBestOffRate.Text = stMD.Data(5).Price.ToString

                    m_BidRate = stMD.Data(0).Price
                    m_OffRate = stMD.Data(5).Price
                    m_BidQty = stMD.Data(0).Qty
                    m_OffQty = stMD.Data(5).Qty
                    Return True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function ProcessBBO(ByVal stBBO As Custom.BestBidOff) As Boolean
        '
        ' Description   : Process the Best Bid Offer (5) Message from the feeds
        '               : It is a FUNCTION so that calls to this function are not continually made
        ' Parameters    : custom BestBidOff object
        ' Returns       : True - if data belongs to this form
        ' Date          : July 3, 2008
        Try
            If Me.InvokeRequired Then
                Return CBool(Me.Invoke(New dgProcessBBO(AddressOf ProcessBBO), stBBO))
            Else
                If stBBO.Token = m_iToken Then
                    ' In the best bid/offer message, entry 0 is the bid and entry 1 the offer.
                    xtbBestBidQty.Text = stBBO.Data(0).Qty.ToString
                    xtbBestBidRate.Text = stBBO.Data(0).Price.ToString
                    xtbBestOffQty.Text = stBBO.Data(1).Qty.ToString
                    xtbBestOffRate.Text = stBBO.Data(1).Price.ToString

                    m_BidRate = stBBO.Data(0).Price
                    m_OffRate = stBBO.Data(1).Price
                    m_BidQty = stBBO.Data(0).Qty
                    m_OffQty = stBBO.Data(1).Qty
                    Return True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Sub ProcessOIArray(ByVal BytesRecd() As Byte)
        '
        ' Description   : Receives the OI byte array from the feed
        ' Parameters    : string data - a byte array
        ' Returns       : N/A
        ' Date          : July 3, 2008
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgProcessOIArray(AddressOf ProcessOIArray), BytesRecd)
            Else
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub ProcessOI(ByVal stOI As GalneVex.CashNSE_Trans.FnoNSE_OI)
        '
        ' Description   : Process the OI portion of the F & O NSE Feed
        ' Parameters    : custom OI object
        ' Returns       : N/A
        ' Date          : July 3, 2008
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgProcessOI(AddressOf ProcessOI), stOI)
            Else
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OpenMktDepthWnd()
        '
        ' Description   : Open the 5x5 / 10x10 depending upon user's rights
        ' Parameters    : N/A
        ' Returns       : N/A
        ' Date          : April 14, 2008

        Try
            Dim desk As Rectangle
            Dim stMW As New Custom.MktWatch
            If Me.InvokeRequired Then
                Me.Invoke(New dgOpenMktDepthWnd(AddressOf OpenMktDepthWnd))
            Else
                desk = New Rectangle(0, 0, 0, 0)
                ' The depth window gets a zero-size rectangle and a new MktWatch with no quote
                ' data, with only m_iToken identifying the instrument.
                OpenMarketDepth(m_iToken, stMW, desk)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region

End Class
