' A form that lists market event alerts in a grid. The user chooses which events to show, each
' with a colour, through a selection dialog, and picks a stock group whose tokens go to
' RequestEvents. Incoming events reach DispData, possibly on another thread, and are moved onto
' the UI thread. They are then filtered by the pause flag and the chosen events, and inserted at
' the top of the grid. Load must build the message-template table before events arrive; otherwise
' GetEventMsg fails inside its Try and returns an empty message.
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Public Class frmEventTracker

#Region "Variables"

    ''' <summary>
    ''' Only Load reads this, so it must be set before the form is shown; when True both the top and
    ''' bottom panels are hidden.
    ''' </summary>
    Private m_bDispInTab As Boolean

    ''' <summary>
    ''' Matches DispData's signature so a call from a worker thread can be re-issued on the form's
    ''' thread.
    ''' </summary>
    Private Delegate Sub dgDispData(ByVal stEvent As xDARTEvent)

    ''' <summary>
    ''' Column keys DispData uses to fill cells; they must match the column names defined on
    ''' cfgEvents.
    ''' </summary>
    Private Const cTOKEN As String = "Token"
    Private Const cSCRIPNAME As String = "ScripName"
    Private Const cMESSAGE As String = "Message"
    Private Const cLASTRATE As String = "LastRate"
    Private Const cDATATIME As String = "DataTime"
    Private Const cEVENTTYPE As String = "EventType"
    Private Const cPCHG As String = "PChg"

    ''' <summary>
    ''' When True, each displayed event brings the form to the front; chkB2F keeps it in step, and
    ''' Load checks that box.
    ''' </summary>
    Private m_bB2F As Boolean = True 'Bring to front
    ''' <summary>
    ''' While True, DispData discards incoming events; they are not queued for later.
    ''' </summary>
    Private m_bPause As Boolean = False

    ''' <summary>
    ''' Built in Load from m_aEventMsgs, mapping each event value to its message template.
    ''' </summary>
    Private m_htEvent As Hashtable
    ''' <summary>
    ''' GetEventMsg replaces "&lt;n&gt;" with the first event value and "&lt;n1&gt;" with the
    ''' second, e.g. GapUp with 2.5 gives "Opened with a Gap Up of 2.5%". Each event may appear only
    ''' once, because Hashtable.Add throws on a duplicate key and that stops the fill in Load.
    ''' </summary>
    Private m_aEventMsgs(,) As Object = {{eEvents.GapUp, "Opened with a Gap Up of <n>%"}, _
                                         {eEvents.GapDown, "Opened with a Gap Down of <n>%"}, _
                                         {eEvents.FilledGapUp, "Filled Gap Up of <n>%"}, _
                                         {eEvents.FilledGapDown, "Filled Gap Down of <n>%"}, _
                                         {eEvents.High52Wk, "At 52wk High"}, _
                                         {eEvents.Low52Wk, "At 52wk Low"}, _
                                         {eEvents.DayHigh, "At High of Day"}, _
                                         {eEvents.DayLow, "At Low of Day"}, _
                                         {eEvents.BreakPrevDayHigh, "Breaking Prev Day's High of Rs<n>"}, _
                                         {eEvents.BreakPrevDayLow, "Breaking Prev Day's Low of Rs<n>"}, _
                                         {eEvents.VolumeBreakOut, "Vol Crossing Prev Day's Vol of <n>"}, _
                                         {eEvents.CrossAboveVWAP, "Crossing above VWAP of Rs<n>"}, _
                                         {eEvents.CrossBelowVWAP, "Crossing below VWAP of Rs<n>"}, _
                                         {eEvents.BreakResist1, "Breaking 1st Resistance of Rs<n>"}, _
                                         {eEvents.BreakResist2, "Breaking 2nd Resistance of Rs<n>"}, _
                                         {eEvents.BreakResist3, "Breaking 3rd Resistance of Rs<n>"}, _
                                         {eEvents.BreakSupp1, "Breaking 1st Support of Rs<n>"}, _
                                         {eEvents.BreakSupp2, "Breaking 2nd Support of Rs<n>"}, _
                                         {eEvents.BreakSupp3, "Breaking 3rd Support of Rs<n>"}, _
                                         {eEvents.CrossAbovePivot, "Crossing above Pivot of Rs<n>"}, _
                                         {eEvents.CrossBelowPivot, "Crossing below Pivot of Rs<n>"}, _
                                         {eEvents.OIInc, "Inc in Open Int by <n>%"}, _
                                         {eEvents.OIDec, "Dec in Open Int by <n>%"}, _
                                         {eEvents.NoBuyers, "No Buyers Ask <n> @ Rs <n1>"}, _
                                         {eEvents.NoSellers, "No Sellers Bid <n> @ Rs<n1>"}, _
                                         {eEvents.LargeBid, "Large Bid Qty of <n>"}, _
                                         {eEvents.LargeAsk, "Large Ask Qty of <n>"}, _
                                         {eEvents.LargeTrade, "Large Trade Qty of <n>"}}


    ''' <summary>
    ''' Per-user list file under a folder named after the user id; the default list below is passed
    ''' to clsSL alongside it.
    ''' </summary>
    Private m_sStkListFile As String = Application.StartupPath & "\" & gblVar.UserID & "\StockList.dat"
    Private m_sDefStkList As String = Application.StartupPath & "\DefaultStockList.dat"
    ''' <summary>
    ''' Tokens of the chosen stock group; Nothing until a group is picked, which is why Load
    ''' disables btnSendReq.
    ''' </summary>
    Private m_aTokens() As UInteger


    ''' <summary>
    ''' Chosen events mapped to their row colour; it starts empty, so no event is shown until the
    ''' user selects some.
    ''' </summary>
    Private m_htSelEvents As New Hashtable
    ''' <summary>
    ''' Created on the first group selection and reused afterwards.
    ''' </summary>
    Private m_objSL As CollectionMgmt.clsSL

