' Shows two scrolling text tickers on one form, one for cash instruments and one for derivatives,
' each built from a SortedList of TickerData keyed by token. Entries are added through the
' TickerCash and TickerDeriv properties and the AddToken overloads. UpdateTickerData, the default
' TickerData property and ProcessMW_F only refresh tokens already listed. CreateTickerStringCash
' and CreateTickerStringDeriv build the starting text, and two System.Timers.Timer instances
' created in Load drive ScrollCash and ScrollDeriv. On each tick these move onto the UI thread,
' drop one leading character and append the next entry whenever the separator reaches the front.
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text
Imports System.Math
Imports System.Timers
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
Imports Neutrino.mdlCommon1
Imports Neutrino.mdlBCClient

Public Class frmTicker

    'Variables
    Private m_sTickerCash As String = String.Empty
    ''' <summary>
    ''' The text currently shown in each ticker label; each scroll tick shortens it by one
    ''' character, and new entries are appended at its end.
    ''' </summary>
    Private m_sTickerDeriv As String = String.Empty
    ''' <summary>
    ''' One-based position in m_slTickerCash of the next entry to append while scrolling; zero makes
    ''' ScrollCash restart from the last entry.
    ''' </summary>
    Private m_iCashItem As Integer
    Private m_iNoofCashItem As Integer = 0
    Private m_iDerivItem As Integer
    ''' <summary>
    ''' Keyed by token, so GetByIndex walks the entries in ascending token order, and every insert
    ''' shifts the index of later entries.
    ''' </summary>
    Private m_slTickerCash As New SortedList
    Private m_slTickerDeriv As New SortedList
    ''' <summary>
    ''' These timers raise Elapsed on a thread-pool thread, which is why the scroll handlers marshal
    ''' back through Invoke.
    ''' </summary>
    Private m_timerCash As System.Timers.Timer
    Private m_timerDeriv As System.Timers.Timer

    'Delegates
    Private Delegate Sub dgScrollCash(ByVal sender As Object, ByVal e As ElapsedEventArgs)
    ''' <summary>
    ''' Delegates used to re-enter ScrollCash, ScrollDeriv and ProcessMW_F on the form's own thread.
    ''' </summary>
    Private Delegate Sub dgScrollDeriv(ByVal sender As Object, ByVal e As ElapsedEventArgs)
    Private Delegate Function dgProcessMW_F(ByVal stMW As MktWatch) As Boolean

#Region "Constructor"

    ''' <summary>
    ''' rect gives the outer bounds of the window; an empty size keeps the designer size and only
    ''' the location is applied.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)

        InitializeComponent()

        Dim oFormSetting As New FormSettings.clsFormSettings
        With oFormSetting
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then
                ' Subtracting the border and caption difference turns the requested outer size
                ' into a client size. For example, an outer size of 800x60 with 16x39 of chrome
                ' gives a client area of 784x21.
                .ClientSize = rect.Size - (Me.Size - Me.ClientSize)
            End If
        End With

        'Set Color Scheme
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            ' A black broker colour scheme switches the form to a dark grey background with light
            ' text.
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

        ' The ticker strings are first built once FormSettings signals that the form has loaded.
        AddHandler oFormSetting.AfterFormLoad, AddressOf AfterFormLoad

    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Sorts incoming entries into the two lists by the scrip master's exchange type. Each newly
    ''' added entry rebuilds the matching ticker string through AddToken, which restarts its scroll
    ''' from the beginning.
    ''' </summary>
    Public WriteOnly Property TickerCash() As GalneVex.Custom.TickerCash
        Set(ByVal value As GalneVex.Custom.TickerCash)
            Try
                For Count As Integer = 0 To value.TickerData.Length - 1
                    ' Tokens already in the cash list only get their data replaced. A token
                    ' already in the derivative list goes on to AddToken, which finds it and
                    ' leaves its stored data unchanged.
                    If m_slTickerCash.Contains(value.TickerData(Count).Token) Then
                        m_slTickerCash(value.TickerData(Count).Token) = value.TickerData(Count)
                        Continue For
                    End If

                    ' A zero token is skipped before any scrip master lookup is made.
                    If value.TickerData(Count).Token = 0 Then Continue For

                    Dim sExchType As String = g_objScripMaster.GetValue(value.TickerData(Count).Token, "ExchType").ToString
                    Dim sExch As String = g_objScripMaster.GetValue(value.TickerData(Count).Token, "Exch").ToString

                    If sExchType = "C" Then
                        AddToken(value.TickerData(Count), "NC")
                        m_iNoofCashItem += 1
                        Continue For
                    End If

                    If sExchType = "D" Then
                        AddToken(value.TickerData(Count), "ND")
                        Continue For
                    End If

                    ' For type "M", an expiry of zero files the token as cash; any other expiry
                    ' files it as a derivative. Types other than C, D and M are dropped.
                    If sExchType = "M" Then
                        Dim iExpiry As Integer = Conv2Int(g_objScripMaster.GetValue(value.TickerData(Count).Token, "Expiry"))
                        If iExpiry = 0 Then
                            AddToken(value.TickerData(Count), "NC")
                            m_iNoofCashItem += 1
                        Else
                            AddToken(value.TickerData(Count), "ND")
                        End If
                    End If
                Next
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Adds or replaces entries directly, without a scrip master lookup and without rebuilding the
    ''' string. New entries therefore show up only when the scroll rotation reaches their index.
    ''' </summary>
    Public WriteOnly Property TickerDeriv() As GalneVex.Custom.TickerDeriv
        Set(ByVal value As GalneVex.Custom.TickerDeriv)
            For Count As Integer = 0 To value.TickerData.Length - 1
                If m_slTickerDeriv.Contains(value.TickerData(Count).Token) Then
                    m_slTickerDeriv(value.TickerData(Count).Token) = value.TickerData(Count)
                Else
                    m_slTickerDeriv.Add(value.TickerData(Count).Token, value.TickerData(Count))
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Replaces the data of a token already in either list, checking the cash list first; unknown
    ''' tokens are ignored. Text already on screen keeps its old values until that entry is appended
    ''' again.
    ''' </summary>
    Default Public WriteOnly Property TickerData(ByVal iToken As UInt32) As GalneVex.Custom.TickerData
        Set(ByVal value As GalneVex.Custom.TickerData)
            If m_slTickerCash.Contains(iToken) Then
                m_slTickerCash(iToken) = value
            ElseIf m_slTickerDeriv.Contains(iToken) Then
                m_slTickerDeriv(iToken) = value
            End If
        End Set
    End Property

