' A dialog for picking one tradable instrument through a chain of toolbar combo boxes: segment,
' cash scrip and series, instrument type, underlying, expiry and strike price. Lists come from the
' global g_objScripMaster. Changing the segment shows or hides boxes, and each pick refills the
' next box down (type, then underlying, then expiry, then strike). Pressing Enter in a box turns
' the current picks into a token and symbol, which callers read through the read-only properties.
' Closing is turned into hiding, so the instance and its picks stay alive between uses.
Imports GalneVex.Custom
Imports FormSettings
Imports ClassLibrary

Public Class frmAddScrip

    Private Delegate Sub dgPopScripSelToolBar()
    ''' <summary>
    ''' Set only in tsc_KeyDown when Enter is pressed. A value of zero means no instrument matched,
    ''' and the dialog then stays open.
    ''' </summary>
    Private m_iToken As UInteger
    Private m_Segment As ExchSegment
    Private m_Symbol As String
    ''' <summary>
    ''' Copy of the last OK or Cancel set in tsc_KeyDown. DlgRes reads it after FormClosing has
    ''' turned the close into a hide.
    ''' </summary>
    Private m_DlgRes As System.Windows.Forms.DialogResult

    Public ReadOnly Property Token() As UInteger
        Get
            Token = m_iToken
        End Get
    End Property

    Public ReadOnly Property Segment() As ExchSegment
        Get
            Segment = m_Segment
        End Get
    End Property

    Public ReadOnly Property Symbol() As String
        Get
            Symbol = m_Symbol
        End Get
    End Property

    Public ReadOnly Property DlgRes() As System.Windows.Forms.DialogResult
        Get
            Return Me.m_DlgRes
        End Get
    End Property

#Region "Initialization Code"

    ''' <summary>
    ''' rect gives the outer bounds. The client size is rect's size minus the frame, which is the
    ''' form's Size less its ClientSize. Example: rect 400x300 and a form of 416x339 with a 400x300
    ''' client area give a 16x39 frame, so the client size is 384x261.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)
        Me.InitializeComponent()

        Dim settings As New FormSettings.clsFormSettings
        settings.ParentForm = Me
        settings.FormName = Me.Name
        settings.UserId = gblVar.UserID
        settings.Location = rect.Location
        ' An empty size leaves the client size unset and keeps only the location.
        If rect.Size.IsEmpty = False Then
            settings.ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
        End If

        ' Colors are compared by ARGB because Color equality also compares names, so a named Black
        ' would not equal an ARGB black.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
    End Sub

    Private Sub frmAddScrip_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' We can only go from visible to not visible from here... no need to check
        e.Cancel = True
        ' Hiding keeps the form, its lists and its last token for the next time it is shown.
        Me.Hide()
    End Sub

