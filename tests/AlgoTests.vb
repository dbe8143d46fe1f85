Imports System.Reflection
Imports System.Windows.Forms
Imports GalneVex.Custom
Imports TechStudies.mdlStruct
Imports Xunit

''' <summary>
''' An algo defined in ATS > Definitions, run by clsAlgo on the ticks the broadcast hands it.
''' The windows' controls are not public, so they are reached by name.
''' </summary>
<Collection("Neutrino start")>
Public Class AlgoTests

    Private Shared Function Member(ByVal o As Object, ByVal sName As String) As Object
        Dim fi As FieldInfo = o.GetType.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If fi IsNot Nothing Then Return fi.GetValue(o)
        Return o.GetType.GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o, Nothing)
    End Function

    ''' <summary>Clicks a criterion button of the definition and fills the criteria window.</summary>
    Private Shared Sub AddCrit(ByVal frm As Neutrino.frmAlgoDefn, ByVal sButton As String, ByVal sStudy As String, ByVal sParams As String,
                               ByVal sStudy1 As String, ByVal sParams1 As String, ByVal iSignal As Integer, ByVal sN As String)
        frm.GetType.GetMethod("btnAlgoC_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {Member(frm, sButton), EventArgs.Empty})
        Dim frmCrit As Form = CType(Member(frm, "m_ofrmAlgoCrit"), Form)
        CType(Member(frmCrit, "cmbStudy"), ComboBox).SelectedItem = sStudy
        CType(Member(frmCrit, "txtParams"), TextBox).Text = sParams
        If sStudy1 IsNot Nothing Then CType(Member(frmCrit, "cmbStudy1"), ComboBox).SelectedItem = sStudy1
        If sParams1 IsNot Nothing Then CType(Member(frmCrit, "txtParams1"), TextBox).Text = sParams1
        Dim cmbSignal As ComboBox = CType(Member(frmCrit, "cmbSignal"), ComboBox)
        For Each p As ClassLibrary.clsValDescPair In cmbSignal.Items
            If CInt(p.Value) = iSignal Then cmbSignal.SelectedItem = p
        Next
        CType(Member(frmCrit, "txtN"), TextBox).Text = sN
        CType(Member(frmCrit, "btnOK"), Button).PerformClick()
    End Sub

    ''' <summary>Closes falling by 1 a bar, then the last one as given.</summary>
    Private Shared Function Ticks(ByVal sngLast As Single) As TickData()
        Dim aTicks(20) As TickData
        For i As Integer = 0 To 19
            aTicks(i).dt = New Date(2026, 12, 15, 9, 15, 0).AddMinutes(i)
            aTicks(i).Close = 100 - i : aTicks(i).Open = aTicks(i).Close : aTicks(i).High = aTicks(i).Close : aTicks(i).Low = aTicks(i).Close
        Next
        aTicks(20).dt = aTicks(19).dt.AddMinutes(1)
        aTicks(20).Close = sngLast : aTicks(20).Open = sngLast : aTicks(20).High = sngLast : aTicks(20).Low = sngLast
        Return aTicks
    End Function

    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    ' The windows are made on the program's window thread, as ATS > Definitions makes them.
    <Fact>
    Public Sub AlgoDefinedWithSMACrossAndRSILevel_MatchesOnlyWhenBothHold()
        m_oSession.LogIn()
        NeutrinoSession.OnUI(Function() DefineAndRun())
    End Sub

    Private Shared Function DefineAndRun() As Boolean
        Dim frm As New Neutrino.frmAlgoDefn
        Try
            frm.Show()
            ' SMA(2) crosses SMA(4) from below AND RSI(3) is above 50, on the Initiate Long tab.
            AddCrit(frm, "btnMAAlgoC", "SMA", "SMA(2)", "SMA", "SMA(4)", xCharts.mdlCommon.cMA1COBlw, "")
            CType(Member(frm, "btnAND"), Button).PerformClick()
            AddCrit(frm, "btnIndAlgoC", "RSI", "RSI(3)", Nothing, Nothing, xCharts.mdlCommon.cIndAbv, "50")
            Dim alLong As ArrayList = CType(frm.GetType.GetMethod("Tpg2al", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing), ArrayList)
            Assert.Equal(3, alLong.Count)

            Dim aAlgo(5) As ArrayList
            aAlgo(0) = alLong
            Dim objAlgo As New Neutrino.clsAlgo(New xCharts.mdlCommon.AlgoToRun With {.MaxQty = 1, .atMkt = True}, aAlgo, 1)
            objAlgo.Tokens = New UInteger() {3045}
            objAlgo.StartStrat()
            objAlgo.Active = True
            Dim iOrders As Integer = 0
            AddHandler objAlgo.PlaceBuyOrd, Sub(o) iOrders += 1

            ' Falling closes: no cross and a low RSI, so no order.
            objAlgo.CheckStrat(3045, Ticks(80), New PivotWatchDet)
            Assert.Equal(0, iOrders)
            ' A jump on the last bar: SMA(2) goes from 81.5 under 82.5 to 83.5 over 83, RSI(3) rises.
            objAlgo.CheckStrat(3045, Ticks(86), New PivotWatchDet)
            Assert.Equal(1, iOrders)
        Finally
            frm.Close()
            frm.Dispose()
        End Try
        Return True
    End Function

End Class