#End Region

#Region "Properties"

    Public Property DispInTab() As Boolean
        Get
            DispInTab = m_bDispInTab
        End Get
        Set(ByVal Value As Boolean)
            m_bDispInTab = Value
        End Set
    End Property

#End Region

    Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .Location = rect.Location
            ' The outer border size is Size minus ClientSize, so subtracting it from rect gives
            ' the client area, e.g. rect 400×300 with a 16×39 border yields a 384×261 client area.
            ' An empty size keeps the designer size.
            If Not rect.Size.IsEmpty Then .ClientSize = System.Drawing.Size.Subtract(rect.Size(), System.Drawing.Size.Subtract(Me.Size, Me.ClientSize))
            ' With a black colour scheme the form switches to a dark grey background and light
            ' text.
            If gBrokerRights.ColorScheme.ToArgb = System.Drawing.Color.Black.ToArgb Then
                Me.BackColor = Color.FromArgb(90, 90, 90)
                Me.ForeColor = Color.LightSteelBlue
            End If
            .UserId = gblVar.UserID
        End With

        Dim objGridSettings As New GridSettings.clsGridSettings
        With objGridSettings
            .ParentForm = Me
            .GridName = "EventTracker"
            .Grid = cfgEvents
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
            .ContextMenuStrip = cmsOptions
        End With

    End Sub

    Private Sub btnSelEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelEvent.Click
        Try
            Dim frm As frmSelEvents
            ' The current selection is passed in so the dialog opens with it, and it is replaced
            ' only when the user presses OK.
            frm = New frmSelEvents(New Rectangle(0, 0, 0, 0))
            If Not m_htSelEvents Is Nothing Then frm.SelectedEvents = m_htSelEvents
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then m_htSelEvents = frm.SelectedEvents
            frm.Dispose()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnSelGrp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelGrp.Click
        Try
            If m_objSL Is Nothing Then m_objSL = New CollectionMgmt.clsSL(m_sStkListFile, m_sDefStkList)
            m_objSL.DialogTitle = "StockList"
            m_objSL.ColumnName = "Stock List Name"
            m_objSL.LoadList()
            ' An empty key means nothing was chosen, so the previous tokens and label are kept.
            If m_objSL.SelectedKey <> String.Empty Then
                m_aTokens = CType(m_objSL.GetValue(m_objSL.SelectedKey), UInteger())
                ' Sending is allowed only when the group holds at least one token.
                btnSendReq.Enabled = (m_aTokens.Length > 0)
                lblSelGrp.Text = m_objSL.SelectedKey
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnSendReq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendReq.Click
        Try
            RequestEvents(m_aTokens)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Try
            ' Start and Pause swap visibility so only the action that applies is offered.
            m_bPause = False
            btnStart.Visible = False
            btnPause.Visible = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPause.Click
        Try
            ' Pausing drops events in DispData rather than buffering them.
            m_bPause = True
            btnPause.Visible = False
            btnStart.Visible = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub chkB2F_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkB2F.CheckedChanged
        Try
            m_bB2F = chkB2F.Checked
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cms_ShowPnl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms_ShowPnl.Click
        Try
            pnlTop.Visible = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cms_HidePnl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cms_HidePnl.Click
        Try
            pnlTop.Visible = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub pnlTop_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTop.VisibleChanged
        Try
            ' Keeps the context menu offering only the opposite of the panel's current state.
            cms_ShowPnl.Visible = Not pnlTop.Visible
            cms_HidePnl.Visible = pnlTop.Visible
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmEventTracker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            chkB2F.Checked = True
            btnPause.Visible = True
            btnStart.Visible = False
            ' The Count check stops a repeated Load from adding duplicate keys.
            If m_htEvent Is Nothing Then m_htEvent = New Hashtable
            If m_htEvent.Count = 0 Then
                Dim i As Integer
                For i = 0 To m_aEventMsgs.GetUpperBound(0)
                    m_htEvent.Add(m_aEventMsgs(i, 0), m_aEventMsgs(i, 1).ToString)
                Next
            End If
            btnSendReq.Enabled = False
            ' Inside a tab both panels are hidden, so group selection and event choice are
            ' unavailable there.
            pnlBottom.Visible = Not m_bDispInTab
            pnlTop.Visible = Not m_bDispInTab
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty string when the event has no template or the lookup throws.
    ''' </summary>
    Private Function GetEventMsg(ByVal EventType As eEvents, ByVal sngVal1 As Double, ByVal sngVal2 As Single) As String
        Try
            If m_htEvent.Contains(EventType) = True Then
                Dim str As String = m_htEvent.Item(EventType).ToString
                str = str.Replace("<n>", sngVal1.ToString)
                str = str.Replace("<n1>", sngVal2.ToString)
                Return str
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    Public Sub DispData(ByVal stEvent As xDARTEvent)
        Try
            ' Invoke is synchronous, so the calling thread waits until the row has been added on
            ' the UI thread.
            If Me.InvokeRequired = True Then
                Dim d As New dgDispData(AddressOf DispData)
                Me.Invoke(d, New Object() {stEvent})
            Else
                If m_bPause = False Then
                    With cfgEvents
                        ' Events the user did not select are ignored, even when they are for a
                        ' requested token.
                        If m_htSelEvents.Contains(stEvent.Event) Then
                            If m_bB2F = True Then Me.BringToFront()
                            ' Inserting at Rows.Fixed puts the row just below the header rows, so
                            ' the newest event is always first.
                            Dim row As C1.Win.C1FlexGrid.Row = .Rows.Insert(.Rows.Fixed)
                            ' The colour stored for this event in the selection table becomes the
                            ' row's text colour.
                            row.StyleNew.ForeColor = CType(m_htSelEvents.Item(stEvent.Event), Color)
                            row.Item(cTOKEN) = stEvent.Token
                            row.Item(cSCRIPNAME) = g_objScripMaster.GetName(stEvent.Token)
                            ' The message is built from the event's two values through its
                            ' template.
                            row.Item(cMESSAGE) = GetEventMsg(stEvent.Event, stEvent.EventVal1, stEvent.EventVal2)
                            row.Item(cLASTRATE) = stEvent.LastRate
                            row.Item(cDATATIME) = stEvent.DateTime
                            row.Item(cEVENTTYPE) = stEvent.EventType.ToString
                            row.Item(cPCHG) = stEvent.PChg
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
