Imports ClassLibrary
Imports GalneVex.Custom
Imports TechStudies

Public Class clsChartForm
    ''' <summary>
    ''' Charts are keyed by ChartID. Because the list is sorted, index order is ascending ID, which
    ''' is creation order.
    ''' </summary>
    Private m_ChartCol As New SortedList
    ''' <summary>
    ''' Chart IDs, most recently activated first. Element 0 is the current chart that CurrID,
    ''' Replace and AddScrip act on.
    ''' </summary>
    Private m_ChartStack As New ArrayList
    ''' <summary>
    ''' Only ever incremented, so an ID is never reused after its chart closes.
    ''' </summary>
    Private m_iLastChartID As Integer = 0

#Region " Events "
    Public Event ChangeActiveChart(ByVal iChartID As Integer)
    Public Event PlaceOrder(ByVal iToken As UInteger, ByVal OrderType As eOrderType, ByVal iQty As Integer, ByVal sngLimitPrice As Single)
#End Region

#Region " Properties "
    Default Public ReadOnly Property Item(ByVal Key As Integer) As xCharts.frmChart
        Get
            Return DirectCast(m_ChartCol(Key), xCharts.frmChart)
        End Get
    End Property

    ''' <summary>
    ''' The index is a position in ascending-ID order, not an ID.
    ''' </summary>
    Public ReadOnly Property ItembyIndex(ByVal iIndex As Integer) As xCharts.frmChart
        Get
            Return DirectCast(m_ChartCol(m_ChartCol.GetKey(iIndex)), xCharts.frmChart)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_ChartCol.Count
        End Get
    End Property

    ''' <summary>
    ''' Throws when no charts are open, because element 0 of an empty ArrayList is out of range.
    ''' </summary>
    Public ReadOnly Property CurrID() As Integer
        Get
            Return m_ChartStack(0)
        End Get
    End Property
#End Region

#Region " Public Functions "
    ''' <summary>
    ''' Creates the chart and routes its buy, sell and scrip-change events through this class. Add
    ''' then gives it an ID and puts it on top of the stack. Errors are rethrown with the same
    ''' message and the original's inner exception.
    ''' </summary>
    Public Function CreateNewChart(ByVal iTokenNo As UInteger, ByVal rect As Rectangle, _
                                    Optional ByVal bAdvCharts As Boolean = False) As xCharts.frmChart
        Try
            Dim objChart As New xCharts.frmChart(gblVar.UserID, iTokenNo, rect)
            AddHandler objChart.PlaceBuyOrd, AddressOf PlaceBuyOrd
            AddHandler objChart.PlaceSellOrd, AddressOf PlaceSellOrd
            AddHandler objChart.ChangeScrip, AddressOf ChangeScrip
            objChart.AdvCharts = bAdvCharts
            objChart.Token = iTokenNo
            objChart.Name = "frmChart"
            Add(objChart)
            Return objChart
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function

    ''' <summary>
    ''' Numbers the chart, stores it and makes it current. The Disposed and Activated handlers keep
    ''' the collection and the stack in step with the open windows.
    ''' </summary>
    Public Sub Add(ByVal objChart As xCharts.frmChart)
        Try
            m_iLastChartID += 1
            objChart.ChartID = m_iLastChartID
            m_ChartCol.Add(m_iLastChartID, objChart)
            m_ChartStack.Insert(0, m_iLastChartID)
            AddHandler objChart.Disposed, AddressOf ChartDisposed
            AddHandler objChart.Activated, AddressOf ChartActivated
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the current chart and every other chart on its old token to iNewToken, and marks only
    ''' the others for reload. Example: charts 1, 2 and 3 are on tokens 500, 500 and 700, with chart
    ''' 2 current. Replace(900) returns chart 2 then chart 1, both now on 900, and leaves chart 3
    ''' alone. The current chart is always first in the result.
    ''' </summary>
    Public Shadows Function Replace(ByVal iNewToken As UInteger) As xCharts.frmChart()
        Try
            Dim iID As Integer = m_ChartStack(0)
            Dim objCharts() As xCharts.frmChart = {Me(iID)}

            ' Make sure to change all charts of the selected scrip
            Dim iOrgToken As UInteger = objCharts(0).Token
            Me(iID).Token = iNewToken

            For Each oEntry As DictionaryEntry In m_ChartCol
                If CInt(oEntry.Key) <> iID Then
                    Dim objChart As xCharts.frmChart = DirectCast(oEntry.Value, xCharts.frmChart)
                    If objChart.Token = iOrgToken Then
                        objChart.Token = iNewToken
                        objChart.DataDownloaded = False
                        ' Grows the array by one slot per match, so its length equals the number
                        ' of charts returned.
                        ReDim Preserve objCharts(objCharts.Length)
                        objCharts(objCharts.Length - 1) = objChart
                    End If
                End If
            Next

            Return objCharts
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function

    ''' <summary>
    ''' Returns every chart on iToken in ascending-ID order, or an empty array when none match.
    ''' </summary>
    Public Function GetCharts(ByVal iToken As UInteger) As xCharts.frmChart()
        Try
            Dim objCharts() As xCharts.frmChart = {}

            For Each oEntry As DictionaryEntry In m_ChartCol
                If DirectCast(oEntry.Value, xCharts.frmChart).Token = iToken Then
                    ReDim Preserve objCharts(objCharts.Length)
                    objCharts(objCharts.Length - 1) = DirectCast(oEntry.Value, xCharts.frmChart)
                End If
            Next

            Return objCharts
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function
#End Region

#Region " Chart Event Handlers "
    ''' <summary>
    ''' Removes a closed chart from both lists and announces the next chart on the stack as active.
    ''' Nothing is raised when the last chart closes.
    ''' </summary>
    Private Sub ChartDisposed(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim objChart As xCharts.frmChart = DirectCast(sender, xCharts.frmChart)
            Dim iID As Integer = objChart.ChartID

            m_ChartCol.Remove(iID)
            m_ChartStack.Remove(iID)

            ' Send a reference to the chartform at the top of the stack
            If m_ChartStack.Count > 0 Then RaiseEvent ChangeActiveChart(m_ChartStack(0))
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    Private Sub ChartActivated(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim objChart As xCharts.frmChart = DirectCast(sender, xCharts.frmChart)
            GetToTopOfStack(objChart)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Raises ChangeActiveChart only when the chart was below the top. A chart already on top
    ''' (index 0) or missing from the stack (-1) causes no event.
    ''' </summary>
    Private Sub GetToTopOfStack(ByVal oChart As xCharts.frmChart)
        Try
            Dim iID As Integer = oChart.ChartID
            If m_ChartStack.IndexOf(iID) > 0 Then
                m_ChartStack.Remove(iID)
                m_ChartStack.Insert(0, iID)
                RaiseEvent ChangeActiveChart(m_ChartStack(0))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Buy and sell clicks from any chart become one PlaceOrder event, told apart by its order
    ''' type.
    ''' </summary>
    Private Sub PlaceBuyOrd(ByVal iToken As UInteger, ByVal iQty As Integer, ByVal sngLimitPrice As Single)
        RaiseEvent PlaceOrder(iToken, eOrderType.Buy, iQty, sngLimitPrice)
    End Sub

    Private Sub PlaceSellOrd(ByVal iToken As UInteger, ByVal iQty As Integer, ByVal sngLimitPrice As Single)
        RaiseEvent PlaceOrder(iToken, eOrderType.Sell, iQty, sngLimitPrice)
    End Sub

    ''' <summary>
    ''' One scrip selector is shared by all charts. It is rebuilt only after it has been closed.
    ''' </summary>
    Private WithEvents m_ofrmSelScrip As frmSelScrip

    ''' <summary>
    ''' The clicked chart is made current first, because AddScrip later acts on the top of the
    ''' stack. The selector opens on the segment of the chart's present token and stores the chart's
    ''' window handle.
    ''' </summary>
    Private Sub ChangeScrip(ByVal sender As Object)
        Try
            Dim oChart As xCharts.frmChart = DirectCast(sender, xCharts.frmChart)
            GetToTopOfStack(oChart)
            Dim objSegment As ExchSegment = g_objScripMaster.GetSegment(oChart.Token)

            If m_ofrmSelScrip Is Nothing OrElse m_ofrmSelScrip.IsDisposed Then
                m_ofrmSelScrip = New frmSelScrip(New Rectangle(0, 0, 0, 0), -1)
            End If

            With m_ofrmSelScrip
                .ChartWndHandle = oChart.Handle
                .Segment = objSegment
                .MdiParent = oChart.MdiParent
                .ShowInTaskbar = False
                .BringToFront()
                .Show()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the handle stored when the selector opened, so AddScrip can tell whether the top
    ''' chart is the one that asked.
    ''' </summary>
    Private Sub m_ofrmSelScrip_AddScrip(ByVal sender As Object, ByVal iToken As UInteger, ByVal iRowID As Integer) Handles m_ofrmSelScrip.AddScrip
        Try
            AddScrip(m_ofrmSelScrip.ChartWndHandle, iToken)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tick and BTICK periods read from the tick cache; all other periods read from the end-of-day
    ''' cache. A cache miss sends a request instead of drawing.
    ''' </summary>
    Private Sub AddScrip(ByVal Handle As IntPtr, ByVal iToken As UInteger)
        Try
            Dim iID As Integer = m_ChartStack(0)
            Dim objChart As xCharts.frmChart = Me(iID)
            Dim bDataNeeded As Boolean = False
            Dim structTickData() As mdlStruct.TickData = {}

            If objChart.ChartPeriod <> mdlStruct.eChartPeriod.tick AndAlso objChart.ChartPeriod <> mdlStruct.eChartPeriod.BTICK Then
                If g_htEoDData.Contains(iToken) Then
                    structTickData = EoDData2ChartData(g_htEoDData(iToken))
                Else
                    RequestEoDData(iToken, 0, 0)
                    bDataNeeded = True
                End If
            Else
                If g_htTickData.Contains(iToken) Then
                    structTickData = TickData2ChartData(g_htTickData(iToken))
                Else
                    RequestTickData(iToken, 0, 0)
                    bDataNeeded = True
                End If
            End If

            ' With cached data, the chart is retargeted and redrawn at once over the whole series,
            ' from point 0 to the last tick. An empty series gives an end point of -1.
            If bDataNeeded = False Then
                With objChart
                    Dim strSymbol As String = g_objScripMaster.GetSymbol(iToken, "L")
                    .Token = iToken
                    .Symbol = strSymbol
                    .Text = CStr(iToken) & "-" & strSymbol
                    .Show()
                    .Focus()
                    .Ticks = structTickData
                    If .ChartPeriod = mdlStruct.eChartPeriod.EndOfDay Then
                        ' Daily bars go in as in RequestEoDData's reply (ProcessEoD).
                        .TotDataPkts = 1
                        .DataPktRecd = 1
                    Else
                        .DataDownloaded = True
                    End If
                    .StartDataPoint = 0
                    .EndDataPoint = .Ticks.Length - 1
                    .DrawChart(False, True)
                    .BringToFront()
                    .Show()
                End With
            Else
                ' Data is still to come, so the chart is only renamed. This happens only when the
                ' top chart is the window that opened the selector; otherwise only the request has
                ' been sent.
                With objChart
                    If .Handle = Handle Then
                        Dim strSymbol As String = g_objScripMaster.GetSymbol(iToken, "L")
                        .Token = iToken
                        .Symbol = strSymbol
                        .Text = CStr(iToken) & "-" & strSymbol
                        .Show()
                        .Focus()
                    End If
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region
End Class