#End Region

    Private Sub frmAddScrip_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateScripSelToolBar()
    End Sub

    Private Sub frmAddScrip_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            ' When this handler receives them, these four characters are marked handled, so they
            ' are not typed.
            If e.KeyChar = "-" OrElse e.KeyChar = "_" OrElse e.KeyChar = "+" OrElse e.KeyChar = "=" Then
                e.Handled = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Can be called from any thread. Off the UI thread it re-invokes itself through the delegate
    ''' so the combo boxes are only changed on their own thread.
    ''' </summary>
    Public Sub PopulateScripSelToolBar()
        Try

            If Me.InvokeRequired Then
                Me.Invoke(New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar))
            Else
                tscNMInstType.Items.Clear()
                tscNMInstType.Items.AddRange(g_objScripMaster.GetNMInstType)

                ' Saves the segment selection before the refill and restores it afterwards. No
                ' previous selection (-1) becomes the first segment.
                Dim i As Integer = tscSegment.SelectedIndex
                If tscSegment.Items.Count > 0 Then tscSegment.Items.Clear()
                tscSegment.Items.AddRange(Neutrino.GetAllSegmentsAllowed)
                If i = -1 Then i = 0
                If tscSegment.Items.Count > 0 Then tscSegment.SelectedIndex = i

                ' The cash scrip lists are filled only for segments that are enabled. Otherwise
                ' they keep whatever they held before.
                If gblVar.GetEnableSegment(ExchSegment.NSECash) Then
                    tscNSEScrips.Items.Clear()
                    tscNSEScrips.Items.AddRange(g_objScripMaster.GetNSEScrips)
                End If

                If gblVar.GetEnableSegment(ExchSegment.BSECash) Then
                    tscBSEScrips.Items.Clear()
                    tscBSEScrips.Items.AddRange(g_objScripMaster.GetBSEScrips)
                End If

                ' Takes the first enabled derivatives segment in this order, starting with NSEFO,
                ' then BSEFO, NSECurr and MCXComm. That segment alone decides which underlyings
                ' are loaded up front.
                Dim seg As ExchSegment = ExchSegment.None
                If gblVar.GetEnableSegment(ExchSegment.NSEFO) Then
                    seg = ExchSegment.NSEFO
                ElseIf gblVar.GetEnableSegment(ExchSegment.BSEFO) Then
                    seg = ExchSegment.BSEFO
                ElseIf gblVar.GetEnableSegment(ExchSegment.NSECurr) Then
                    seg = ExchSegment.NSECurr
                ElseIf gblVar.GetEnableSegment(ExchSegment.MCXComm) Then
                    seg = ExchSegment.MCXComm
                ElseIf gblVar.GetEnableSegment(ExchSegment.NCDEXComm) Then
                    seg = ExchSegment.NCDEXComm
                ElseIf gblVar.GetEnableSegment(ExchSegment.FCX) Then
                    seg = ExchSegment.FCX
                ElseIf gblVar.GetEnableSegment(ExchSegment.NSXFO) Then
                    seg = ExchSegment.NSXFO
                ElseIf gblVar.GetEnableSegment(ExchSegment.BSEFO) Then
                    seg = ExchSegment.BSEFO
                ElseIf gblVar.GetEnableSegment(ExchSegment.NCDEXComm) Then
                    seg = ExchSegment.NCDEXComm
                ElseIf gblVar.GetEnableSegment(ExchSegment.BSEFO) Then
                    seg = ExchSegment.BSEFO
                ElseIf gblVar.GetEnableSegment(ExchSegment.NCDEXComm) Then
                    seg = ExchSegment.NCDEXComm
                ElseIf gblVar.GetEnableSegment(ExchSegment.ICEXComm) Then
                    seg = ExchSegment.ICEXComm
                End If
                ' Only NSEFO, BSEFO, MCXComm, ICEXComm and NCDEXComm go on. NSECurr, FCX, NSXFO or
                ' None jump to Skip, which also skips the instrument-type fill. Example: with only
                ' NSECurr enabled, seg is NSECurr and both lists keep their old contents.
                Select Case seg
                    Case ExchSegment.NSEFO, ExchSegment.BSEFO, ExchSegment.MCXComm, ExchSegment.ICEXComm, ExchSegment.NCDEXComm
                    Case Else
                        GoTo Skip
                End Select

                If seg <> ExchSegment.None Then
                    tscUnderlying.Items.Clear()
                    Dim strUnderlying() As String = g_objScripMaster.GetUnderlyings(seg, False)
                    If strUnderlying IsNot Nothing Then
                        tscUnderlying.Items.AddRange(strUnderlying)
                        If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
                    End If
                End If

                ' The list holds three fixed type names. The segment and expiry handlers compare
                ' against these exact strings, "Futures" in particular.
                If gblVar.GetEnableSegment(ExchSegment.NSEFO) Then
                    tscInstType.Items.Clear()
                    tscInstType.Items.AddRange(New String() {"Futures", "Calls", "Puts"})
                    tscInstType.SelectedIndex = 0
                End If

