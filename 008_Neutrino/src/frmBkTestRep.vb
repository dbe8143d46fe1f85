Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Back-test report of one scrip: the download progress while the ticks arrive, then the ticks
''' rolled up into bars of the requested interval (BkTestDet in g_htBkTestIDs) with the studies
''' the test was asked for.
''' </summary>
Public Class frmBkTestRep

    ''' <summary>
    ''' Caption text for the form, kept as set; Nothing is stored as an empty string.
    ''' </summary>
    Private m_sSymbol As String = String.Empty
    ''' <summary>
    ''' Packet counts reported by the downloader; ShowProgress reads both, so either setter can run
    ''' first.
    ''' </summary>
    Private m_iTotDataPkts As Integer
    Private m_iDataPktRecd As Integer
    ''' <summary>
    ''' Bars built by the last PopData; the studies are calculated on this list, and AddBar reads
    ''' its last entry for the change column.
    ''' </summary>
    Private m_alBars As New List(Of TechStudies.mdlStruct.TickData)

    ''' <summary>
    ''' Delegates used to move calls from other threads onto the form's UI thread.
    ''' </summary>
    Private Delegate Sub dgPopData(ByVal alTicks As ArrayList, ByVal iBkTestID As Integer)
    Private Delegate Sub dgShowProgress()

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objForm As New FormSettings.clsFormSettings
        With objForm
            .ParentForm = Me
            .FormName = Me.Name
            .Location = rect.Location
            ' The requested size is for the whole window, so the border (window size minus client
            ' size) is subtracted to get the client size.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            .UserId = gblVar.UserID
        End With
        Dim objGrid As New GridSettings.clsGridSettings
        With objGrid
            .ParentForm = Me
            .GridName = "BkTestBars"
            .Grid = Me.cfgBars
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
        End With
    End Sub

    Public Property Symbol() As String
        Get
            Return m_sSymbol
        End Get
        Set(ByVal value As String)
            ' Concatenating with "" turns Nothing into an empty string.
            m_sSymbol = value & ""
            Me.Text = "Back Test - " & m_sSymbol
        End Set
    End Property

    Public WriteOnly Property TotDataPkts() As Integer
        Set(ByVal value As Integer)
            m_iTotDataPkts = value
            ShowProgress()
        End Set
    End Property

    Public WriteOnly Property DataPktRecd() As Integer
        Set(ByVal value As Integer)
            m_iDataPktRecd = value
            ShowProgress()
        End Set
    End Property

    Private Sub ShowProgress()
        Try
            If Me.InvokeRequired Then
                ' The call returns at once, and ShowProgress runs again later on the UI thread
                ' with whatever counts are set by then.
                Me.BeginInvoke(New dgShowProgress(AddressOf ShowProgress))
                Exit Sub
            End If
            ' The maximum is never below 1, and the value is clamped to it; for example, a total
            ' of 0 with 3 packets received shows a full bar of 1 of 1.
            prgDownload.Maximum = Math.Max(m_iTotDataPkts, 1)
            prgDownload.Value = Math.Min(m_iDataPktRecd, prgDownload.Maximum)
            lblStatus.Text = "Downloading ticks: " & m_iDataPktRecd & " of " & m_iTotDataPkts & " packets"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' alTicks holds Tick_Data in time order. An interval of 0 lists each record as it came.
    ''' </summary>
    Public Sub PopData(ByVal alTicks As ArrayList, ByVal iBkTestID As Integer)
        Try
            If Me.InvokeRequired Then
                ' Invoke waits, so the caller is blocked until the grid is filled.
                Me.Invoke(New dgPopData(AddressOf PopData), alTicks, iBkTestID)
                Exit Sub
            End If
            Dim iInterval As Integer = 0
            Dim stDet As New BkTestDet
            lstStudies.Items.Clear()
            ' An unknown test ID keeps interval 0 and an empty BkTestDet, so every tick becomes
            ' its own bar and no studies are added.
            If g_htBkTestIDs IsNot Nothing AndAlso g_htBkTestIDs.Contains(iBkTestID) Then
                stDet = CType(g_htBkTestIDs(iBkTestID), BkTestDet)
                iInterval = stDet.Interval
            End If
            m_alBars.Clear()
            ' The fixed header rows stay. Column count is cut back to end at Chg, which drops
            ' study columns left by an earlier call.
            cfgBars.Rows.Count = cfgBars.Rows.Fixed
            cfgBars.Cols.Count = cfgBars.Cols("Chg").Index + 1
            Dim dtSlot As Date = Date.MinValue
            Dim sngO, sngH, sngL, sngC As Single, lVol As Long
            For Each o As Object In alTicks
                If Not TypeOf o Is Tick_Data Then Continue For
                Dim stT As Tick_Data = CType(o, Tick_Data)
                Dim dtThis As Date = stT.LastTime
                ' The time is floored to the start of its slot; for example, with 5 minutes,
                ' 10:07:30 is 607.5 minutes, floored to 121 slots, giving 10:05.
                If iInterval > 0 Then dtThis = dtThis.Date.AddMinutes(Math.Floor(dtThis.TimeOfDay.TotalMinutes / iInterval) * iInterval)
                ' A bar closes when the slot changes; with interval 0 this happens on every
                ' record.
                If iInterval <= 0 OrElse dtThis <> dtSlot Then
                    If dtSlot <> Date.MinValue Then AddBar(dtSlot, sngO, sngH, sngL, sngC, lVol)
                    dtSlot = dtThis
                    ' A zero Open or Low from the tick falls back to Close. Vol resets to 0 here,
                    ' and the lines below then add this tick's quantity.
                    sngO = If(stT.Open > 0, stT.Open, stT.Close) : sngH = Math.Max(stT.High, stT.Close) : sngL = If(stT.Low > 0, Math.Min(stT.Low, stT.Close), stT.Close) : lVol = 0
                End If
                sngH = Math.Max(sngH, stT.Close)
                sngL = Math.Min(sngL, stT.Close)
                sngC = stT.Close
                lVol += stT.LastQty
            Next
            ' The last open bar is flushed after the loop; no ticks means no bars.
            If dtSlot <> Date.MinValue Then AddBar(dtSlot, sngO, sngH, sngL, sngC, lVol)
            ' Each study is computed on the bars and gets a column of its values.
            If stDet.IndDet IsNot Nothing Then
                For Each stInd As xCharts.mdlCommon.Indicator In stDet.IndDet
                    lstStudies.Items.Add(If(String.IsNullOrEmpty(stInd.ParamDefn), stInd.Study.ToString, stInd.ParamDefn))
                    Dim stCalc As xCharts.mdlCommon.Indicator = xCharts.mdlCommon.CalcStudy(m_alBars.ToArray, stInd)
                    Dim oCol As C1.Win.C1FlexGrid.Column = cfgBars.Cols.Add()
                    oCol.Caption = CStr(lstStudies.Items(lstStudies.Items.Count - 1))
                    oCol.Width = 90
                    For i As Integer = 0 To m_alBars.Count - 1
                        Dim sngVal As Single = 0
                        ' The single-series result is used first, then the first column of the
                        ' multi-series result; bars without a value show 0.00.
                        If stCalc.DrawInd.HasData AndAlso stCalc.DrawInd.Data IsNot Nothing AndAlso i < stCalc.DrawInd.Data.Length Then
                            sngVal = stCalc.DrawInd.Data(i)
                        ElseIf stCalc.DrawInds.HasData AndAlso i <= stCalc.DrawInds.Data.GetUpperBound(0) Then
                            sngVal = stCalc.DrawInds.Data(i, 0)
                        End If
                        cfgBars(cfgBars.Rows.Fixed + i, oCol.Index) = sngVal.ToString("0.00")
                    Next
                Next
            End If
            ' The bar is shown full once processing ends, whatever packet count was last reported.
            prgDownload.Value = prgDownload.Maximum
            lblStatus.Text = alTicks.Count & " ticks, " & m_alBars.Count & " bars" & If(iInterval > 0, " of " & iInterval & " min", "")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AddBar(ByVal dt As Date, ByVal sngO As Single, ByVal sngH As Single, ByVal sngL As Single, ByVal sngC As Single, ByVal lVol As Long)
        Dim stBar As New TechStudies.mdlStruct.TickData
        stBar.dt = dt : stBar.Open = sngO : stBar.High = sngH : stBar.Low = sngL : stBar.Close = sngC : stBar.Vol = lVol : stBar.Interval = "1"
        Dim sngChg As Single = 0
        ' The change is worked out from the previous bar's close before this bar is added; the
        ' first bar gets 0.
        If m_alBars.Count > 0 Then sngChg = sngC - m_alBars(m_alBars.Count - 1).Close
        m_alBars.Add(stBar)
        Dim oRow As C1.Win.C1FlexGrid.Row = cfgBars.Rows.Add()
        oRow("Time") = dt.ToString("dd-MMM-yy HH:mm") : oRow("Open") = sngO.ToString("0.00") : oRow("High") = sngH.ToString("0.00")
        oRow("Low") = sngL.ToString("0.00") : oRow("Close") = sngC.ToString("0.00") : oRow("Vol") = lVol.ToString : oRow("Chg") = sngChg.ToString("0.00")
    End Sub

End Class
