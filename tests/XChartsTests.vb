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

            ' Moving a horizontal line drags it up or down only.
            oHoriz.MoveRelative(40, -50)
            Assert.Same(oHoriz, miHit.Invoke(frm, New Object() {10, 300}))
            Assert.Equal(canvas.Left, oHoriz.X1)
        Finally
            frm.Close()
            frm.Dispose()
        End Try
    End Sub

End Class
