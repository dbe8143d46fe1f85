' Holds the chart form's public properties, a custom minimise button drawn in the window frame,
' and its close and resize handlers. WndProc sends non-client paint, mouse and click messages to
' btnMin. The button raises Click to minimise the form, or ProcessMessage to pass a message back
' to the base window procedure. Changing Token empties the tick and plot arrays, replaces the
' strategy object and clears or sets up the canvas, so ticks loaded before a token change are
' discarded. Ticks, TimeInterval and the packet counters then fill and regroup the data, and
' closing writes settings to file.
Imports System.Xml.Serialization
Imports System.Object
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports TechStudies
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


    ''' <summary>
    ''' WndProc calls this button directly for non-client messages, so it has to be assigned before
    ''' those messages arrive.
    ''' </summary>
    Private WithEvents btnMin As NCBtns.clsMinButton
    Private WithEvents m_ofrmIndNew As frmIndNew
    ''' <summary>
    ''' The Token setter replaces this with a new clsStrat each time the token changes.
    ''' </summary>
    Private WithEvents m_objStrat As clsStrat

    'Property of form to hold time interval
    'Property of Form to hold start and end data points to display on chart


    'Handlers to make the custom buttons work
    Protected Overrides Sub WndProc(ByRef m As Message)
        '   Implements btnMin Click
        Const WM_NCMOUSEMOVE As Integer = &HA0
        Const WM_NCLBUTTONDOWN As Integer = &HA1
        Const WM_NCLBUTTONDBLCLK As Integer = &HA3
        Const WM_NCLBUTTONUP As Integer = &HA2
        Const WM_NCACTIVATE As Integer = &H86
        Const WM_NCPAINT As Integer = &H85
        Const WM_NCMOUSELEAVE As Integer = &H2A2
        Try
            Select Case m.Msg



                ' The default handler runs first so the frame is painted, then the minimise button
                ' is drawn over it; this happens only in Normal window state.
                Case WM_NCPAINT, WM_NCACTIVATE, WM_NCMOUSELEAVE
                    MyBase.WndProc(m)

                    If Me.WindowState = FormWindowState.Normal Then
                        btnMin.DrawButton(NCBtns.mdlCommon.NCButtonState.Normal, False)
                    End If

                ' Mouse moves go to the button and also to the default handler, so normal frame
                ' hit-testing still happens.
                Case WM_NCMOUSEMOVE
                    btnMin.OnNCMouseMove(m)
                    MyBase.WndProc(m)
                ' Button down, up and double-click go only to the button, not to MyBase here; the
                ' button can return a message through its ProcessMessage event.
                Case WM_NCLBUTTONDOWN
                    btnMin.OnNCLButtonDown(m)
                Case WM_NCLBUTTONUP
                    btnMin.OnNCLButtonUp(m)
                Case WM_NCLBUTTONDBLCLK
                    btnMin.OnNCLButtonDblClk(m)
                Case Else
                    'Make sure you call the default handler.
                    MyBase.WndProc(m)
            End Select
        Catch ex As Exception
            ' Exceptions are logged and swallowed, so a failure while routing a message does not
            ' leave the window procedure.
            ErrorLog(ex)
        End Try
    End Sub


    Private Sub btnMin_Click(ByVal sender As Object) Handles btnMin.Click
        Try
            Me.WindowState = FormWindowState.Minimized
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Calls MyBase.WndProc directly, so a message handed back by the button skips the routing in
    ''' the override above and cannot loop back into it.
    ''' </summary>
    Private Sub btnMin_ProcessMessage(ByVal m As System.Windows.Forms.Message) Handles btnMin.ProcessMessage
        Try
            MyBase.WndProc(m)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#Region " Properties For Form ------------------------------------- "

    Public Property ChartInfo() As mdlStruct.ChartInfo
        Get
            Return m_ChartInfo
        End Get
        Set(ByVal Value As mdlStruct.ChartInfo)
            m_ChartInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only; the stored value is read elsewhere in the class.
    ''' </summary>
    Public WriteOnly Property PivotPts() As PivotWatchDet
        Set(ByVal Value As PivotWatchDet)
            Me.m_PivotPts = Value
        End Set
    End Property
    Public Property ChartColor() As mdlStruct.stColor
        Get
            Return m_ChartColor
        End Get
        Set(ByVal Value As mdlStruct.stColor)
            m_ChartColor = Value
        End Set
    End Property

    Public ReadOnly Property UserID() As String
        Get
            UserID = m_sUserID
        End Get
    End Property

    ''' <summary>
    ''' The Set body runs only when the interval changes, so assigning the current value does not
    ''' regroup the ticks.
    ''' </summary>
    Public WriteOnly Property TimeInterval() As Integer
        Set(ByVal Value As Integer)
            Try
                ' If value hasn't changed then dont do anything
                If Me.m_iTimeInterval <> Value Then
                    'Store Time Interval
                    Me.m_iTimeInterval = Value

                    'What are selected display options
                    ShowPeriodChecked(Me.m_iTimeInterval)

                    'Set Data Interval for different chart types
                    Me.m_aChTypeInfo(0).TimeInterval = Me.m_iTimeInterval
                    ' Chart type 0 takes the raw interval, while types 1 and 2 take at least 1.
                    ' For example, a value of 0 gives 0, 1 and 1.
                    Me.m_aChTypeInfo(1).TimeInterval = Math.Max(Me.m_iTimeInterval, 1)
                    Me.m_aChTypeInfo(2).TimeInterval = Math.Max(Me.m_iTimeInterval, 1)

                    'Store new interval based ticks in Ticks2Plot
                    Me.m_Ticks2Plot = GroupTicksByInterval(Me.m_iTimeInterval)

                    'Redimension on size change
                    ReDim Me.m_PlotPoints(Me.m_Ticks2Plot.GetUpperBound(0))
                    ' m_PlotPoints is resized to the grouped bar count first, so the recalculation
                    ' works on arrays of matching size. For example, 50 grouped bars give indices
                    ' 0 to 49.
                    RecalcStudies()
                End If
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End Set
    End Property

    Public Property StartDataPoint() As Integer
        Get
            Return Me.m_iStartDataPoint
        End Get
        Set(ByVal Value As Integer)
            Me.m_iStartDataPoint = Value
        End Set
    End Property

    Public Property EndDataPoint() As Integer
        Get
            Return Me.m_iEndDataPoint
        End Get
        Set(ByVal Value As Integer)
            Me.m_iEndDataPoint = Value
        End Set
    End Property

    Public Property Ticks() As mdlStruct.TickData()
        Get
            Return Me.m_Ticks
        End Get
        Set(ByVal Value As mdlStruct.TickData())
            ' With pre-open ignored, ticks whose High and Low are both zero are dropped. The array
            ' is sized to the input and then trimmed to the last kept index j. For example, 5
            ' ticks with 2 zero ones give j = 2 and a length of 3. If every tick is dropped, j
            ' stays -1 and the array is empty.
            If Me.m_bIgnorePreOpen = True Then
                'Check for predata ticks and eliminate them
                Dim i As Integer
                ReDim Me.m_Ticks(Value.Length - 1)
                Dim j As Integer = -1
                For i = 0 To Value.Length - 1
                    If Not (Value(i).High = 0 AndAlso Value(i).Low = 0) Then
                        j = j + 1
                        Me.m_Ticks(j) = Value(i)
                    End If
                Next
                ReDim Preserve Me.m_Ticks(j)
                ' Both start points stay -1 unless the scan finds them.
                Me.m_iTDDataPt = -1
                Me.m_iIDDataPt = -1
                ' The first tick whose Interval is Nothing or "0" becomes m_iTDDataPt, and the
                ' scan then stops. Before that, the first "1" becomes m_iIDDataPt. For example,
                ' the intervals "1","1","0" give 0 and 2.
                For i = 0 To Me.m_Ticks.Length - 1
                    If Me.m_Ticks(i).Interval Is Nothing OrElse Me.m_Ticks(i).Interval = "0" Then
                        If Me.m_iTDDataPt = -1 Then
                            Me.m_iTDDataPt = i
                            Exit For
                        End If
                    ElseIf Me.m_iIDDataPt = -1 AndAlso Me.m_Ticks(i).Interval = "1" Then
                        Me.m_iIDDataPt = i
                    End If
                Next
            Else
                Me.m_Ticks = Value
                ' New data: ChkIDDataPts finds its intraday and today's start points afresh and
                ' the bars are grouped and placed afresh, as for a new token (a chart replaced
                ' under the same token may have held intraday ticks or daily bars before).
                Me.m_iTDDataPt = 0
                Me.m_iIDDataPt = 0
                ReDim Me.m_Ticks2Plot(-1)
                Me.m_i2PlotStart = 0
                Me.m_i2PlotStDtPt = 0
                Me.m_i2PlotEnd = 0
                Me.m_i2PlotEnDtPt = 0
            End If
        End Set
    End Property

    Public Property ChartPeriod() As mdlStruct.eChartPeriod
        Get
            Return Me.m_ChartPeriod
        End Get
        Set(ByVal Value As mdlStruct.eChartPeriod)
            ' OnChartPeriodChanged runs only when the value actually changes.
            If Value <> Me.m_ChartPeriod Then
                'Store Chart Period
                Me.m_ChartPeriod = Value
                OnChartPeriodChanged()
            End If
        End Set
    End Property
    Public Property ChartType() As mdlStruct.eChartType
        Get
            Return Me.m_ChartType
        End Get
        Set(ByVal Value As mdlStruct.eChartType)
            Me.m_ChartType = Value
        End Set
    End Property
    Public Property VolInPriceChart() As Boolean
        Get
            VolInPriceChart = Me.m_bVolInPriceChart
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bVolInPriceChart = Value
            Me.cmsOpt_VolInChart.Checked = Me.m_bVolInPriceChart
            ' The volume panel is shown only when the volume button is checked and volume is not
            ' drawn inside the price chart.
            Me.sptChart.Panel2Collapsed = Me.m_bVolInPriceChart OrElse Not Me.tsbVol.Checked
        End Set
    End Property

    Public Property IndexChart As Boolean
        Get
            Return Me.m_bIndexChart
        End Get
        Set(ByVal value As Boolean)
            Me.m_bIndexChart = value
            ' An index chart disables and unchecks the volume button. Turning the flag off enables
            ' the button again but leaves it unchecked.
            tsbVol.Enabled = Not (Me.m_bIndexChart)
            If Me.m_bIndexChart Then
                tsbVol.Checked = False
            End If
        End Set
    End Property

    Public Property ShowStudies() As Boolean
        Get
            ShowStudies = Me.m_bShowStudies
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bShowStudies = Value
        End Set
    End Property

    Public ReadOnly Property DisplayVolume() As Boolean
        Get
            ' Read from the toolbar button itself rather than a stored field.
            Return Me.tsbVol.Checked
        End Get
    End Property

    Public Property ShowGridLines() As Boolean
        Get
            Return Me.m_bShowGridLines
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bShowGridLines = Value
        End Set
    End Property

    Public Property ChartID() As Integer
        Get
            Return Me.m_iChartID
        End Get
        Set(ByVal Value As Integer)
            Me.m_iChartID = Value
        End Set
    End Property
    Public Property Token() As UInt32
        Get
            Return Me.m_iToken
        End Get
        Set(ByVal Value As UInt32)
            ' Only a new token resets state. ReDim to -1 leaves empty arrays, so checks such as
            ' m_Ticks.Length in the resize handler read 0. The first time, the canvas m_grStat is
            ' Nothing, so SetupCanvas runs; after that, ClearChartForm runs instead.
            If Me.m_iToken <> Value Then
                Me.m_iToken = Value
                Me.m_bDataDownloaded = False
                Me.m_objStrat = New clsStrat(Me.m_iToken)
                ReDim Me.m_Ticks(-1)
                ReDim Me.m_Ticks2Plot(-1)
                ReDim Me.m_PlotPoints(-1)
                If Me.m_grStat Is Nothing Then
                    SetupCanvas()
                Else
                    ClearChartForm()
                End If

                Me.m_iStartDataPoint = 0
                Me.m_i2PlotStart = 0
                Me.m_i2PlotStDtPt = 0
                Me.m_iEndDataPoint = 0
                Me.m_i2PlotEnd = 0
                Me.m_i2PlotEnDtPt = 0
            End If
        End Set
    End Property
    Public Property Symbol() As String
        Get
            Return Me.m_sSymbol
        End Get
        Set(ByVal Value As String)
            Me.m_sSymbol = Value
        End Set
    End Property

    Public Property DataDownloaded() As Boolean
        Get
            Return Me.m_bDataDownloaded
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bDataDownloaded = Value
            ' Shows the message with a count of 0, whatever value is assigned.
            DispMsg(0)
        End Set
    End Property

    Public Property AverageTradedPrice() As Single
        Get
            Return Me.m_ChartInfo.ATP
        End Get
        Set(ByVal Value As Single)
            Me.m_ChartInfo.ATP = Value
        End Set
    End Property
    Public Property PreviousClose() As Single
        Get
            Return Me.m_ChartInfo.PrevClose
        End Get
        Set(ByVal Value As Single)
            Me.m_ChartInfo.PrevClose = Value
        End Set
    End Property
    Public WriteOnly Property TotDataPkts() As Integer
        Set(ByVal Value As Integer)
            Me.m_TotDataPkts = Value
            ' Shows the total packet count as the pending message.
            DispMsg(Me.m_TotDataPkts)
        End Set
    End Property
    Public WriteOnly Property DataPktRecd() As Integer
        Set(ByVal Value As Integer)
            Me.m_DataPktRecd = Value
            ' Compares against the stored total, so TotDataPkts should be set first. If the total
            ' is still 0, the first packet marks the data as downloaded.
            Me.m_bDataDownloaded = (Me.m_DataPktRecd >= Me.m_TotDataPkts)
            ' With all data in, find where the intraday ticks and today's ticks start.
            If Me.m_bDataDownloaded AndAlso Me.m_Ticks.Length > 0 Then ChkIDDataPts()
            ' The message shows the packets still to come. For example, a total of 10 with 7
            ' received shows 3. Math.Max keeps the count at 0 when more arrive than expected, such
            ' as 12 of 10.
            DispMsg(Math.Max(Me.m_TotDataPkts - Me.m_DataPktRecd, 0))
        End Set
    End Property

    Public Property SaveSettingsOnClose() As Boolean
        Get
            Return Me.m_bSaveSettingsOnClose
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bSaveSettingsOnClose = Value
        End Set
    End Property

    Public Property AdvCharts() As Boolean
        Get
            Return Me.m_bAdvCharts
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bAdvCharts = Value
        End Set
    End Property
#End Region

#Region " Local Control ------------------------------------- "

    ''' <summary>
    ''' This has no Handles clause, so it runs only if it is attached with AddHandler.
    ''' </summary>
    Private Sub CloseButton1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmChart_ClientSizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ClientSizeChanged
        Try
            ' Redraws only when maximised and ticks are loaded; other size changes do not redraw
            ' here.
            If Me.WindowState = FormWindowState.Maximized AndAlso Me.m_Ticks.Length > 0 Then
                DrawChart(False, True)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmChart_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The indicators and drawing objects are always copied into the settings object. When
            ' SaveSettingsOnClose is False, sc stays an empty list, and SaveDefValToFile is still
            ' called with it.
            Dim sc As New ArrayList
            m_objChStgs.Ind = m_htInds
            m_objChStgs.DrawObjects = m_DrawObjs

            If Me.m_bSaveSettingsOnClose Then
                sc = GetCurrSettings()
            End If
            m_objChStgs.SaveDefValToFile(sc)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class