Skip:
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keys.Help is 47, so digits, letters, numpad, function and OEM keys are suppressed. Arrows,
    ''' Enter, Escape and Tab still work, so the segment can only be picked, not typed.
    ''' </summary>
    Private Sub tscSegment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscSegment.KeyDown
        Try
            If e.KeyCode >= Keys.Help Then
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged
        Try
            ' The segment items are clsValDescPair objects whose Value holds the ExchSegment
            ' number.
            Dim seg As ExchSegment = CInt(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)

            tscNSEScrips.Visible = seg = ExchSegment.NSECash
            tscBSEScrips.Visible = seg = ExchSegment.BSECash
            tscSeries.Visible = seg = ExchSegment.NSECash

            With tscNMInstType
                ' The separate type box is shown only for MCXComm, ICEXComm, NCDEXComm and NSXFO.
                ' These segments take their type code from the item Value, not from fixed names.
                .Visible = seg = ExchSegment.MCXComm Or seg = ExchSegment.ICEXComm Or seg = ExchSegment.NCDEXComm Or seg = ExchSegment.NSXFO
            End With
            ' For these segments the underlyings depend on the type, so the list is cleared. If a
            ' type is already selected, the type handler is called to refill it.
            If seg = ExchSegment.MCXComm Or seg = ExchSegment.ICEXComm Or seg = ExchSegment.NCDEXComm OrElse seg = ExchSegment.NSXFO Then
                tscUnderlying.Items.Clear()
                tscUnderlying.Text = ""
                If tscNMInstType.SelectedItem IsNot Nothing Then tscNMInstType_SelectedIndexChanged(sender, e)
            End If
            ' Setting the index raises tscNMInstType_SelectedIndexChanged, which loads underlyings
            ' for the first type.
            If tscNMInstType.Visible And tscNMInstType.SelectedIndex = -1 Then tscNMInstType.SelectedIndex = 0

            tscUnderlying.Visible = Not (seg = ExchSegment.NSECash Or seg = ExchSegment.BSECash)

            Dim nse As Boolean = seg = ExchSegment.NSECash
            Dim bse As Boolean = seg = ExchSegment.BSECash
            Dim fo As Boolean = Not (nse Or bse)
            ' The other derivatives segments (NSEFO, BSEFO, NSECurr, FCX) load underlyings from
            ' the segment alone.
            If fo AndAlso seg <> ExchSegment.MCXComm AndAlso seg <> ExchSegment.ICEXComm AndAlso seg <> ExchSegment.NCDEXComm AndAlso seg <> ExchSegment.NSXFO Then
                tscUnderlying.Items.Clear()
                Dim strUnderlying() As String = g_objScripMaster.GetUnderlyings(seg, False)
                tscUnderlying.Items.AddRange(strUnderlying)

                If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            End If

            With tscInstType
                .Visible = fo And (seg = ExchSegment.NSEFO Or seg = ExchSegment.BSEFO Or seg = ExchSegment.NSECurr)
            End With

            ' Expiry starts visible for every non-cash segment. The block below may hide it again.
            tscExpiry.Visible = fo

            ' These segments keep expiry visibility as set from fo. The others let the NM type
            ' value decide below, while its box is shown.
            Select Case seg
                Case ExchSegment.NCDEXComm, ExchSegment.NSECash, ExchSegment.BSECash, ExchSegment.NSEFO
                    GoTo Skip
            End Select

            ' Type "ST" has no expiry, so the expiry box is hidden for it.
            If tscNMInstType.Available AndAlso tscNMInstType.SelectedItem IsNot Nothing Then
                Dim s As String = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString
                tscExpiry.Visible = (s <> "ST")
            End If
