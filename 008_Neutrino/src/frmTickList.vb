Imports ClassLibrary
Imports GalneVex
Imports GalneVex.Custom

''' <summary>
''' Tick-by-tick trades of one scrip: the downloaded ticks (DisplayData) and then each live
''' market-watch or touchline update for the token, newest first.
''' </summary>
Public Class frmTickList
    Private Const cMAXROWS As Integer = 5000
    Private m_iToken As UInt32
    Private m_sScripName As String = ""
    Private m_bIntraDay As Boolean = True
    Private m_iTimeInterval As Integer
    Private m_sSegment As String = ""
    Private m_iLastTotQty As UInt32

    Private Delegate Sub dgDisplayData(ByVal oData As Object)
    Private Delegate Sub dgAddTick(ByVal dtTime As Date, ByVal sngRate As Single, ByVal iQty As UInt32, ByVal iTotQty As UInt32, ByVal bTop As Boolean)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
    End Sub

    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInt32)
            If value <> m_iToken Then
                lvwTicks.Items.Clear()
                m_iLastTotQty = 0
            End If
            m_iToken = value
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
        Me.Text = "Tick List - " & m_sScripName & If(m_sSegment.Length > 0, " [" & m_sSegment & "]", "")
    End Sub

    ''' <summary>
    ''' Fills the list from downloaded ticks: an ArrayList (or any list) of Tick_Data.
    ''' </summary>
    Public Sub DisplayData(ByVal oData As Object)
        Try
            If Me.IsDisposed OrElse oData Is Nothing Then Exit Sub
            If Me.InvokeRequired Then
                Me.Invoke(New dgDisplayData(AddressOf DisplayData), oData)
                Exit Sub
            End If
            lvwTicks.BeginUpdate()
            lvwTicks.Items.Clear()
            m_iLastTotQty = 0
            Dim dtLastSlot As Date = Date.MinValue
            For Each o As Object In CType(oData, IEnumerable)
                If TypeOf o Is Tick_Data Then
                    Dim stT As Tick_Data = CType(o, Tick_Data)
                    If m_iTimeInterval > 0 Then
                        ' One line per interval: the last tick of each slot.
                        Dim dtSlot As Date = stT.LastTime.Date.AddMinutes(Math.Floor(stT.LastTime.TimeOfDay.TotalMinutes / m_iTimeInterval) * m_iTimeInterval)
                        If dtSlot = dtLastSlot AndAlso lvwTicks.Items.Count > 0 Then lvwTicks.Items.RemoveAt(0)
                        dtLastSlot = dtSlot
                    End If
                    AddTick(stT.LastTime, stT.Close, stT.LastQty, stT.TotalQty, True)
                End If
            Next
            lvwTicks.EndUpdate()
        Catch ex As Exception
            lvwTicks.EndUpdate()
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AddTick(ByVal dtTime As Date, ByVal sngRate As Single, ByVal iQty As UInt32, ByVal iTotQty As UInt32, ByVal bTop As Boolean)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New dgAddTick(AddressOf AddTick), dtTime, sngRate, iQty, iTotQty, bTop)
            Exit Sub
        End If
        Dim oItem As New ListViewItem(New String() {dtTime.ToString("HH:mm:ss"), sngRate.ToString("0.00##"), iQty.ToString, iTotQty.ToString})
        ColourTick(oItem, sngRate)
        lvwTicks.Items.Insert(0, oItem)
        If lvwTicks.Items.Count > cMAXROWS Then lvwTicks.Items.RemoveAt(lvwTicks.Items.Count - 1)
        m_iLastTotQty = iTotQty
    End Sub

    ''' <summary>
    ''' A market-watch update: a new line when the token traded again.
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As MktWatch) As Boolean
        Try
            If stMW.Token <> m_iToken Then Return False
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
            AddTick(stTL.Time, stTL.LastRate, 0, m_iLastTotQty, True)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Private Sub frmTickList_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
