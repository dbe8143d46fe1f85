Imports System.Reflection
Imports System.Windows.Forms
Imports Neutrino
Imports Xunit

''' <summary>
''' Exercises the MDI main window through its menus and private methods: minimizing and restoring
''' child windows, saving a tabbed chart host into the workspace, market alerts whose pop-ups end up
''' in the system-message box, and reopening a saved market-depth window. The shared Ctl helper
''' reads a form's Friend control properties by reflection, so tests in this and other classes can
''' reach controls they could not name directly. Facts that swap the global main-window or
''' alert-form references keep the old ones and put them back in a Finally, so later tests see the
''' globals as they were.
''' </summary>
Public Class MdiTests

    ' The form's Friend controls, read by reflection from this other assembly (the other test classes use it too).
    Friend Shared Function Ctl(Of T)(ByVal frm As Form, ByVal sName As String) As T
        ' GetProperty with Instance, Public and NonPublic finds the control's property whatever
        ' its access; a misspelt name makes GetProperty return Nothing and the GetValue call then
        ' throws, so the test fails at the lookup itself.
        Return CType(frm.GetType().GetProperty(sName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(frm, Nothing), T)
    End Function

    <Fact>
    Public Sub Windows_MinimizeAllThenRestoreAll_ChildrenBackToNormalAndRestoreAllDisabledAgain()
        ' A GlobalVars left by an earlier fact is kept; one is created only when none exists yet.
        If gblVar Is Nothing Then gblVar = New GlobalVars
        Using mdi As New MDINeutrino
            mdi.Show()
            Dim aChild() As Form = {New Form, New Form}
            For Each frm As Form In aChild
                frm.MdiParent = mdi
                frm.Show()
            Next
            ' Login enables the menus; Restore All stays disabled until Minimize All.
            mdi.ChangeMDIMenuStatus(True)
            Dim mnuRestoreAll As ToolStripMenuItem = Ctl(Of ToolStripMenuItem)(mdi, "mnuWindows_RestoreAll")
            ' Forcing the item off first means the later check that it is enabled proves Minimize
            ' All is what turned it on.
            mnuRestoreAll.Enabled = False

            ' The bounds are taken before minimizing so the restore can be checked for the same
            ' size and position, not just the Normal state.
            Dim aBounds() As Drawing.Rectangle = {aChild(0).Bounds, aChild(1).Bounds}

            Ctl(Of ToolStripMenuItem)(mdi, "mnuWindows_MinimizeAll").PerformClick()
            Assert.All(aChild, Sub(frm) Assert.Equal(FormWindowState.Minimized, frm.WindowState))
            Assert.True(mnuRestoreAll.Enabled)

            mnuRestoreAll.PerformClick()
            Assert.All(aChild, Sub(frm) Assert.Equal(FormWindowState.Normal, frm.WindowState))
            ' Assert.Equal compares the two arrays element by element, so each child must come
            ' back to exactly its earlier rectangle.
            Assert.Equal(aBounds, New Drawing.Rectangle() {aChild(0).Bounds, aChild(1).Bounds})
            Assert.False(mnuRestoreAll.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Workspace_ChartTabHostWithAPageOfNoSavedKind_KeepsItsOtherPages()
        Program.CreateGlobals()
        Using mdi As New MDINeutrino, foTabs As New frmTabsCH
            ' A page whose form the workspace has no entry for, then a ticker.
            Dim tabs As TabControl = Ctl(Of TabControl)(foTabs, "tabForms")
            For Each sName As String In {"frmBrowser", "g_objFrmTicker"}
                Dim tp As New TabPage(sName)
                ' TopLevel must be False for a Form to be placed inside a control's Controls
                ' collection; the page's form name is what the workspace code looks up.
                tp.Controls.Add(New Form With {.Name = sName, .TopLevel = False})
                tabs.TabPages.Add(tp)
            Next
            Dim aArgs() As Object = {0, 0, "FRMTABSCH", foTabs, False}
            ' GetDet2Save is not public, so it is found with the Instance and NonPublic flags and
            ' invoked on the window with the five arguments positionally; the result is an
            ' ArrayList of DictionaryEntry items keyed by the saved page's form name.
            Dim arr As ArrayList = CType(GetType(MDINeutrino).GetMethod("GetDet2Save", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(mdi, aArgs), ArrayList)
            ' Only the ticker's key is expected: the browser page, with no workspace entry, is
            ' dropped while the page after it is still kept.
            Assert.Equal(New Object() {"g_objFrmTicker"}, arr.Cast(Of DictionaryEntry).Select(Function(de) de.Key).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub MarketAlert_TwoPopupAlertsMetByOneTick_EachGoesToTheSystemMessages()
        Program.CreateGlobals()
        ' The current globals are kept so the Finally can restore them after the test's own
        ' instances are disposed.
        Dim mdiOld As MDINeutrino = g_objMDINeutrino, frmAltOld As frmMarketAlert = g_objfrmMktAlert
        Using mdi As New MDINeutrino, frmAlt As New frmMarketAlert(New Drawing.Rectangle)
            Try
                mdi.Show()
                ' Putting the test's instances into the globals makes code that reaches the main
                ' window or alert form through them use these.
                g_objMDINeutrino = mdi : g_objfrmMktAlert = frmAlt
                ' RELIANCE above 3000 and above 2900, both with a pop-up; a tick at 3001 meets both.
                Dim ht As New Hashtable
                For Each i As Integer In {1, 2}
                    ' Price is 3100 - 100 * i, so alert 1 is at 3000 and alert 2 at 2900; with the
                    ' gt condition a tick at 3001 exceeds both.
                    ht(i) = New mdlCommon1.MktAlert With {.AlertNo = i, .ScripCode = 2885UI, .PriceCond = eComparisonOper.gt, .Price = 3100 - 100 * i, .Message = "alert" & i, .Popup = True}
                Next
                frmAlt.Alerts = ht
                ' Tokens maps the scrip's token to the numbers of its alerts, here both 1 and 2,
                ' the keys of the Alerts table.
                frmAlt.Tokens = New Hashtable From {{2885UI, New Integer() {1, 2}}}
                frmAlt.ChkAlert(New GalneVex.Custom.MktWatch With {.Token = 2885UI, .LastRate = 3001})

                ' Each box is answered OK as it comes up, until both lines are in.
                Dim rtb As RichTextBox = Ctl(Of RichTextBox)(mdi, "rtbSysMsgs")
                ' The 20-second limit stops the loop from waiting forever if a line never arrives;
                ' the assertions below then fail instead.
                Dim dtEnd As Date = Now.AddSeconds(20)
                ' Blank lines are not counted, so the loop waits for two non-empty lines.
                Do While Now < dtEnd AndAlso rtb.Lines.Count(Function(s) s <> "") < 2
                    ' ToArray takes a snapshot of the modal forms first, because closing one
                    ' changes Application.OpenForms while it would still be enumerated;
                    ' BeginInvoke posts the OK onto the form's message queue so its ShowDialog
                    ' returns on a later DoEvents.
                    For Each frm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray
                        frm.BeginInvoke(New MethodInvoker(Sub() frm.DialogResult = DialogResult.OK))
                    Next
                    ' DoEvents runs the posted closes and lets the next pop-up appear; the Sleep
                    ' keeps the loop from spinning at full speed.
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                Loop
                Assert.Contains("alert1", rtb.Text)
                Assert.Contains("alert2", rtb.Text)
            Finally
                g_objMDINeutrino = mdiOld : g_objfrmMktAlert = frmAltOld
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Workspace_ASavedMarketDepthWindow_OpensAgainForItsScrip()
        Program.CreateGlobals()
        Dim mdiOld As MDINeutrino = g_objMDINeutrino
        Using mdi As New MDINeutrino
            Try
                mdi.Show()
                g_objMDINeutrino = mdi
                ' As GetDet2Save keeps a depth window: its token, then its bounds.
                Dim ht As New Hashtable From {{"frmMarketDepth001", New ArrayList From {2885UI, New Drawing.Rectangle(10, 20, 300, 400)}}}
                ' RestoreLastWS is private, so it is invoked by reflection with the list of saved
                ' tables and a Boolean.
                GetType(MDINeutrino).GetMethod("RestoreLastWS", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(mdi, New Object() {New ArrayList From {ht}, True})
                ' Only market-depth children are selected, and exactly one is expected, carrying
                ' the saved token.
                Assert.Equal(New UInteger() {2885UI}, mdi.MdiChildren.OfType(Of frmMarketDepth).Select(Function(frm) frm.Token).ToArray)
            Finally
                g_objMDINeutrino = mdiOld
            End Try
        End Using
    End Sub

End Class