Skip:

            Dim st As String = tscInstType.Text
            Dim nmst As String = tscNMInstType.Text
            ' Strike is shown only for option-like picks. Example: NSEFO with "Calls" shows it,
            ' while "Futures" or an empty type hides it. In the other type box only the texts
            ' "CALLS" and "PUTS" show it.
            tscStrikePrice.Visible = (tscInstType.Visible AndAlso st <> "Futures" AndAlso st <> String.Empty) OrElse (tscNMInstType.Visible AndAlso nmst <> String.Empty AndAlso (nmst = "CALLS" OrElse nmst = "PUTS"))

            tscSegment.Focus() ' On changing segment keep focus on segment tool strip
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the uppercased type value, so underlyings are looked up per instrument type. Types
    ''' equal to "ST" also hide the expiry box.
    ''' </summary>
    Private Sub tscNMInstType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNMInstType.SelectedIndexChanged
        Try
            Dim seg As ExchSegment = CInt(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)
            Dim nmInst As String = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper
            tscUnderlying.Items.Clear()
            tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(seg, nmInst))
            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            tscExpiry.Visible = (nmInst <> "ST")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub tscNSEScrips_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNSEScrips.SelectedIndexChanged
        Try
            ' Series for the chosen NSE scrip are looked up with "N". "EQ" is preferred, and if no
            ' item matches it the index stays -1, so the first series is taken instead.
            If tscSeries.Items.Count > 0 Then tscSeries.Items.Clear()
            tscSeries.Items.AddRange(g_objScripMaster.GetSeries("N", tscNSEScrips.Text))
            tscSeries.Text = "EQ"
            If tscSeries.SelectedIndex = -1 Then tscSeries.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Also handles type changes, so changing either the underlying or the type reloads the
    ''' expiries.
    ''' </summary>
    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged, tscInstType.SelectedIndexChanged
        Try
            Dim underlying As String = tscUnderlying.Text.Trim
            If underlying <> "" Then
                Dim seg As ExchSegment = CInt(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)
                Dim inst As String = tscInstType.Text.Trim
                ' For these segments the type code is the Value of the selected item in
                ' tscNMInstType.
                If seg = ExchSegment.MCXComm OrElse seg = ExchSegment.ICEXComm OrElse seg = ExchSegment.NCDEXComm OrElse seg = ExchSegment.NSXFO Then
                    inst = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString
                End If
                ' With no type chosen, BSEFO, NCDEXComm, NSECurr and FCX fall back to "CurrFut",
                ' so their expiries can still be fetched.
                If inst = "" Then
                    If seg = ExchSegment.BSEFO OrElse seg = ExchSegment.NCDEXComm OrElse seg = ExchSegment.NSECurr OrElse seg = ExchSegment.FCX Then inst = "CurrFut"
                End If

                If inst <> "" Then
                    Dim Expi() As String = g_objScripMaster.GetExpiries(seg, underlying, inst, False)
                    ' Old expiries and text are cleared only when the list had items. An empty
                    ' result then leaves the box empty.
                    If tscExpiry.Items.Count > 0 Then
                        tscExpiry.Items.Clear()
                        tscExpiry.Text = ""
                    End If

                    If Expi.Length > 0 Then
                        tscExpiry.Items.AddRange(Expi)
                        If tscExpiry.Items.Count > 0 Then tscExpiry.SelectedIndex = 0
                    End If

                    ' Option-like types call the expiry handler directly, so the strikes match the
                    ' first expiry right away. Any other type hides the strike box.
                    Select Case inst.ToUpper
                        Case "CALLS", "PUTS", "SPREAD", "CA", "PA"
                            tscExpiry_SelectedIndexChanged(tscInstType, New EventArgs)
                            tscStrikePrice.Visible = True
                        Case Else
                            tscStrikePrice.Visible = False
                    End Select
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads strike prices for the chosen underlying, type and expiry, or clears them when the type
    ''' has no strikes.
    ''' </summary>
    Private Sub tscExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscExpiry.SelectedIndexChanged
        Try
            Dim sExpiry As String = tscExpiry.Text.Trim
            Dim sInst As String = String.Empty
            If tscInstType.Visible Then sInst = tscInstType.Text.Trim.ToUpper
            ' When both type boxes are visible, the value from tscNMInstType wins over
            ' tscInstType.
            If tscNMInstType.Visible Then sInst = CType(tscNMInstType.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper
            Select Case sInst
                Case "CALLS", "PUTS", "SPREAD", "CA", "PA"
                    Dim sUnderlying As String = tscUnderlying.Text.Trim
                    If sUnderlying <> "" Then
                        Dim seg As ExchSegment = CInt(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)
                        Dim sStrikePrices() As String = g_objScripMaster.GetStrikePrices(seg, sUnderlying, sInst, sExpiry, False)
                        ' An empty result leaves the previous strike list in place.
                        If sStrikePrices.Length > 0 Then
                            If tscStrikePrice.Items.Count > 0 Then tscStrikePrice.Items.Clear()
                            tscStrikePrice.Items.AddRange(sStrikePrices)
                            tscStrikePrice.SelectedIndex = 0
                        End If
                    End If
                Case Else
                    tscStrikePrice.Items.Clear()
                    tscStrikePrice.Text = ""
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills expiries from the separate ICEX underlying box using its own lookup. An empty
    ''' underlying or an empty result leaves the expiry list unchanged.
    ''' </summary>
    Private Sub tscICEXUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscICEXUnderlying.SelectedIndexChanged
        Try
            Dim strUnderlying As String = tscICEXUnderlying.Text.Trim
            If strUnderlying <> "" Then
                Dim strExpiry() As String = g_objScripMaster.GetICEXExpiries(strUnderlying, False)
                If strExpiry.Length > 0 Then
                    If tscExpiry.Items.Count > 0 Then tscExpiry.Items.Clear()
                    tscExpiry.Items.AddRange(strExpiry)
                    tscExpiry.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by every selection box. Enter resolves a token from the box that sent the key, and
    ''' Escape cancels.
    ''' </summary>
    Private Sub tsc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscNSEScrips.KeyDown, tscBSEScrips.KeyDown, tscSeries.KeyDown, tscNMInstType.KeyDown, tscUnderlying.KeyDown, tscICEXUnderlying.KeyDown, tscInstType.KeyDown, tscExpiry.KeyDown, tscStrikePrice.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then

                If sender.Equals(tscBSEScrips) Then ' BSE Scrip Code
                    ' A numeric entry is used as the BSE code itself. Example: "500325" becomes
                    ' token 500325. Text is looked up by name with "B" and an empty series.
                    If IsNumeric(tscBSEScrips.Text) Then
                        m_iToken = CType(tscBSEScrips.Text, UInteger)
                    Else
                        m_iToken = g_objScripMaster.GetToken("B", tscBSEScrips.Text, "")
                    End If


                ElseIf sender.Equals(tscNSEScrips) OrElse sender.Equals(tscSeries) Then ' NSE scrip code
                    ' Enter in either the NSE scrip box or the series box resolves the scrip and
                    ' series together.
                    m_iToken = g_objScripMaster.GetToken("N", tscNSEScrips.Text, tscSeries.Text)

                Else
                    If tscUnderlying.Visible = True AndAlso (sender.Equals(tscNMInstType) OrElse sender.Equals(tscUnderlying) OrElse sender.Equals(tscInstType) OrElse sender.Equals(tscExpiry) OrElse sender.Equals(tscStrikePrice)) Then
                        Dim seg As ExchSegment = CInt(CType(tscSegment.SelectedItem, ClassLibrary.clsValDescPair).Value)
                        ' MCXComm passes the text of its own type box, FCX needs only underlying
                        ' and expiry, and every other segment passes tscInstType's text.
                        If seg = ExchSegment.MCXComm Then
                            m_iToken = g_objScripMaster.GetToken(seg, tscUnderlying.Text, tscNMInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                        ElseIf seg = ExchSegment.FCX Then
                            m_iToken = g_objScripMaster.GetToken(seg, tscUnderlying.Text, tscExpiry.Text)
                        Else
                            m_iToken = g_objScripMaster.GetToken(seg, tscUnderlying.Text, tscInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                        End If
                    ElseIf tscICEXUnderlying.Visible AndAlso (sender.Equals(tscICEXUnderlying) OrElse sender.Equals(tscExpiry)) Then
                        m_iToken = g_objScripMaster.GetToken(ExchSegment.ICEXComm, tscICEXUnderlying.Text, tscExpiry.Text)
                    End If
                End If

                ' A zero token means no match. The dialog then stays open so the user can correct
                ' the picks.
                If Not (m_iToken = 0) Then
                    m_Symbol = g_objScripMaster.GetSymbol(m_iToken, "L")

                    ' Setting DialogResult starts a close, which FormClosing turns into a hide.
                    ' m_DlgRes keeps the result for DlgRes.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.m_DlgRes = Windows.Forms.DialogResult.OK
                End If

            ElseIf e.KeyCode = Keys.Escape Then
                ' Escape cancels without touching m_iToken or m_Symbol, so they keep their last
                ' values.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.m_DlgRes = Windows.Forms.DialogResult.Cancel
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
