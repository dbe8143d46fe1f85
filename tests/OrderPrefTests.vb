Imports System.Reflection
Imports System.Windows.Forms
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

''' <summary>
''' Tests the preferences window's save, reload and cancel paths, and how the net position window
''' responds to a new rate. SetPrefFile points the window's private preference-file field at a
''' temporary path before the window is shown or read. PumpUntil runs the message loop for up to ten
''' seconds, so work sent back onto the test thread can finish. The preference facts start from a
''' fresh GlobalVars and the default GlobalPrefs, then clear the global main window and delete their
''' file in a Finally.
''' </summary>
Public Class OrderPrefTests

    ' Application.StartupPath is the test host's folder, which a CI user may not write: the
    ' preferences window keeps its file in a temporary folder instead.
    Private Shared Sub SetPrefFile(ByVal frm As frmPreferences, ByVal sFile As String)
        ' The field name must match the window's private field exactly; a wrong name makes
        ' GetField return Nothing, and SetValue then throws.
        GetType(frmPreferences).GetField("m_sPrefFile", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, sFile)
    End Sub

    ' Lets the queued work and the Invokes back onto this thread run until fnDone says so.
    Private Shared Sub PumpUntil(ByVal fnDone As Func(Of Boolean))
        ' The condition is checked before each pump, so one that already holds returns at once;
        ' after ten seconds the loop just ends, and the caller's assertion reports the failure.
        Dim dtEnd As DateTime = Now.AddSeconds(10)
        While Not fnDone() AndAlso Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    <Fact>
    Public Sub Preferences_IdleTimeAndChartKeySavedWithOK_AreInForceAfterTheNextLogin()
        gblVar = New GlobalVars
        gblVar.UserID = "PREFTEST"
        gblPref = GlobalPrefs.GetDefault()
        ' The process ID in the folder name keeps separate test processes from sharing a
        ' preference file.
        Dim sPrefDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "PrefTests" & Process.GetCurrentProcess().Id)
        Dim sPrefFile As String = sPrefDir & "\Pref.dat"
        ' Removing a leftover file means the reload can only see what this test saves.
        If IO.File.Exists(sPrefFile) Then IO.File.Delete(sPrefFile)

        ' Adding 7 to the default makes the value differ from it, which is checked after the
        ' preferences are reset.
        Dim iIdle As Integer = gblPref.IdleTime + 7
        Try
            Using frm As New frmPreferences()
                SetPrefFile(frm, sPrefFile)
                frm.Show()
                MdiTests.Ctl(Of xtb.xtb)(frm, "xtbIdleTime").Text = iIdle.ToString
                MdiTests.Ctl(Of RadioButton)(frm, "optChartKey").Checked = True
                Dim cmbChartKey As ComboBox = MdiTests.Ctl(Of ComboBox)(frm, "cmbChartKey")
                ' The F7 item is found by the key's name as the combo lists it.
                cmbChartKey.SelectedIndex = cmbChartKey.FindString(Keys.F7.ToString)
                MdiTests.Ctl(Of Button)(frm, "btnOK").PerformClick()
            End Using

            ' A new session starts on the defaults; the login reads the saved file (frmLogin.OnLoginResponse).
            gblPref = GlobalPrefs.GetDefault()
            Assert.NotEqual(iIdle, gblPref.IdleTime)
            Using mdi As New MDINeutrino
                ' The global points at the test's window, so the chart menu shortcut checked below
                ' is on it.
                g_objMDINeutrino = mdi
                Using frm As New frmPreferences()
                    SetPrefFile(frm, sPrefFile)
                    frm.ReadNAssignGblPref()
                End Using

                Assert.Equal(iIdle, gblPref.IdleTime)
                ' The chart menu's shortcut being F7 shows the saved chart key was applied by the
                ' reload.
                Assert.Equal(Keys.F7, MdiTests.Ctl(Of ToolStripMenuItem)(mdi, "mnuMarket_Chart").ShortcutKeys)
            End Using
        Finally
            g_objMDINeutrino = Nothing
            If IO.File.Exists(sPrefFile) Then IO.File.Delete(sPrefFile)
            If IO.Directory.Exists(sPrefDir) Then IO.Directory.Delete(sPrefDir)
        End Try
    End Sub

    <Fact>
    Public Sub NetPosn_LastRateUpdatedWithANewRate_ChangesTheMTMInTheNetPositionWindow()
        ' A master or globals left by earlier facts are kept; only missing ones are created.
        If g_objScripMaster Is Nothing Then g_objScripMaster = New clsScripMaster
        If gblVar Is Nothing Then gblVar = New GlobalVars
        g_objNetPosn = New clsNetPosn("NPTEST")

        ' A buy of 10 at 100.
        Dim stTC As New TradeConf
        stTC.Token = 101UI : stTC.ClientCode = "C1" : stTC.Segment = ExchSegment.NSECash
        stTC.OrderType = eOrderType.Buy : stTC.ProdType = eProdType.IntraDay
        stTC.TrdQty = 10 : stTC.TrdPrice = 100
        g_objNetPosn.AddUpdateOnTrdConf(stTC)

        g_objFrmNetPosn = New frmReport(New Drawing.Rectangle, "g_objFrmNetPosn")
        Try
            g_objFrmNetPosn.Name = "g_objFrmNetPosn"
            g_objFrmNetPosn.Show()
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(g_objFrmNetPosn, "cfgNetPosn")
            ' The test host starts outside the program's folder, so the shipped layout's columns are added here.
            For Each sLine As String In IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NetPosn.grd"))
                Dim asPart() As String = sLine.Split(ControlChars.Tab)
                If asPart(0) = "Col" AndAlso asPart(1) <> "" AndAlso Not grid.Cols.Contains(asPart(1)) Then grid.Cols.Add().Name = asPart(1)
            Next
            g_objFrmNetPosn.ShowNetPosn()
            ' FindRow searches the Token column from the first data row for "101" and returns -1
            ' when it is absent, which the next assertion rejects.
            Dim iRow As Integer = grid.FindRow("101", grid.Rows.Fixed, grid.Cols("Token").Index, False)
            Assert.True(iRow >= grid.Rows.Fixed)

            ' The quote moves to 110: the book reprices on its worker and raises LastRateUpdated.
            Dim stMW As New MktWatch
            stMW.Segment = ExchSegment.NSECash : stMW.Token = 101UI : stMW.LastRate = 110
            g_objNetPosn.UpdateCurrRate(stMW)
            ' Waiting for a non-zero MTM lets the repricing worker finish and its update reach the
            ' grid through the message loop.
            PumpUntil(Function() Conv2Dbl(grid(iRow, "MTMPL")) <> 0)

            ' Bought 10 at 100 with the rate now 110: MTM = 10 × (110 - 100) = 100, checked to two
            ' decimals.
            Assert.Equal(100.0, Conv2Dbl(grid(iRow, "MTMPL")), 2)
        Finally
            g_objFrmNetPosn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Preferences_CheckboxClearedThenCancel_LeavesThePreferenceInForce()
        gblVar = New GlobalVars
        gblVar.UserID = "PREFTEST"
        gblPref = GlobalPrefs.GetDefault()
        ' A per-process file name; the Finally deletes it if it was written.
        Dim sPrefFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "PrefCancel" & Process.GetCurrentProcess().Id & ".dat")
        ' The current value is kept so it can be compared after Cancel.
        Dim bPrompt As Boolean = gblPref.PromptOnPlaceLimit
        Try
            Using mdi As New MDINeutrino
                g_objMDINeutrino = mdi
                Using frm As New frmPreferences()
                    SetPrefFile(frm, sPrefFile)
                    frm.Show()
                    ' The user flips "confirm a limit order" and thinks better of it: Cancel, no Apply.
                    Dim chk As CheckBox = MdiTests.Ctl(Of CheckBox)(frm, "chkPlaceLimit")
                    chk.Checked = Not chk.Checked
                    MdiTests.Ctl(Of Button)(frm, "btnCancel").PerformClick()
                End Using
                ' After Cancel the global preference must still hold its value from before the
                ' checkbox was flipped.
                Assert.Equal(bPrompt, gblPref.PromptOnPlaceLimit)
            End Using
        Finally
            g_objMDINeutrino = Nothing
            If IO.File.Exists(sPrefFile) Then IO.File.Delete(sPrefFile)
        End Try
    End Sub

End Class
