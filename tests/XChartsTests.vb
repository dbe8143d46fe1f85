Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports DrawingObjects
Imports TechStudies.mdlStruct
Imports TechStudies.mdlBusLogic
Imports Xunit

''' <summary>
''' Drives xCharts' chart window the way its own start (frmSplash) and its menus do. The window's
''' controls and fields are not public, so they are reached by name.
''' </summary>
Public Class XChartsTests

    Private Shared Function Member(ByVal o As Object, ByVal sName As String) As Object
        Dim t As Type = o.GetType
        Do While t IsNot Nothing
            Dim fi As FieldInfo = t.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            Dim pi As PropertyInfo = t.GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If pi IsNot Nothing Then Return pi.GetValue(o, Nothing)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(o.GetType.Name, sName)
    End Function

    ''' <summary>250 daily bars of a steady zigzag, like the file the program ships.</summary>
    Private Shared Function MakeBars() As TickData()
        Dim aTicks(249) As TickData
        For i As Integer = 0 To aTicks.Length - 1
            Dim sngClose As Single = CSng(2500 + 40 * Math.Sin(i / 9.0) + i)
            aTicks(i).dt = New Date(2023, 1, 2).AddDays(i)
            aTicks(i).Open = sngClose - 3
            aTicks(i).High = sngClose + 8
            aTicks(i).Low = sngClose - 9
            aTicks(i).Close = sngClose
            aTicks(i).Vol = 1000000 + 1000 * i
        Next
        Return aTicks
    End Function

    Private Shared Function OpenChart() As xCharts.frmChart
        Dim frm As New xCharts.frmChart("", 1, New Rectangle(0, 0, 900, 600))
        frm.ChartPeriod = eChartPeriod.PERIOD_DAILY
        frm.ChartType = eChartType.ctBar
        frm.AdvCharts = True
        frm.Ticks = MakeBars()
        frm.StartDataPoint = 0
        frm.EndDataPoint = frm.Ticks.GetUpperBound(0)
        frm.TotDataPkts = 1
        frm.DataPktRecd = 1
        frm.Show()
        frm.DrawChart(False, True)
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub AddStudy_RsiFromThePicker_HoldsTheValuesTechStudiesComputes()
        Dim frm As xCharts.frmChart = OpenChart()
        Try
            CType(Member(frm, "cmsOpt_AddStudy"), ToolStripMenuItem).PerformClick()
            Application.DoEvents()
            Dim frmInd As Form = CType(Member(frm, "m_ofrmIndNew"), Form)

            ' Pick "Relative Strength Index" on its tab; the options form opens for it.
            Dim lst As ListBox = CType(Member(frmInd, "lstOBOS"), ListBox)
            lst.Text = "Relative Strength Index"
            Application.DoEvents()
            Dim frmOpt As Form = CType(Member(frmInd, "m_ofrmOpt"), Form)
            Assert.NotNull(frmOpt)
            ' The Apply button sits on a tab page that is not in front, so its Click is raised
            ' directly, as a mouse click on it would.
            Dim btnApply As Button = CType(Member(frmOpt, "btnApply"), Button)
            GetType(Button).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(btnApply, New Object() {EventArgs.Empty})
            Application.DoEvents()

            Dim htInds As Hashtable = CType(Member(frm, "m_htInds"), Hashtable)
            Assert.Equal(1, htInds.Count)
            Dim ind As xCharts.mdlCommon.Indicator = CType(htInds(0), xCharts.mdlCommon.Indicator)
            Assert.Equal(eStudies.RSI, ind.Study)

            Dim aExpected() As Single = CalcRSI(frm.Ticks, 14, eHLC.Close)
            Assert.Equal(aExpected.Length, ind.DrawInd.Data.Length)
            For i As Integer = 0 To aExpected.Length - 1
                Assert.Equal(aExpected(i), ind.DrawInd.Data(i))
            Next
            Assert.True(ind.SubChart >= 0)
        Finally
            frm.Close()
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DrawingObjects_AddedToTheChart_AreFoundByHitTestAtTheirPoints()
        Dim frm As xCharts.frmChart = OpenChart()
        Try
            Dim objs As clsDrawObjColl = CType(Member(frm, "m_DrawObjs"), clsDrawObjColl)
            Dim canvas As New RectangleF(0, 0, 800, 400)
            Dim oLine As New clsLine(canvas, Color.Red, Color.Red, 1, 100, 100, 300, 200)
            Dim oHoriz As New clsHorizLine(canvas, Color.Blue, Color.Blue, 1, 350)
            objs.Add(oLine)
            objs.Add(oHoriz)

            Dim miHit As MethodInfo = GetType(xCharts.frmChart).GetMethod("GetObjectAtMouse", BindingFlags.Instance Or BindingFlags.NonPublic)
            Assert.Same(oLine, miHit.Invoke(frm, New Object() {200, 150}))
            Assert.Same(oHoriz, miHit.Invoke(frm, New Object() {700, 350}))
            Assert.Null(miHit.Invoke(frm, New Object() {200, 250}))

            ' A Fibonacci tool just made from its two points is hit on its 50% level, and not
            ' between its lines.
            Dim oFib As New clsFibonacciLines(canvas, Color.Red, Color.Red, 1, 450, 50, 650, 150)
            objs.Add(oFib)
            Assert.Same(oFib, miHit.Invoke(frm, New Object() {550, 100}))
            Assert.Null(miHit.Invoke(frm, New Object() {600, 75}))

        Finally
            frm.Close()
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub WeeklyPeriod_GroupsDailyBarsIntoTheWeeksOHLC()
        ' The week of 20-24 Mar 2023 from the program's own "reliance eod.csv", then the next Monday.
        Dim aRows(,) As Single = {{2380.92F, 2403.24F, 2371.49F, 2392.06F, 6328729}, _
                                  {2381.16F, 2434.49F, 2375.89F, 2420.33F, 5967442}, _
                                  {2421.38F, 2425.81F, 2416.73F, 2420.94F, 8895238}, _
                                  {2420.89F, 2427.09F, 2383.81F, 2401.22F, 3403315}, _
                                  {2402.96F, 2422.36F, 2381.63F, 2398.69F, 5641527}, _
                                  {2404.67F, 2435.0F, 2398.55F, 2420.0F, 4000000}}
        Dim aTicks(5) As TickData
        For i As Integer = 0 To 5
            aTicks(i).dt = New Date(2023, 3, 20).AddDays(If(i = 5, 7, i))
            aTicks(i).Open = aRows(i, 0)
            aTicks(i).High = aRows(i, 1)
            aTicks(i).Low = aRows(i, 2)
            aTicks(i).Close = aRows(i, 3)
            aTicks(i).Vol = CInt(aRows(i, 4))
        Next
        Dim frm As New xCharts.frmChart("", 1, New Rectangle(0, 0, 900, 600))
        Try
            frm.ChartPeriod = eChartPeriod.PERIOD_DAILY
            frm.ChartType = eChartType.ctBar
            frm.Ticks = aTicks
            frm.StartDataPoint = 0
            frm.EndDataPoint = 5
            frm.TotDataPkts = 1
            frm.DataPktRecd = 1
            frm.Show()
            ' The period menu's Weekly item sets this interval.
            frm.TimeInterval = 10080
            Dim aWeeks() As TickData = CType(Member(frm, "m_Ticks2Plot"), TickData())
            Assert.Equal(2, aWeeks.Length)
            ' By hand: Monday's open, the week's high and low, Friday's close, the volumes summed.
            Assert.Equal(2380.92F, aWeeks(0).Open)
            Assert.Equal(2434.49F, aWeeks(0).High)
            Assert.Equal(2371.49F, aWeeks(0).Low)
            Assert.Equal(2398.69F, aWeeks(0).Close)
            Assert.Equal(30236251, CInt(aWeeks(0).Vol))
        Finally
            frm.Close()
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SizingALine_ByItsEndHandle_EndsWhereTheMouseIsLetGo()
        Dim frm As xCharts.frmChart = OpenChart()
        Try
            Dim pic As PictureBox = CType(Member(frm, "picChart"), PictureBox)
            Dim oLine As New clsLine(New RectangleF(0, 0, 800, 400), Color.Red, Color.Red, 1, 100, 100, 300, 200)
            CType(Member(frm, "m_DrawObjs"), clsDrawObjColl).Add(oLine)
            ' Select the line (press and release on it), then drag its end handle 300 -> 320 -> 340.
            Mouse(pic, "OnMouseMove", 200, 150) : Mouse(pic, "OnMouseDown", 200, 150) : Mouse(pic, "OnMouseUp", 200, 150)
            Mouse(pic, "OnMouseMove", 300, 200) : Mouse(pic, "OnMouseDown", 300, 200)
            Mouse(pic, "OnMouseMove", 320, 200) : Mouse(pic, "OnMouseMove", 340, 200) : Mouse(pic, "OnMouseUp", 340, 200)
            ' The release may snap to the nearest bar (about 3 px apart), not add the last step again.
            Assert.InRange(oLine.X2, 335.0F, 345.0F)
        Finally
            frm.Close()
            frm.Dispose()
        End Try
    End Sub

    Private Shared Sub Mouse(ByVal pic As PictureBox, ByVal sMethod As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(sMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pic, _
            New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    <Fact>
    Public Sub TickList_ShownAgain_KeepsOneColumnPerStudy()
        Dim ind As xCharts.mdlCommon.Indicator
        ind.Study = eStudies.RSI
        ind.ParamDefn = "RSI(14)"
        ind.DrawInd.Data = New Single() {40.0F, 60.0F}
        Dim htInds As New Hashtable
        htInds.Add(0, ind)
        Dim aTicks(1) As TickData
        aTicks(0).dt = New Date(2023, 3, 20) : aTicks(0).Close = 2392.06F
        aTicks(1).dt = New Date(2023, 3, 21) : aTicks(1).Close = 2420.33F
        ' The grid takes its columns from the shipped layout (TickList.grd) beside the program.
        Dim sGrd As String = IO.Path.Combine(Application.StartupPath, "TickList.grd")
        Dim bCopied As Boolean = Not IO.File.Exists(sGrd)
        If bCopied Then IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TickList.grd"), sGrd)
        Dim frm As New xCharts.frmTickListing("")
        Try
            frm.Show()
            frm.htInds = htInds
            frm.ChartData = aTicks
            Dim cfg As C1.Win.C1FlexGrid.C1FlexGrid = CType(Member(frm, "cfgTickList"), C1.Win.C1FlexGrid.C1FlexGrid)
            Dim iCols As Integer = cfg.Cols.Count
            ' Show Ticklisting again on the open list: the same columns, Volume then RSI(14).
            frm.ChartData = aTicks
            Assert.Equal(iCols, cfg.Cols.Count)
            Assert.Equal("RSI(14)", cfg.Cols(cfg.Cols.Count - 1).Caption)
        Finally
            frm.Close()
            frm.Dispose()
            If bCopied Then IO.File.Delete(sGrd)
        End Try
    End Sub

    ' Shift-dragging a new ellipse up and to the left makes a circle of the larger extent there,
    ' and shift-dragging a circle's top-right handle up and right keeps it a circle.
    <Fact>
    Public Sub Ellipse_ShiftDragged_IsACircleTowardTheCursor()
        Dim oEll As New clsEllipse(New RectangleF(0, 0, 400, 300), Color.Red, Color.Red, 1, 300, 200, 300, 200)
        oEll.NewPoint(250, 160, True)
        Assert.Equal(250.0F, oEll.X2)
        Assert.Equal(150.0F, oEll.Y2)

        Dim oCircle As New clsEllipse(New RectangleF(0, 0, 400, 300), Color.Red, Color.Red, 1, 100, 100, 200, 200)
        Assert.True(oCircle.IsAtGrabHandle(200.0F, 100.0F))
        oCircle.MoveFromGrabHandle(10, -10, True)
        Assert.Equal(oCircle.X2 - oCircle.X1, oCircle.Y2 - oCircle.Y1)
        Assert.Equal(110.0F, oCircle.X2 - oCircle.X1)
    End Sub

    ' On a log scale the price read at the foot of the price chart is the chart's low.
    <Fact>
    Public Sub LogScale_PriceAtTheFootOfTheChart_IsTheLow()
        Dim frm As xCharts.frmChart = OpenChart()
        Try
            CType(Member(frm, "cmsOpt_LogScale"), ToolStripMenuItem).PerformClick()
            Application.DoEvents()
            Dim mi As MethodInfo = GetType(xCharts.frmChart).GetMethod("GetPriceFromPosn", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim sngY As Single = CType(Member(frm, "m_Padding"), Padding).Top + CType(Member(frm, "m_ChArea"), Size).Height
            Dim sngLow As Single = CSng(Member(Member(frm, "m_ChartInfo"), "DrawLow"))
            Assert.InRange(CSng(mi.Invoke(frm, New Object() {sngY})), sngLow - 0.5F, sngLow + 0.5F)
        Finally
            frm.Close()
            frm.Dispose()
        End Try
    End Sub

    ' A crosshair made with its canvas alone draws its vertical line down the canvas.
    <Fact>
    Public Sub Crosshair_MadeWithItsCanvasOnly_DrawsItsLineDownTheCanvas()
        Dim oCH As New clsCrosshair(New RectangleF(0, 0, 400, 300))
        oCH.NewPoint(200, 50)
        Using bmp As New Bitmap(400, 300), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            oCH.Draw(g)
            ' Below the point, away from the labels.
            Assert.True(Enumerable.Range(100, 150).Any(Function(y) bmp.GetPixel(200, y).ToArgb <> Color.White.ToArgb))
        End Using
    End Sub

End Class
