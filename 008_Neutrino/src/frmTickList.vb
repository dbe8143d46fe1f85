Imports ClassLibrary
Imports GalneVex
Imports GalneVex.Custom

''' <summary>
''' Tick-by-tick trades of one scrip: the downloaded ticks (DisplayData) and then each live
''' market-watch or touchline update for the token, newest first.
''' </summary>
Public Class frmTickList
    ''' <summary>
    ''' Limit on tick rows below the header; AddTick drops the bottom (oldest) row once the count
    ''' goes past it.
    ''' </summary>
    Private Const cMAXROWS As Integer = 5000
    Private m_iToken As UInt32
    Private m_sScripName As String = ""
    Private m_bIntraDay As Boolean = True
    Private m_iTimeInterval As Integer
    Private m_sSegment As String = ""
    ''' <summary>
    ''' Total traded quantity of the last tick added. ProcessMW_F adds a line only when an update's
    ''' total differs from it, and ProcessTouchline reuses it as its total.
    ''' </summary>
    Private m_iLastTotQty As UInt32
    Private m_objFS As New FormSettings.clsFormSettings
    Private m_objGS As New GridSettings.clsGridSettings

    Private Delegate Sub dgDisplayData(ByVal oData As Object)
    Private Delegate Sub dgAddTick(ByVal dtTime As Date, ByVal sngRate As Single, ByVal iQty As UInt32, ByVal iTotQty As UInt32, ByVal bTop As Boolean)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()

        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        m_objFS.CloseOnEscapeKey = True
        If Not rect.Size.IsEmpty Then
            m_objFS.ClientSize = System.Drawing.Size.Subtract(rect.Size, System.Drawing.Size.Subtract(Me.Size, Me.ClientSize))
        End If

        m_objGS.ParentForm = Me
        m_objGS.GridName = "Ticks"
        m_objGS.Grid = cfgTicks
        m_objGS.UserId = gblVar.UserID
    End Sub

    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInt32)
            Try
                ' A new token clears the rows and resets the last total, so the first update for
                ' the new token is listed. Setting the same token keeps the list.
                If value <> m_iToken Then
                    cfgTicks.Rows.Count = cfgTicks.Rows.Fixed
                    m_iLastTotQty = 0
                End If
                m_iToken = value
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End Set
    End Property

    Public Property ScripName() As String
        Get
            Return m_sScripName
        End Get
        Set(ByVal value As String)
            m_sScripName = value
            UpdCaption()
        End Set
    End Property

    Public Property IntraDay() As Boolean
        Get
            Return m_bIntraDay
        End Get
        Set(ByVal value As Boolean)
            m_bIntraDay = value
        End Set
    End Property

    ''' <summary>
    ''' Minutes per line; 0 lists every tick.
    ''' </summary>
    Public Property TimeInterval() As Integer
        Get
            Return m_iTimeInterval
        End Get
        Set(ByVal value As Integer)
            m_iTimeInterval = value
        End Set
    End Property

    Public Property Segment() As String
        Get
            Return m_sSegment
        End Get
        Set(ByVal value As String)
            m_sSegment = value
            UpdCaption()
        End Set
    End Property

    Private Sub UpdCaption()
        Try
            ' With ScripName "ABC" and Segment "NSE" the caption reads "Tick List - ABC [NSE]"; an
            ' empty segment drops the brackets.
            Me.Text = "Tick List - " & m_sScripName & If(m_sSegment.Length > 0, " [" & m_sSegment & "]", "")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the list from downloaded ticks: an ArrayList (or any list) of Tick_Data.
    ''' </summary>
    Public Sub DisplayData(ByVal oData As Object)
        Try
            If Me.IsDisposed OrElse oData Is Nothing Then Exit Sub
            If Me.InvokeRequired Then
                ' Invoke waits, so the reload has finished on the UI thread before the caller goes
                ' on.
                Me.Invoke(New dgDisplayData(AddressOf DisplayData), oData)
                Exit Sub
            End If
            ' Drawing is off during the bulk load and is turned back on in both the normal path
            ' and the catch, so the grid is never left frozen.
            cfgTicks.Redraw = False
            cfgTicks.Rows.Count = cfgTicks.Rows.Fixed
            m_iLastTotQty = 0
            Dim dtLastSlot As Date = Date.MinValue
            ' Items that are not Tick_Data are skipped. Each tick is inserted at the top, so the
            ' last item of the list ends up in the first row.
            For Each o As Object In CType(oData, IEnumerable)
                If TypeOf o Is Tick_Data Then
                    Dim stT As Tick_Data = CType(o, Tick_Data)
                    If m_iTimeInterval > 0 Then
                        ' One line per interval: the last tick of each slot.
                        Dim dtSlot As Date = stT.LastTime.Date.AddMinutes(Math.Floor(stT.LastTime.TimeOfDay.TotalMinutes / m_iTimeInterval) * m_iTimeInterval)
                        ' The slot is the tick time floored to the interval: with 5 minutes,
                        ' 10:07:30 gives 607.5/5, floored to 121, times 5 = 605, so 10:05. When
                        ' the slot matches the previous tick's slot, that tick's top row is
                        ' removed and only the last tick of each slot stays. This relies on the
                        ' ticks of a slot arriving one after another.
                        If dtSlot = dtLastSlot AndAlso cfgTicks.Rows.Count > cfgTicks.Rows.Fixed Then cfgTicks.Rows.Remove(cfgTicks.Rows.Fixed)
                        dtLastSlot = dtSlot
                    End If
                    AddTick(stT.LastTime, stT.Close, stT.LastQty, stT.TotalQty, True)
                End If
            Next
            cfgTicks.Redraw = True
        Catch ex As Exception
            cfgTicks.Redraw = True
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AddTick(ByVal dtTime As Date, ByVal sngRate As Single, ByVal iQty As UInt32, ByVal iTotQty As UInt32, ByVal bTop As Boolean)
        Try
            If Me.InvokeRequired Then
                ' BeginInvoke does not wait, so a call from another thread returns before the row
                ' exists.
                Me.BeginInvoke(New dgAddTick(AddressOf AddTick), dtTime, sngRate, iQty, iTotQty, bTop)
                Exit Sub
            End If
            ' The newest tick is the first row under the header.
            Dim oRow As C1.Win.C1FlexGrid.Row = cfgTicks.Rows.Insert(cfgTicks.Rows.Fixed)
            ' ColourTick runs after the insert, so its row count already includes the new row.
            ColourTick(oRow, sngRate)
            oRow("Time") = dtTime.ToString("HH:mm:ss")
            ' Two to four decimals: 101.5 shows as "101.50" and 101.1234 as "101.1234".
            oRow("Rate") = sngRate.ToString("0.00##")
            oRow("Qty") = iQty.ToString
            oRow("TotQty") = iTotQty.ToString
            ' Once 5001 rows sit under the header, the bottom one is removed.
            If cfgTicks.Rows.Count - cfgTicks.Rows.Fixed > cMAXROWS Then cfgTicks.Rows.Remove(cfgTicks.Rows.Count - 1)
            m_iLastTotQty = iTotQty
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A market-watch update: a new line when the token traded again.
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As MktWatch) As Boolean
        Try
            ' False tells the caller the update belongs to another token. True is returned even
            ' when no line is added.
            If stMW.Token <> m_iToken Then Return False
            ' With a last total of 1200, an update that also totals 1200 adds nothing; one that
            ' totals 1350 adds a line.
            If stMW.TotalQty <> m_iLastTotQty Then AddTick(stMW.Time, stMW.LastRate, stMW.LastQty, stMW.TotalQty, True)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Public Function ProcessTouchline(ByVal stTL As CashNSE_Trans.BSETouchline) As Boolean
        Try
            If CUInt(stTL.Token) <> m_iToken Then Return False
            ' Touchline lines carry a quantity of 0 and the last known total. A line is added for
            ' every touchline of the token, with no total check.
            AddTick(stTL.Time, stTL.LastRate, 0, m_iLastTotQty, True)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

End Class
