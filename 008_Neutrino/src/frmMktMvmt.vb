' Shows one instrument's market movement as bars in a grid. Toolbar combo boxes pick the segment,
' scrip or underlying, instrument type, expiry and strike. Each selection handler refills the
' combos after it, and Enter turns the current choice into a token through g_objScripMaster and
' passes it to RequestMktMvmt. Raw ticks arrive through PopData and go into m_alTicks. GroupTicks
' buckets them into bars of the chosen minute interval in m_aTicks, and Ticks2DB copies the bars
' newest first into m_dt, which the grid shows. Public members that check InvokeRequired move onto
' the form's thread with Invoke before they touch any control.
Imports System.Collections.Generic
Imports System.Collections
Imports PKInfrastructure.CustomObjects.CommonObjects
Imports GalneVex
Imports GalneVex.Custom
Imports FormSettings
Imports ClassLibrary

Public Class frmMktMvmt

    ''' <summary>
    ''' Holds the form's placement, user, Escape behaviour and AfterFormLoad event; the constructor
    ''' fills it before the form loads.
    ''' </summary>
    Dim m_objFS As New clsFormSettings
    ''' <summary>
    ''' Table the grid is bound to. Its column order is fixed by the Load handler, and SetUpGrid
    ''' formats the columns by that order.
    ''' </summary>
    Dim m_dt As DataTable
    ''' <summary>
    ''' Raw ticks as last handed to PopData. GroupTicks reads them in list order and casts each item
    ''' to Tick_Data.
    ''' </summary>
    Dim m_alTicks As ArrayList
    ''' <summary>
    ''' Bars built by GroupTicks, oldest first, one entry per interval that holds at least one tick.
    ''' </summary>
    Dim m_aTicks() As Custom.Tick_Data
    Dim m_sSymbol As String
    Dim m_iToken As UInteger
    Dim m_sExchType As String
    Dim m_sExch As String
    ''' <summary>
    ''' Display format chosen by SetPref: four decimals for the exchange and type pairs it tests,
    ''' two decimals otherwise.
    ''' </summary>
    Dim m_AMTFRMT As String = "#,##0.00"
    Dim m_bInitialised As Boolean = False
    ''' <summary>
    ''' While True, a change of the time interval made from code does not regroup the ticks.
    ''' </summary>
    Dim m_bFromCode As Boolean = False
    ''' <summary>
    ''' Becomes True once the received packet count reaches the total, or when DataDownloaded is set
    ''' directly.
    ''' </summary>
    Dim m_bDataDownloaded As Boolean
    Dim m_TotDataPkts As Integer
    Dim m_DataPktRecd As Integer

    ''' <summary>
    ''' rect gives the outer screen bounds. Its location is used as is, and its size is turned into
    ''' a client size by taking off the form's border and title size. Example: rect 500x400 on a
    ''' form of Size 300x200 with ClientSize 284x161 gives a border of 16x39 and a client size of
    ''' 484x361. An empty size keeps the designer size.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()

        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual

        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        m_objFS.CloseOnEscapeKey = True

        ' Toolbar and grid set-up waits for this event, so it runs once m_objFS has done its own
        ' handling of the form.
        AddHandler m_objFS.AfterFormLoad, AddressOf AfterFormLoad
        If Not rect.Size.IsEmpty Then m_objFS.ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))

        ' ToArgb is compared because Color.Equals also compares names, so an unnamed black would
        ' not match Color.Black.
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

    Public Property Token() As UInteger
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInteger)
            ' The token is stored whatever else happens; it appears in the caption when DispMsg
            ' gets zero packets left.
            If m_iToken <> value Then m_iToken = value
        End Set
    End Property

    Public Property ExchType() As String
        Get
            Return m_sExchType
        End Get
        Set(ByVal value As String)
            m_sExchType = value
            ' SetPref reads m_sExch as well, so Exchange has to be set before ExchType for the
            ' format to use the new exchange.
            SetPref()
        End Set
    End Property

    Public Property Exchange() As String
        Get
            Return m_sExch
        End Get
        Set(ByVal value As String)
            m_sExch = value
        End Set
    End Property

    Private Sub SetPref()
        Try
            ' Only type "U" on exchange "N" or "M" gets four decimals; every other pair, including
            ' Nothing values, falls to two.
            If (m_sExch = "N" AndAlso m_sExchType = "U") OrElse (m_sExch = "M" AndAlso m_sExchType = "U") Then
                m_AMTFRMT = "#,##0.0000"
            Else
                m_AMTFRMT = "#,##0.00"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public WriteOnly Property TotDataPkts() As Integer
        Set(ByVal value As Integer)
            m_TotDataPkts = value
            ' With no packets received yet, all packets are still left, so the caption shows the
            ' full count.
            DispMsg(m_TotDataPkts)
        End Set
    End Property

    Public WriteOnly Property DataPktRecd() As Integer
        Set(ByVal value As Integer)
            m_DataPktRecd = value
            ' A total of 0 counts as complete at once. Counts above the total also count as
            ' complete.
            m_bDataDownloaded = (m_DataPktRecd >= m_TotDataPkts)
            ' Max keeps the caption from going negative. Example: total 10 and received 7 shows
            ' "[3]"; received 12 shows 0, which switches the caption to the instrument title.
            DispMsg(System.Math.Max(m_TotDataPkts - m_DataPktRecd, 0))
        End Set
    End Property

    Public Property DataDownloaded() As Boolean
        Get
            Return m_bDataDownloaded
        End Get
        Set(ByVal value As Boolean)
            m_bDataDownloaded = value
            ' Zero packets left makes DispMsg show the token and symbol title, whichever value was
            ' set.
            DispMsg(0)
        End Set
    End Property

    ''' <summary>
    ''' Tab and Shift+Tab are steered between the toolbar and the grid. Focus is moved first, then
    ''' SendKeys replays the key from the new place, and True swallows the original key. Each Tab
    ''' case starts from the last visible selector of a segment, so Tab leaves the toolbar for the
    ''' grid.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Try
            Debug.Print(keyData.ToString())
            Dim bShiftTab As Boolean = (keyData = (Keys.Shift Or Keys.Tab))
            Dim bTab As Boolean = (keyData = Keys.Tab)
            If bShiftTab OrElse bTab Then
                ' Shift+Tab from the grid lands on tlsAddScrip, and the replayed Shift+Tab steps
                ' from there to the control before it.
                If Me.ActiveControl.Equals(grdMktMvmt) AndAlso bShiftTab Then
                    tlsAddScrip.Focus()
                    SendKeys.Send("+{tab}")
                    Return True
                ElseIf Me.ActiveControl.Equals(tscBSEScrips.Control) Then
                    If bTab Then
                        grdMktMvmt.Focus()
                        SendKeys.Send("{tab}")
                        Return True
                    End If
                ElseIf Me.ActiveControl.Equals(tscSeries.Control) Then
                    If bTab Then
                        grdMktMvmt.Focus()
                        SendKeys.Send("{tab}")
                        Return True
                    End If
                ElseIf Me.ActiveControl.Equals(tscExpiry.Control) Then
                    ' When the strike box is visible, Tab from expiry falls through to normal
                    ' handling, so it moves to the strike box first.
                    If bTab AndAlso Not tscStrikePrice.Visible Then
                        grdMktMvmt.Focus()
                        SendKeys.Send("{tab}")
                        Return True
                    End If
                ElseIf Me.ActiveControl.Equals(tscStrikePrice.Control) Then
                    If bTab Then
                        grdMktMvmt.Focus()
                        SendKeys.Send("{tab}")
                        Return True
                    End If
                End If
            ElseIf keyData = (Keys.Control Or Keys.S) Then
                ' Focus moves here, but the key still goes to the base handler; Ctrl+T below is
                ' swallowed.
                tscSegment.Focus()
            ElseIf keyData = (Keys.Control Or Keys.T) Then
                tscTimeInt.Focus()
                Return True
            ElseIf keyData = Keys.Escape Then
                ' Escape closes the form only while focus is in one of these selector combos; in
                ' the grid or elsewhere it goes on to normal processing.
                If Me.ActiveControl.Equals(tscBSEScrips.Control) OrElse Me.ActiveControl.Equals(tscNSEScrips.Control) _
                OrElse Me.ActiveControl.Equals(tscSeries.Control) OrElse Me.ActiveControl.Equals(tscNMInstType.Control) _
                OrElse Me.ActiveControl.Equals(tscUnderlying.Control) OrElse Me.ActiveControl.Equals(tscInstType.Control) _
                OrElse Me.ActiveControl.Equals(tscExpiry.Control) OrElse Me.ActiveControl.Equals(tscStrikePrice.Control) _
                OrElse Me.ActiveControl.Equals(tscICEXUnderlying.Control) OrElse Me.ActiveControl.Equals(tscSegment.Control) Then
                    If m_objFS.CloseOnEscapeKey Then Me.Close()
                End If
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        Catch ex As Exception
            ' If an exception is logged here, the function returns False, so the key counts as not
            ' handled.
            ErrorLog(ex)
        End Try
    End Function

    Private Sub frmMktMvmt_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Same per-user file and key that PopulateScripSelToolBar reads, so the interval
            ' chosen last time is selected again on the next open.
            Dim objPVs As New clsPersistValues(Application.StartupPath & "\" & gblVar.UserID & "\" & "DefaultValues.cfg")
            objPVs.WriteValue(tscTimeInt.Name, tscTimeInt.Text)
            objPVs.SaveToFile(False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the Ctrl+S and Ctrl+T shortcuts of ProcessCmdKey for key events that reach the form
    ''' itself.
    ''' </summary>
    Private Sub frmMktMvmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.Control And e.KeyCode = Keys.S Then
                tscSegment.Focus()
            ElseIf e.Control And e.KeyCode = Keys.T Then
                tscTimeInt.Focus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMktMvmt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Created here, before SetUpGrid binds it. The first eight columns line up with the
            ' widths and formats in SetUpGrid, and UserData holds the bar entry itself and is
            ' hidden.
            m_dt = New DataTable

            m_dt.Columns.Add("Time", GetType(DateTime))
            m_dt.Columns.Add("Open", GetType(Single))
            m_dt.Columns.Add("High", GetType(Single))
            m_dt.Columns.Add("Low", GetType(Single))
            m_dt.Columns.Add("Close", GetType(Single))
            m_dt.Columns.Add("Volume", GetType(Integer))
            m_dt.Columns.Add("Value", GetType(Double))
            m_dt.Columns.Add("ATP", GetType(Single))
            m_dt.Columns.Add("UserData", GetType(Object))

            m_alTicks = New ArrayList
            ' Starts with no bars, so an early Ticks2DB or grouping pass has an empty array to
            ' work with.
            m_aTicks = New Custom.Tick_Data() {}
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AfterFormLoad()
        Try
            PopulateScripSelToolBar()
            SetUpGrid()
            tscSegment.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub PopulateScripSelToolBar()
        Try
            ' May be called off the UI thread. In that case the call is re-posted through Invoke
            ' and waits until the form's thread has run it.
            If Me.InvokeRequired Then
                Dim d As New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar)
                Me.Invoke(d)
            Else
                tscNMInstType.Items.Clear()
                tscNMInstType.Items.AddRange(g_objScripMaster.GetNMInstType)

                ' The selected segment index is kept across the reload. No selection becomes the
                ' first segment.
                Dim iSelSegment As Integer = tscSegment.SelectedIndex
                If tscSegment.Items.Count > 0 Then tscSegment.Items.Clear()
                tscSegment.Items.AddRange(GetAllSegmentsAllowed)
                If iSelSegment = -1 Then iSelSegment = 0
                If tscSegment.Items.Count > 0 Then tscSegment.SelectedIndex = iSelSegment

                If gblVar.CheckPermission(eNSE_ALLOW, Custom.ExchSegment.NSECash) Then
                    tscNSEScrips.Items.Clear()
                    tscNSEScrips.Items.AddRange(g_objScripMaster.GetNSEScrips)
                End If
                If gblVar.CheckPermission(eBSE_ALLOW, Custom.ExchSegment.BSECash) Then
                    tscBSEScrips.Items.Clear()
                    tscBSEScrips.Items.AddRange(g_objScripMaster.GetBSEScrips)
                End If

                ' -1 means no derivative permission was found; the Select below then skips loading
                ' underlyings.
                Dim seg As Custom.ExchSegment = -1

                ' The first permission that passes in this chain decides which segment's
                ' underlyings are loaded up front. Example: a user with both BSEFO and NSEFO
                ' rights gets the BSEFO list.
                If gblVar.CheckPermission(eBSX_ALLOW, Custom.ExchSegment.BSEFO) Then
                    seg = Custom.ExchSegment.BSEFO
                ElseIf gblVar.CheckPermission(eNFX_ALLOW, Custom.ExchSegment.NSEFO) Then
                    seg = Custom.ExchSegment.NSEFO
                ElseIf gblVar.CheckPermission(eNDX_ALLOW, Custom.ExchSegment.NSECurr) Then
                    seg = Custom.ExchSegment.NSECurr
                ElseIf gblVar.CheckPermission(eMCX_ALLOW, Custom.ExchSegment.MCXComm) Then
                    seg = Custom.ExchSegment.MCXComm
                ElseIf gblVar.CheckPermission(eNCX_ALLOW, Custom.ExchSegment.NSX) Then
                    seg = Custom.ExchSegment.NSX
                ElseIf gblVar.CheckPermission(eNSX_ALLOW, Custom.ExchSegment.NCDEXComm) Then
                    seg = Custom.ExchSegment.NCDEXComm
                ElseIf gblVar.CheckPermission(eUCX_ALLOW, Custom.ExchSegment.NSECurr) Then
                    seg = Custom.ExchSegment.NSECurr
                ElseIf gblVar.CheckPermission(10003, Custom.ExchSegment.MCXComm) Then
                    seg = Custom.ExchSegment.MCXComm
                ElseIf gblVar.CheckPermission(SAUDI_ALLOW, Custom.ExchSegment.TAD) Then
                    seg = Custom.ExchSegment.TAD
                End If
                ' Only these segments have underlyings to load here. NSX, TAD and the
                ' no-permission value -1 jump straight to SK_01.
                Select Case seg
                    Case Custom.ExchSegment.NSEFO, Custom.ExchSegment.MCXComm, Custom.ExchSegment.NCDEXComm, Custom.ExchSegment.NSECurr, Custom.ExchSegment.BSEFO
                    Case Else
                        GoTo SK_01
                End Select

                tscUnderlying.Items.Clear()
                Dim sUnderlyings() As String = g_objScripMaster.GetUnderlyings(seg, False)
                If Not sUnderlyings Is Nothing Then
                    tscUnderlying.Items.AddRange(sUnderlyings)
                    If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
                End If

SK_01:
                If gblVar.CheckPermission(eNFX_ALLOW, Custom.ExchSegment.NSEFO) Then
                    tscInstType.Items.Clear()
                    tscInstType.Items.AddRange(New String() {"Futures", "Calls", "Puts"})
                    tscInstType.SelectedIndex = 0
                End If

                ' Interval choices in minutes. GrpNDisp turns the selected item into an integer
                ' and passes it to GroupTicks.
                tscTimeInt.Items.AddRange(New Object() {1, 5, 10, 15, 30, 60})
                Dim objPVs As New clsPersistValues(Application.StartupPath & "\" & gblVar.UserID & "\" & "DefaultValues.cfg")
                Dim sOldVal As String = objPVs.ReadValue(tscTimeInt.Name)
                ' FindString gives -1 when the saved text is missing or matches nothing, which
                ' leaves no interval selected. Any change in the selected index runs the interval
                ' handler, which regroups whatever ticks are held.
                tscTimeInt.SelectedIndex = tscTimeInt.FindString(sOldVal)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscSegment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscSegment.KeyDown
        Try
            ' Every key code from Keys.Help upward is swallowed, which covers letters and digits.
            ' Typed text can't change the segment, but arrows, Tab, Enter and Delete still work.
            If e.KeyCode >= Keys.Help Then e.SuppressKeyPress = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscSegment.SelectedIndexChanged
        Try
            ' Segment items are clsValDescPair values cast to ExchSegment. Each later handler
            ' reads the segment this way, so none of them works while no segment is selected.
            Dim seg As Custom.ExchSegment = CType(tscSegment.SelectedItem, clsValDescPair).Value
            tscNSEScrips.Visible = (seg = Custom.ExchSegment.NSECash)
            tscBSEScrips.Visible = (seg = Custom.ExchSegment.BSECash)
            tscSeries.Visible = (seg = Custom.ExchSegment.NSECash)
            ' These four segments choose underlyings through the NM instrument-type combo. Other
            ' segments load underlyings by segment alone.
            tscNMInstType.Visible = (seg = Custom.ExchSegment.MCXComm OrElse seg = Custom.ExchSegment.NSECurr OrElse seg = Custom.ExchSegment.NCDEXComm OrElse seg = Custom.ExchSegment.TAD)
            If seg = Custom.ExchSegment.MCXComm OrElse seg = Custom.ExchSegment.NSECurr OrElse seg = Custom.ExchSegment.NCDEXComm OrElse seg = Custom.ExchSegment.TAD Then
                tscUnderlying.Items.Clear()
                tscUnderlying.Text = ""
                ' Runs the NM instrument-type handler directly, so the underlying list matches the
                ' new segment even when that combo's index does not change.
                If Not tscNMInstType.SelectedItem Is Nothing Then tscNMInstType_SelectedIndexChanged(sender, e)
            End If
            If tscNMInstType.Visible And tscNMInstType.SelectedIndex = -1 Then tscNMInstType.SelectedIndex = 0
            tscUnderlying.Visible = Not (seg = Custom.ExchSegment.NSECash OrElse seg = Custom.ExchSegment.BSECash)
            Dim bIsNSE As Boolean = (seg = Custom.ExchSegment.NSECash)
            Dim bIsBSE As Boolean = (seg = Custom.ExchSegment.BSECash)
            Dim bIsNSEBSE As Boolean = (Not (bIsNSE Or bIsBSE))

            ' Only derivative segments without the NM combo reach here, for example NSEFO, BSEFO
            ' or NSX. They get underlyings by segment and select the first one.
            If bIsNSEBSE AndAlso seg <> Custom.ExchSegment.MCXComm AndAlso seg <> Custom.ExchSegment.NCDEXComm AndAlso seg <> Custom.ExchSegment.NSECurr AndAlso Not seg = Custom.ExchSegment.TAD Then
                tscUnderlying.Items.Clear()
                Dim sUnderlyings() As String = g_objScripMaster.GetUnderlyings(seg, False)
                tscUnderlying.Items.AddRange(sUnderlyings)
                If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            End If

            ' NSECurr shows both type combos. The handlers that read a type take the NM combo's
            ' value when it is visible.
            tscInstType.Visible = bIsNSEBSE AndAlso (seg = Custom.ExchSegment.NSEFO OrElse seg = Custom.ExchSegment.BSEFO OrElse seg = Custom.ExchSegment.NSECurr)
            tscExpiry.Visible = bIsNSEBSE

            ' For segments outside this list, expiry is hidden only when the shown instrument type
            ' code is "ST".
            Select Case seg
                Case Custom.ExchSegment.NCDEXComm, Custom.ExchSegment.NSECash, Custom.ExchSegment.BSECash, Custom.ExchSegment.NSEFO
                Case Else
                    If tscNMInstType.Available AndAlso tscNMInstType.SelectedItem IsNot Nothing Then
                        Dim sNMIT As String = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString()
                        tscExpiry.Visible = (sNMIT <> "ST")
                    End If
            End Select

            Dim sInstTypeTxt As String = tscInstType.Text
            Dim sNMInstTypeTxt As String = tscNMInstType.Text

            ' Strikes are shown for any visible instrument type except Futures, or when the NM
            ' type text is CALLS or PUTS. Example: segment BSEFO with type "Calls" shows the
            ' strike box.
            tscStrikePrice.Visible = ((tscInstType.Visible AndAlso sInstTypeTxt <> "Futures" AndAlso sInstTypeTxt <> String.Empty) _
                                      OrElse (tscNMInstType.Visible AndAlso sNMInstTypeTxt <> String.Empty AndAlso (sNMInstTypeTxt = "CALLS" OrElse sNMInstTypeTxt = "PUTS")))

            tscSegment.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscNMInstType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNMInstType.SelectedIndexChanged
        Try
            Dim seg As Custom.ExchSegment = CType(tscSegment.SelectedItem, clsValDescPair).Value
            ' Type codes are upper-cased before lookup, and "ST" is the one code that hides
            ' expiry.
            Dim sNMInstType As String = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString().ToUpper()
            tscUnderlying.Items.Clear()
            ' The list is replaced, not merged, so an underlying from the old segment or type
            ' can't stay selected.
            tscUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(seg, sNMInstType))
            If tscUnderlying.Items.Count > 0 Then tscUnderlying.SelectedIndex = 0
            tscExpiry.Visible = (sNMInstType <> "ST")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscNSEScrips_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscNSEScrips.SelectedIndexChanged
        Try
            If tscSeries.Items.Count > 0 Then tscSeries.Items.Clear()
            ' Series are looked up under exchange "N" and the scrip text. EQ is preferred; when
            ' the list has no EQ, the index stays -1 and the first series is selected instead.
            tscSeries.Items.AddRange(g_objScripMaster.GetSeries("N", tscNSEScrips.Text))
            tscSeries.Text = "EQ"
            If tscSeries.SelectedIndex = -1 Then
                tscSeries.SelectedIndex = 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles changes of both underlying and instrument type. It rebuilds the expiry list for the
    ''' pair and decides whether strikes are needed.
    ''' </summary>
    Private Sub tscUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscUnderlying.SelectedIndexChanged, tscInstType.SelectedIndexChanged
        Try
            Dim sUL As String = tscUnderlying.Text.Trim
            If sUL <> "" Then
                Dim seg As Custom.ExchSegment = CType(tscSegment.SelectedItem, clsValDescPair).Value
                Dim sInstType As String = tscInstType.Text.Trim
                If seg = Custom.ExchSegment.MCXComm OrElse seg = Custom.ExchSegment.NSECurr OrElse seg = Custom.ExchSegment.NCDEXComm OrElse seg = Custom.ExchSegment.TAD Then
                    ' For the NM segments the type comes from the NM combo's code, not from
                    ' tscInstType's text.
                    sInstType = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString()
                End If
                ' A blank type in these currency and commodity segments is looked up as "CurrFut".
                If sInstType = "" AndAlso (seg = Custom.ExchSegment.NSX OrElse seg = Custom.ExchSegment.BSECurr OrElse seg = Custom.ExchSegment.NSECurr OrElse seg = Custom.ExchSegment.MCXComm) Then sInstType = "CurrFut"
                If sInstType <> "" Then
                    Dim sa_Exp() As String = g_objScripMaster.GetExpiries(seg, sUL, sInstType, False)
                    ' The expiry text is cleared along with the items, so a stale expiry can't
                    ' remain typed in when the new list is empty.
                    If tscExpiry.Items.Count > 0 Then
                        tscExpiry.Items.Clear()
                        tscExpiry.Text = ""
                    End If
                    If sa_Exp.Length > 0 Then
                        tscExpiry.Items.AddRange(sa_Exp)
                        If tscExpiry.Items.Count > 0 Then tscExpiry.SelectedIndex = 0
                    End If
                    sInstType = sInstType.ToUpper
                    ' These five type codes have strikes. The expiry handler is run so the strike
                    ' list matches the first expiry just selected.
                    If sInstType = "CALLS" OrElse sInstType = "PUTS" OrElse sInstType = "SPREAD" OrElse sInstType = "CA" OrElse sInstType = "PA" Then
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

    Private Sub tscExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tscExpiry.SelectedIndexChanged
        Try
            Dim sExpiry As String = tscExpiry.Text.Trim
            Dim sInstType As String = String.Empty
            If tscInstType.Visible Then
                sInstType = tscInstType.Text.Trim.ToUpper
            End If
            ' When the NM combo is visible its code wins, even if tscInstType is visible too, as
            ' it is for NSECurr.
            If tscNMInstType.Visible Then sInstType = CType(tscNMInstType.SelectedItem, clsValDescPair).Value.ToString().ToUpper
            If sInstType = "CALLS" OrElse sInstType = "PUTS" OrElse sInstType = "SPREAD" OrElse sInstType = "CA" OrElse sInstType = "PA" Then
                Dim sUL As String = tscUnderlying.Text.Trim
                If sUL <> "" Then
                    Dim seg As Custom.ExchSegment = CType(tscSegment.SelectedItem, clsValDescPair).Value
                    Dim sa_SP() As String = g_objScripMaster.GetStrikePrices(seg, sUL, sInstType, sExpiry, False)
                    ' An empty strike result leaves the previous strike list in place. Only a
                    ' non-empty result replaces it and selects the first strike.
                    If sa_SP.Length > 0 Then
                        If tscStrikePrice.Items.Count > 0 Then tscStrikePrice.Items.Clear()
                        tscStrikePrice.Items.AddRange(sa_SP)
                        tscStrikePrice.SelectedIndex = 0
                    End If
                End If
            Else
                ' Types without strikes clear both the list and the typed text, so Enter doesn't
                ' resolve a token with an old strike.
                tscStrikePrice.Items.Clear()
                tscStrikePrice.Text = ""
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscICEXUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscICEXUnderlying.SelectedIndexChanged
        Try
            Dim sUL As String = tscICEXUnderlying.Text.Trim
            If sUL <> "" Then
                ' ICEX expiries depend only on the underlying; the current expiry list is replaced
                ' only when some were found.
                Dim sa_Exp() As String = g_objScripMaster.GetICEXExpiries(sUL, False)
                If sa_Exp.Length > 0 Then
                    If tscExpiry.Items.Count > 0 Then tscExpiry.Items.Clear()
                    tscExpiry.Items.AddRange(sa_Exp)
                    tscExpiry.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter resolves the selectors to a token. The combo that sent the key decides which lookup is
    ''' used, and 0 means nothing matched.
    ''' </summary>
    Private Sub tsc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tscBSEScrips.KeyDown, tscExpiry.KeyDown, _
        tscInstType.KeyDown, tscNMInstType.KeyDown, tscNSEScrips.KeyDown, tscSeries.KeyDown, tscStrikePrice.KeyDown, tscUnderlying.KeyDown, tscICEXUnderlying.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                Dim iToken As UInteger
                If sender.Equals(tscBSEScrips) Then
                    ' Numeric BSE text is taken as the token itself. Example: typing 12345
                    ' requests token 12345 without a lookup.
                    If IsNumeric(tscBSEScrips.Text) Then
                        iToken = CType(tscBSEScrips.Text, UInteger)
                    Else
                        iToken = g_objScripMaster.GetToken("B", tscBSEScrips.Text, "")
                    End If
                ElseIf sender.Equals(tscNSEScrips) OrElse sender.Equals(tscSeries) Then
                    iToken = g_objScripMaster.GetToken("N", tscNSEScrips.Text, tscSeries.Text)
                ElseIf tscUnderlying.Visible AndAlso (sender.Equals(tscNMInstType) OrElse sender.Equals(tscUnderlying) OrElse _
                    sender.Equals(tscInstType) OrElse sender.Equals(tscExpiry) OrElse sender.Equals(tscStrikePrice)) Then
                    Dim seg As Custom.ExchSegment = CType(tscSegment.SelectedItem, clsValDescPair).Value
                    If seg = Custom.ExchSegment.MCXComm Then
                        iToken = g_objScripMaster.GetToken(seg, tscUnderlying.Text, tscExpiry.Text)
                    ElseIf seg = Custom.ExchSegment.MCXComm Then
                        iToken = g_objScripMaster.GetToken(seg, tscUnderlying.Text, tscNMInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                    Else
                        iToken = g_objScripMaster.GetToken(seg, tscUnderlying.Text, tscInstType.Text, tscExpiry.Text, tscStrikePrice.Text)
                    End If
                ElseIf tscICEXUnderlying.Visible AndAlso (sender.Equals(tscICEXUnderlying) OrElse sender.Equals(tscExpiry)) Then
                    iToken = g_objScripMaster.GetToken(Custom.ExchSegment.ICEXComm, tscICEXUnderlying.Text, tscExpiry.Text)
                End If

                ' Only a found token replaces m_iToken and starts a request. The interval goes
                ' back to 30 minutes without regrouping the ticks already held.
                If iToken <> 0 Then
                    m_iToken = iToken
                    RequestMktMvmt(iToken)
                    ResetTimeInt()
                End If
                ' Enter is always swallowed here, so the KeyPress handler doesn't see it and
                ' request a second time.
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.G Then
                grdMktMvmt.Focus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Enter where no KeyDown comes for it (Mono's auto-complete boxes); after the KeyDown above the
    ' key press is suppressed, so the ticks are not asked for twice.
    Private Sub tsc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tscBSEScrips.KeyPress, tscExpiry.KeyPress, _
        tscInstType.KeyPress, tscNMInstType.KeyPress, tscNSEScrips.KeyPress, tscSeries.KeyPress, tscStrikePrice.KeyPress, tscUnderlying.KeyPress, tscICEXUnderlying.KeyPress
        Try
            ' The synthesised event carries only Keys.Enter, so it takes the Enter branch of
            ' tsc_KeyDown, never the Ctrl+G one.
            If e.KeyChar = ChrW(Keys.Enter) Then tsc_KeyDown(sender, New KeyEventArgs(Keys.Enter)) : e.Handled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tscTimeInt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscTimeInt.SelectedIndexChanged
        Try
            If m_bFromCode Then
                m_bFromCode = True
            Else
                ' A change made by the user regroups the held ticks at the new interval and
                ' refreshes the grid.
                GrpNDisp()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SetUpGrid()
        Try
            grdMktMvmt.DataSource = m_dt

            ' Widths and formats follow the m_dt column order: Time, Open, High, Low, Close,
            ' Volume, Value and ATP. Volume and Value show no decimals.
            Dim iWidths() As Integer = New Integer() {60, 90, 90, 90, 95, 90, 90, 90}
            Dim FTs() As String = New String() {"", "#,##0.00", "#,##0.00", "#,##0.00", "#,##0.00", "#,##0", "#,##0", "#,##0.00"}
            Dim i As Integer
            For i = 0 To iWidths.Length - 1
                gdvMktMvmt.Columns(i).Width = iWidths(i)
                gdvMktMvmt.Columns(i).DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                ' Column 0 is Time, whose format is set by name just below.
                If i > 0 Then gdvMktMvmt.Columns(i).DisplayFormat.FormatString = FTs(i)
            Next
            gdvMktMvmt.Columns("Time").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            gdvMktMvmt.Columns("Time").DisplayFormat.FormatString = "HH:mm:ss"
            gdvMktMvmt.Columns("UserData").Visible = False

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Buckets m_alTicks into bars of iMins minutes in m_aTicks. Minutes are counted from midnight
    ''' of the first tick's date. Each bar is closed out (time, ATP, high and low) only when the
    ''' next bar opens. An iMins of 0 makes the integer division throw, and the catch logs it.
    ''' </summary>
    Private Sub GroupTicks(ByVal iMins As Integer)
        Try
            Dim afHighs() As Single = New Single() {}
            Dim afLows() As Single = New Single() {}
            Dim dBaseDate As Date
            ' With no ticks, m_aTicks keeps the bars from the last call.
            If m_alTicks.Count = 0 Then Exit Sub

            Dim iTickIndx As Integer = -1
            Dim iOldMins As Integer = 0
            Dim iNewMins As Integer = 0
            Dim dblValue As Double
            Dim dblOldValue As Double

            ' Minutes are counted from midnight of the first tick's date, so ticks on later dates
            ' keep counting past 1440.
            Dim tdLast As Tick_Data = CType(m_alTicks(0), Tick_Data)
            dBaseDate = tdLast.LastTime.Date

            Dim tdThis As Tick_Data
            For i As Integer = 0 To m_alTicks.Count - 1
                tdThis = CType(m_alTicks(i), Tick_Data)
                ' Example: a tick at 09:17:30 is 557.5 minutes after midnight, and Floor gives
                ' 557.
                iNewMins = CType(System.Math.Floor(tdThis.LastTime.Subtract(dBaseDate).TotalMinutes), Integer)
                ' The first tick always opens a bar. Later ticks open one once they are iMins or
                ' more past the current bar's rounded start. Example with 5: a bar starting at 555
                ' takes minute 559, and minute 560 opens the next bar.
                If i = 0 OrElse iNewMins - iOldMins >= iMins Then
                    If iTickIndx >= 0 Then
                        ' A bar timed at the 1 Jan 1980 value is stamped with the end of its
                        ' interval. Any other bar time is rounded up to the next whole minute.
                        If m_aTicks(iTickIndx).TickDt = DateSerial(1980, 1, 1) Then
                            m_aTicks(iTickIndx).TickDt = dBaseDate.AddMinutes(iOldMins + iMins)
                        Else
                            m_aTicks(iTickIndx).TickDt = RoundOffTime(m_aTicks(iTickIndx).TickDt, 60)
                        End If

                        ' dblValue is the running traded value at the bar's last tick. The rise
                        ' since the last bar where it grew, divided by the bar's quantity, gives
                        ' the bar's ATP. Example: 1,000,000 against 900,000 over 500 units gives
                        ' 200.
                        If dblValue - dblOldValue > 0 Then
                            m_aTicks(iTickIndx).ATP = Divide(dblValue - dblOldValue, m_aTicks(iTickIndx).LastQty)
                            dblOldValue = dblValue
                        End If

                        ' The bar keeps the high and low built from prices unless the
                        ' tick-reported high and low moved past the previous bar's. The first bar
                        ' takes the reported values directly.
                        If iTickIndx >= 1 Then
                            If afHighs(iTickIndx) > afHighs(iTickIndx - 1) Then m_aTicks(iTickIndx).High = afHighs(iTickIndx)
                            If afLows(iTickIndx) < afLows(iTickIndx - 1) Then m_aTicks(iTickIndx).Low = afLows(iTickIndx)
                        Else
                            m_aTicks(iTickIndx).High = afHighs(iTickIndx)
                            m_aTicks(iTickIndx).Low = afLows(iTickIndx)
                        End If
                    End If
                    ' The bar start is rounded down to a multiple of the interval: (557 \ 5) * 5 =
                    ' 555. Comparing against this, not the tick's own minute, keeps bars on clock
                    ' boundaries.
                    iOldMins = (iNewMins \ iMins) * iMins
                    iTickIndx = iTickIndx + 1
                    ' Starting at index 0 on each call shrinks the array and regrows it, so bars
                    ' from an earlier, finer grouping don't stay past the new count.
                    ReDim Preserve m_aTicks(iTickIndx)
                    ReDim Preserve afHighs(iTickIndx)
                    ReDim Preserve afLows(iTickIndx)

                    m_aTicks(iTickIndx) = tdThis
                    ' High and low start at the opening tick's Open. Later ticks in the bar widen
                    ' them using Close.
                    m_aTicks(iTickIndx).High = tdThis.Open
                    m_aTicks(iTickIndx).Low = tdThis.Open
                    m_aTicks(iTickIndx).TickDt = tdThis.LastTime
                    afHighs(iTickIndx) = tdThis.High
                    afLows(iTickIndx) = tdThis.Low
                    dblValue = CType(tdThis.TotalQty, Single) * tdThis.ATP
                Else
                    With m_aTicks(iTickIndx)
                        .TickDt = tdThis.LastTime
                        .High = System.Math.Max(.High, tdThis.Close)
                        .Low = System.Math.Min(.Low, tdThis.Close)
                        If tdThis.High <> 0 Then afHighs(iTickIndx) = System.Math.Max(afHighs(iTickIndx), tdThis.High)
                        If tdThis.Low <> 0 Then afLows(iTickIndx) = System.Math.Min(afLows(iTickIndx), tdThis.Low)
                        .Close = tdThis.Close
                        ' Each tick's LastQty is added to the bar, so Volume is the bar's total
                        ' quantity.
                        .LastQty += tdThis.LastQty
                        dblValue = CType(tdThis.TotalQty, Single) * tdThis.ATP
                    End With
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rounds up to the next multiple of iSecs after midnight. A time already on a boundary still
    ''' moves a full step. 09:29:42 is 34182 s, and (34182 \ 60) * 60 + 60 = 34200, which is 09:30:00;
    ''' 09:30:00 becomes 09:31:00.
    ''' </summary>
    Private Function RoundOffTime(ByVal dtTm As Date, ByVal iSecs As Integer) As Date
        Try
            ' Seconds since midnight are converted to Integer, which rounds any fractional second
            ' to the nearest value.
            Dim iRndSec As Integer = CType(dtTm.Subtract(dtTm.Date).TotalSeconds, Integer)
            iRndSec = (iRndSec \ iSecs) * iSecs + iSecs
            Return dtTm.Date.AddSeconds(iRndSec)
        Catch ex As Exception
            ErrorLog(ex)
            ' On failure the time is returned unchanged.
            Return dtTm
        End Try
    End Function

    Private Sub Ticks2DB()
        Try
            ' Rows are rebuilt from scratch, with the newest bar on top because the loop runs
            ' backwards.
            m_dt.Clear()
            For i As Integer = m_aTicks.Length - 1 To 0 Step -1
                Dim dr As DataRow

                dr = m_dt.Rows.Add
                dr("Time") = m_aTicks(i).TickDt
                dr("Open") = m_aTicks(i).Open
                dr("High") = m_aTicks(i).High
                dr("Low") = m_aTicks(i).Low
                dr("Close") = m_aTicks(i).Close
                dr("Volume") = m_aTicks(i).LastQty
                ' Value is the bar's quantity times its ATP. A bar never given an ATP keeps
                ' whatever ATP its opening tick carried.
                dr("Value") = CType(m_aTicks(i).LastQty, Single) * m_aTicks(i).ATP
                dr("ATP") = m_aTicks(i).ATP
                dr("UserData") = m_aTicks(i)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ResetTimeInt()
        Try
            m_bFromCode = True
            ' Boxed 30 matches the boxed integer item added to the interval list. The flag keeps
            ' this change from regrouping the old ticks.
            tscTimeInt.SelectedItem = 30
            m_bFromCode = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub GrpNDisp()
        Try
            ' Grouping, table rebuild and rebinding always run in this order. The grid then shows
            ' bars for the interval now selected.
            Dim iTimeInt As Integer = Conv2Int(tscTimeInt.SelectedItem)
            GroupTicks(iTimeInt)
            Ticks2DB()
            grdMktMvmt.DataSource = m_dt
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the selectors from outside values. Setting the segment text selects the matching item,
    ''' which runs the segment handler and reloads the lists before the other fields are written.
    ''' </summary>
    Public Sub PopSSTB(ByVal stSSTBVal As mdlCommon1.SSTBValues)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgPopSSTB(AddressOf PopSSTB)
                Me.Invoke(d, stSSTBVal)
            Else
                tscSegment.Text = stSSTBVal.Segment
                Dim seg As Custom.ExchSegment = CType(tscSegment.SelectedItem, clsValDescPair).Value
                If seg = Custom.ExchSegment.BSECash Then
                    tscBSEScrips.Text = stSSTBVal.Symbol
                ElseIf seg = Custom.ExchSegment.NSECash Then
                    tscNSEScrips.Text = stSSTBVal.Symbol
                    tscSeries.Text = stSSTBVal.Series
                Else
                    tscUnderlying.Text = stSSTBVal.Symbol
                    tscInstType.Text = stSSTBVal.InstType
                    tscExpiry.Text = stSSTBVal.Expiry
                    ' A strike is written only for non-futures types, so a futures choice keeps an
                    ' empty strike box.
                    If tscInstType.Text <> "Futures" Then tscStrikePrice.Text = stSSTBVal.StrikePrice
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgDispMsg(ByVal iDataPktsLeft As Integer)
    ''' <summary>
    ''' Sets the caption from the number of packets left: above 0 shows progress, 0 shows the token
    ''' and symbol, and -1 shows a no-data message. Other negative values leave the caption
    ''' unchanged.
    ''' </summary>
    Public Sub DispMsg(ByVal iDataPktsLeft As Integer)
        If Me.InvokeRequired Then
            Dim d As New dgDispMsg(AddressOf DispMsg)
            Me.Invoke(d, iDataPktsLeft)
        Else
            Try
                If iDataPktsLeft > 0 Then
                    Me.Text = "Downloading Data ...[" & iDataPktsLeft.ToString & "]"
                ElseIf iDataPktsLeft = 0 Then
                    Me.Text = "Market Movement :: [" & m_iToken & "] " & g_objScripMaster.GetSymbol(m_iToken, "L")
                ElseIf iDataPktsLeft = -1 Then
                    Me.Text = m_sSymbol & ": No data available on Server"
                End If
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End If
    End Sub

    Private Delegate Sub dgPopData(ByVal alTicks As ArrayList)
    ''' <summary>
    ''' Takes the whole tick list by reference, replacing the old one, and regroups it at the
    ''' current interval on the form's thread.
    ''' </summary>
    Public Sub PopData(ByVal alTicks As ArrayList)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgPopData(AddressOf PopData)
                Me.Invoke(d, alTicks)
            Else
                m_alTicks = alTicks
                GrpNDisp()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Used by PopSSTB to re-post itself through Invoke.
    ''' </summary>
    Private Delegate Sub dgPopSSTB(ByVal stSSTBVal As mdlCommon1.SSTBValues)

    ''' <summary>
    ''' Used by PopulateScripSelToolBar to re-post itself through Invoke.
    ''' </summary>
    Private Delegate Sub dgPopScripSelToolBar()

End Class