#End Region

#Region "Control Events"

    ''' <summary>
    ''' Both buttons share this handler and sit in the same spot; only one is visible at a time.
    ''' </summary>
    Private Sub btnPlayPauseCash_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlayCash.Click, btnPauseCash.Click
        Try
            If sender.Equals(btnPauseCash) Then
                btnPauseCash.Visible = False
                btnPlayCash.Visible = True
            End If

            If sender.Equals(btnPlayCash) Then
                btnPauseCash.Visible = True
                btnPlayCash.Visible = False
            End If

            ' Only a click on Play leaves the timer running, so Pause stops scrolling without
            ' discarding the current text.
            m_timerCash.Enabled = sender.Equals(btnPlayCash)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnPlayPauseDeriv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlayDeriv.Click, btnPauseDeriv.Click
        Try
            If sender.Equals(btnPauseDeriv) Then
                btnPauseDeriv.Visible = False
                btnPlayDeriv.Visible = True
            End If

            If sender.Equals(btnPlayDeriv) Then
                btnPauseDeriv.Visible = True
                btnPlayDeriv.Visible = False
            End If

            m_timerDeriv.Enabled = sender.Equals(btnPlayDeriv)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles between 50 ms and 100 ms. Starting from the 100 ms set in Load, the first click
    ''' doubles the speed and the second restores it.
    ''' </summary>
    Private Sub btnSpeedIncrCash_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSpeedIncrCash.Click
        Try

            If m_timerCash.Interval = 50 Then
                m_timerCash.Interval = 100
            Else
                m_timerCash.Interval = 50
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle as the cash ticker, applied to the derivative timer.
    ''' </summary>
    Private Sub btnSpeedIncrDeriv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSpeedIncrDeriv.Click
        Try

            If m_timerDeriv.Interval = 50 Then
                m_timerDeriv.Interval = 100
            Else
                m_timerDeriv.Interval = 50
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops both timers before releasing them so that no further Elapsed ticks are raised for a
    ''' closed form.
    ''' </summary>
    Private Sub frmTicker_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            m_timerCash.Stop()
            m_timerCash.Enabled = False
            m_timerCash = Nothing

            m_timerDeriv.Stop()
            m_timerDeriv.Enabled = False
            m_timerDeriv = Nothing
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmTicker_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' Routing the handle label's MouseMove here lets a left-button drag on the label act
            ' the same as one on the form.
            AddHandler lblHandle.MouseMove, AddressOf Me.frmTicker_MouseMove

            ToolTip1.SetToolTip(Me.btnPlayCash, "Play")
            ToolTip1.SetToolTip(Me.btnPauseCash, "Pause")
            ToolTip1.SetToolTip(Me.btnSpeedIncrCash, "Increase Speed")
            ToolTip1.SetToolTip(Me.btnPlayDeriv, "Play")
            ToolTip1.SetToolTip(Me.btnPauseDeriv, "Pause")
            ToolTip1.SetToolTip(Me.btnSpeedIncrDeriv, "Increase Speed")
            ToolTip1.SetToolTip(Me.lblHandle, "Press 'Esc' to close form")

            ' Setting Enabled before Interval and the handler is harmless here, because no tick
            ' can be delivered until Load returns control to the message loop.
            m_timerCash = New System.Timers.Timer
            m_timerCash.Enabled = True
            m_timerCash.Interval = 100
            AddHandler m_timerCash.Elapsed, AddressOf Me.ScrollCash

            m_timerDeriv = New System.Timers.Timer
            m_timerDeriv.Enabled = True
            m_timerDeriv.Interval = 100
            AddHandler m_timerDeriv.Elapsed, AddressOf Me.ScrollDeriv
            ' Sends an empty payload with the ticker request code through the BC client.
            SendMsg2BC(New Byte() {}, MessageCodes.BC_REQUEST_TICKER, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds both strings from whatever the lists hold once the form is loaded; empty lists
    ''' produce empty text, and scrolling stays idle.
    ''' </summary>
    Private Sub AfterFormLoad()
        Try
            CreateTickerStringCash()
            CreateTickerStringDeriv()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmTicker_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Mouse capture is released before the message is sent to the form's own handle.
                ReleaseCapture()
                ' Creates a Message an sends it to form
                SendMessage(Me.Handle, 161, 2, 0)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


#Region "Public Methods"

    ''' <summary>
    ''' Each tick removes one character from the front of the text, so the label appears to move
    ''' left by one character per interval.
    ''' </summary>
    Public Sub ScrollCash(ByVal sender As Object, ByVal e As ElapsedEventArgs)

        Try

            ' Timer ticks arrive off the UI thread; the call repeats itself through Invoke and
            ' returns, so the label is only touched on the form's thread.
            If Me.InvokeRequired Then
                Dim dgScrollCash As New dgScrollCash(AddressOf ScrollCash)
                Dim objParams() As Object = {sender, e}
                Me.Invoke(dgScrollCash, objParams)
                Exit Sub
            End If

            If m_sTickerCash <> "" Then
                ' Every entry ends with a '|' between Chr(171) and Chr(187). When that bar reaches
                ' the front, the previous entry has scrolled out, and one more entry is appended
                ' to keep the text long enough.
                If m_sTickerCash.Substring(0, 1) = "|" Then
                    ' The guard on zero covers an empty list; m_iCashItem stays zero and nothing
                    ' is appended.
                    If m_iCashItem = 0 Then m_iCashItem = m_slTickerCash.Count
                    If m_iCashItem > 0 Then
                        m_sTickerCash += GetTickerString(m_slTickerCash.GetByIndex(m_iCashItem - 1))
                        m_iCashItem = m_iCashItem + 1
                        ' Wraps to the first entry, so the entries repeat in an endless cycle.
                        ' With three entries, the positions run 1, 2, 3, 1, and so on.
                        If m_iCashItem > m_slTickerCash.Count Then m_iCashItem = 1
                    End If
                End If

                ' Drops the leading character, which is the bar itself when an entry was just
                ' appended.
                m_sTickerCash = m_sTickerCash.Substring(1)
                lblCashTicker.Text = m_sTickerCash
                lblCashTicker.Refresh()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Cash, currency and mutual-fund segments show symbol, rate and change; every other segment
    ''' adds a FUTCOM prefix and the last quantity. The '%' in the format multiplies by 100, so a
    ''' PerChg of 0.05 is shown as "5.00 %".
    ''' </summary>
    Private Function GetTickerString(ByVal td As GalneVex.Custom.TickerData) As String
        Dim enumSeg As GalneVex.Custom.ExchSegment
        enumSeg = g_objScripMaster.GetSegment(td.Token)

        Dim sSymbol As String

        sSymbol = g_objScripMaster.GetSymbol(td.Token, "L")

        If enumSeg = GalneVex.Custom.ExchSegment.BSECash Or enumSeg = GalneVex.Custom.ExchSegment.NSECash _
         Or enumSeg = GalneVex.Custom.ExchSegment.NSECurr Or enumSeg = GalneVex.Custom.ExchSegment.NSEMF Then
            ' For symbol ABC, rate 105 and PerChg 0.05, this gives "  ABC 105.00 (5.00 %)  "
            ' followed by the separator and two spaces.
            Return "  " & sSymbol & " " & td.LastRate.ToString("#0.00") & " (" & td.PerChg.ToString("#0.00 %") & ")  " & Chr(171) & "|" & Chr(187) & "  "
        Else
            Return "  FUTCOM " & sSymbol & " " & td.LastQty.ToString("#0") & " @ " & td.LastRate.ToString("#0.00") & " (" & td.PerChg.ToString("#0.00 %") & ")  " & Chr(171) & "|" & Chr(187) & "  "
        End If

    End Function

    Public Sub AddToken(ByVal iToken As UInt32)
        Try
            ' Presence is checked in both lists. Tokens of any type other than "C" or "D" are
            ' ignored.
            If Not m_slTickerCash.Contains(iToken) AndAlso Not m_slTickerDeriv.Contains(iToken) Then
                If g_objScripMaster.GetValue(iToken, "ExchType").ToString = "C" Then
                    Dim oTickerData As New GalneVex.Custom.TickerData
                    oTickerData.LastRate = 0
                    oTickerData.PerChg = 0
                    oTickerData.Token = iToken
                    m_slTickerCash.Add(iToken, oTickerData)
                    ' Adding a token rebuilds the whole ticker string, so the visible text jumps
                    ' back to the first entries.
                    CreateTickerStringCash()
                ElseIf g_objScripMaster.GetValue(iToken, "ExchType").ToString = "D" Then
                    Dim oTickerData As New GalneVex.Custom.TickerData
                    oTickerData.LastRate = 0
                    oTickerData.PerChg = 0
                    oTickerData.Token = iToken
                    m_slTickerDeriv.Add(iToken, oTickerData)
                    CreateTickerStringDeriv()
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' "NC" files the entry as cash and "ND" as a derivative; any other segment is ignored. A token
    ''' that is already present keeps its existing data.
    ''' </summary>
    Public Sub AddToken(ByVal oTickerData As GalneVex.Custom.TickerData, ByVal sSegment As String)
        Try
            If sSegment = "NC" Then
                If Not m_slTickerCash.Contains(oTickerData.Token) Then
                    m_slTickerCash.Add(oTickerData.Token, oTickerData)
                    CreateTickerStringCash()
                End If
            ElseIf sSegment = "ND" Then
                If Not m_slTickerDeriv.Contains(oTickerData.Token) Then
                    m_slTickerDeriv.Add(oTickerData.Token, oTickerData)
                    CreateTickerStringDeriv()
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same effect as the default TickerData property, with errors logged instead of raised.
    ''' </summary>
    Public Sub UpdateTickerData(ByVal oTickerData As GalneVex.Custom.TickerData)
        Try
            If m_slTickerCash.Contains(oTickerData.Token) Then
                m_slTickerCash(oTickerData.Token) = oTickerData
            ElseIf m_slTickerDeriv.Contains(oTickerData.Token) Then
                m_slTickerDeriv(oTickerData.Token) = oTickerData
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the token is in either list and has been refreshed. An unlisted token or
    ''' an exception ends the function without a Return, so it yields False.
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As MktWatch) As Boolean
        Try
            If Me.InvokeRequired Then
                Dim dgProcessMW_F As New dgProcessMW_F(AddressOf ProcessMW_F)
                Dim objParams() As Object = {stMW}
                ' The Invoke result comes back boxed, and CBool unwraps the handler's answer for
                ' the calling thread.
                Return CBool(Me.Invoke(dgProcessMW_F, objParams))
            End If

            If m_slTickerCash.Contains(stMW.Token) Then
                Dim oTickerData As New GalneVex.Custom.TickerData
                oTickerData.LastRate = stMW.LastRate
                ' A zero previous close would divide by zero, so the change is forced to 0.
                If stMW.PClose = 0 Then
                    oTickerData.PerChg = 0
                Else
                    ' PerChg is set as a percent and read back as a fraction, which the "%" format
                    ' multiplies by 100. For example, LastRate 105 with PClose 100 sets 5, shown as
                    ' "5.00 %".
                    oTickerData.PerChg = (oTickerData.LastRate - stMW.PClose) / stMW.PClose * 100
                End If

                oTickerData.Token = stMW.Token
                m_slTickerCash(stMW.Token) = oTickerData
                Return True

            ElseIf m_slTickerDeriv.Contains(stMW.Token) Then
                Dim oTickerData As New GalneVex.Custom.TickerData
                oTickerData.LastRate = stMW.LastRate
                If stMW.PClose = 0 Then
                    oTickerData.PerChg = 0
                Else
                    oTickerData.PerChg = (oTickerData.LastRate - stMW.PClose) / stMW.PClose * 100
                End If
                oTickerData.Token = stMW.Token
                m_slTickerDeriv(stMW.Token) = oTickerData
                Return True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Works like ScrollCash on the derivative list and label, advancing m_iDerivItem through the
    ''' same one-based rotation.
    ''' </summary>
    Public Sub ScrollDeriv(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Try
            If Me.InvokeRequired Then
                Dim dgScrollDeriv As New dgScrollDeriv(AddressOf ScrollDeriv)
                Dim objParams() As Object = {sender, e}
                Me.Invoke(dgScrollDeriv, objParams)
                Exit Sub
            End If

            If m_sTickerDeriv <> "" Then
                If m_sTickerDeriv.Substring(0, 1) = "|" Then
                    If m_iDerivItem = 0 Then
                        m_iDerivItem = m_slTickerDeriv.Count
                    End If
                    m_sTickerDeriv += GetTickerString(m_slTickerDeriv.GetByIndex(m_iDerivItem - 1))
                    m_iDerivItem = m_iDerivItem + 1
                    If m_iDerivItem > m_slTickerDeriv.Count Then m_iDerivItem = 1
                End If

                m_sTickerDeriv = m_sTickerDeriv.Substring(1)
                lblDerivTicker.Text = m_sTickerDeriv
                lblDerivTicker.Refresh()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out at most the first eight entries, at indexes 0 to 7; the loop does not run for an
    ''' empty list.
    ''' </summary>
    Private Sub CreateTickerStringCash()
        Try
            Dim objTickerString As New System.Text.StringBuilder
            For Counter As Integer = 0 To Math.Min(7, m_slTickerCash.Count - 1)
                objTickerString.Append(GetTickerString(DirectCast(m_slTickerCash.GetByIndex(Counter), GalneVex.Custom.TickerData)))
            Next
            ' Sets where scrolling resumes: the first append uses index Count-2, then Count-1,
            ' then wraps to 0. With three entries, the order of appended entries is index 1, 2, 0,
            ' 1, and so on. With one entry the value is 0, which ScrollCash resets to Count.
            m_iCashItem = m_slTickerCash.Count - 1
            m_sTickerCash = objTickerString.ToString
            lblCashTicker.Text = m_sTickerCash
            lblCashTicker.Refresh()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the derivative text the same way, and m_iDerivItem receives the same starting
    ''' position.
    ''' </summary>
    Private Sub CreateTickerStringDeriv()
        Try
            Dim objTickerString As New System.Text.StringBuilder
            For Counter As Integer = 0 To Math.Min(7, m_slTickerDeriv.Count - 1)

                objTickerString.Append(GetTickerString(DirectCast(m_slTickerDeriv.GetByIndex(Counter), GalneVex.Custom.TickerData)))
            Next
            m_iDerivItem = m_slTickerDeriv.Count - 1
            m_sTickerDeriv = objTickerString.ToString
            lblDerivTicker.Text = m_sTickerDeriv
            lblDerivTicker.Refresh()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#End Region

End Class
