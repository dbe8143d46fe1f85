Imports System.Reflection
Imports System.Windows.Forms
Imports GalneVex.Custom
Imports Neutrino
Imports Xunit

''' <summary>
''' Runs xUnit tests that drive a logged-in Neutrino client through its own menus and windows, as a
''' user would, and then check the program's shared global state. Every touch of a form goes through
''' NeutrinoSession.OnUI, and every wait polls a predicate with NeutrinoSession.WaitFor. ClickMenu
''' is the shared entry point: ChangePassword and Relogin are built on it, and Relogin is Friend so
''' other test classes can use it. The tests in the collection share one session, so each test puts
''' things back (the password, the test algo, the event handler) before it ends.
''' </summary>
<Collection("Neutrino start")>
Public Class SessionTests

    ''' <summary>
    ''' The session shared by the collection; each test calls LogIn on it before doing anything
    ''' else.
    ''' </summary>
    Private ReadOnly m_oSession As NeutrinoSession

    Public Sub New(ByVal oSession As NeutrinoSession)
        m_oSession = oSession
    End Sub

    ' A Friend menu item of the main window, clicked as the user would.
    Private Shared Sub ClickMenu(ByVal sName As String)
        ' GetProperty looks only at non-public instance members, so a public or misspelled name
        ' returns Nothing and the call throws NullReferenceException.
        NeutrinoSession.OnUI(Function()
                                 CType(GetType(MDINeutrino).GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(g_objMDINeutrino, Nothing), ToolStripMenuItem).PerformClick()
                                 Return True
                             End Function)
    End Sub

    ' File > Change Password, old and new typed, OK: a success closes the window. The session is
    ' known to the interactive server once its mapped clients (emptied at logout) have come.
    Private Shared Sub ChangePassword(ByVal sOld As String, ByVal sNew As String)
        ' This wait comes before the click because the change is sent to the interactive server,
        ' which knows the session only after the mapped clients arrive.
        NeutrinoSession.WaitFor(Function() g_acsClientCodes.Length > 0, "mapped clients")
        ClickMenu("mnuFile_ChangePassword")
        NeutrinoSession.OnUI(Function()
                                 ' The new password goes into both the new and the confirm boxes;
                                 ' Find searches nested containers, and (0) throws if the name is
                                 ' absent.
                                 For Each s As String() In {New String() {"txtOldPwd", sOld}, New String() {"txtNewPwd", sNew}, New String() {"txtConfirmPwd", sNew}}
                                     g_objFrmChgPwd.Controls.Find(s(0), True)(0).Text = s(1)
                                 Next
                                 CType(g_objFrmChgPwd.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                 Return True
                             End Function)
        ' The predicate itself runs IsDisposed on the UI thread; a refused change leaves the
        ' window open, so the wait runs out.
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function() g_objFrmChgPwd.IsDisposed), "password changed")
    End Sub

    ' File > Logout, answered Yes, then File > Login with the password given (DEMO1's or another's).
    Friend Shared Sub Relogin(ByVal sPassword As String, Optional ByVal sUserID As String = "DEMO1", Optional ByVal sPAN As String = "ABCDE1234F")
        ClickMenu("mnuFile_LogOut")
        Dim frmMsg As Form = Nothing
        NeutrinoSession.WaitFor(Function()
                                    ' The first modal form found is taken to be the logout
                                    ' question.
                                    frmMsg = NeutrinoSession.OnUI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal))
                                    Return frmMsg IsNot Nothing
                                End Function, "logout question")
        NeutrinoSession.OnUI(Function()
                                 ' Setting DialogResult on a modal form closes it with that
                                 ' answer.
                                 frmMsg.DialogResult = DialogResult.Yes
                                 Return True
                             End Function)
        ' Windows that other tests left may ask to save their lists as they close: No.
        NeutrinoSession.WaitFor(Function()
                                    ' Each poll answers No to every modal form open at that
                                    ' moment, so prompts that appear one after another are each
                                    ' closed.
                                    Dim bAsked As Boolean = NeutrinoSession.OnUI(Function()
                                                                                     Dim aModal As Form() = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray
                                                                                     For Each f As Form In aModal
                                                                                         f.DialogResult = DialogResult.No
                                                                                     Next
                                                                                     Return aModal.Length > 0
                                                                                 End Function)
                                    ' Logout counts as done only when a poll found no prompts, the
                                    ' login flag is off and the client is disconnected.
                                    Return Not bAsked AndAlso Not gblVar.AppLoginStatus AndAlso Not g_objRC.IsConnected
                                End Function, "logout")
        ClickMenu("mnuFile_Login")
        NeutrinoSession.TryLogin(sPassword, sUserID, sPAN)
        ' TryLogin only submits; success is judged by both flags coming back on.
        NeutrinoSession.WaitFor(Function() gblVar.AppLoginStatus AndAlso g_objRC.IsConnected, "login again")
    End Sub

    <Fact>
    Public Sub ChangePassword_InTheChangePasswordWindow_TheNewPasswordLogsIn()
        ' Changes DEMO1's password, proves the new one logs in, then changes it back.
        m_oSession.LogIn()
        ChangePassword("demo@123", "newpw@11")
        Relogin("newpw@11")

        ' The other tests' session keeps its password.
        ChangePassword("newpw@11", "demo@123")
    End Sub

    <Fact>
    Public Sub Workspace_AlertAndAlgo_LeftByDEMO1AtLogout_ComeBackAtHisNextLoginNotAtDEMO2s()
        m_oSession.LogIn()
        ' The restore of a login is done when its mapped clients come.
        NeutrinoSession.WaitFor(Function() g_acsClientCodes.Length > 0, "DEMO1's mapped clients")
        ' Books > Margin, and a watch with RELIANCE whose close at logout asks about its list.
        ClickMenu("mnuReports_Margin")
        ' Opens a new watch holding token 2885 on the UI thread.
        NeutrinoSession.OnUI(Function() MarketWatchTests.NewWatch(2885UI))
        ' Market > Market Alerts; RELIANCE (2885), Price > 3000, Add.
        ClickMenu("mnuMarket_MarketAlerts")
        Dim cmbCond As ComboBox = Nothing
        ' The wait holds until the condition combo has at least four entries and entry 3 is a
        ' clsValDescPair; index 3 is the one picked below and later checked to be gt.
        NeutrinoSession.WaitFor(Function() NeutrinoSession.OnUI(Function()
                                                                     cmbCond = CType(g_objfrmMktAlert.Controls.Find("cmbPriceCond", True)(0), ComboBox)
                                                                     Return cmbCond.Items.Count > 3 AndAlso TypeOf cmbCond.Items(3) Is ClassLibrary.clsValDescPair
                                                                 End Function), "alert window")
        NeutrinoSession.OnUI(Function()
                                 g_objfrmMktAlert.ScripCode = 2885UI
                                 cmbCond.SelectedIndex = 3
                                 g_objfrmMktAlert.Controls.Find("xtbPrice", True)(0).Text = "3000"
                                 CType(g_objfrmMktAlert.Controls.Find("btnAddAlert", True)(0), Button).PerformClick()
                                 Return True
                             End Function)
        ' The old window is kept so the restore can be recognised later as a different instance.
        Dim frmOld As frmMarketAlert = g_objfrmMktAlert
        Assert.Equal(1, frmOld.Alerts.Count)
        ' An algo added as ATS > Run Algo adds it (no criteria, so it places nothing), then started.
        Dim objOld As clsRunningAlgos = g_objRngAlgos
        ' The global ID is bumped so the test algo gets an ID of its own.
        g_iAlgoID += 1US
        Dim iAlgoID As UShort = g_iAlgoID
        Dim objAlgo As New clsAlgo(New xCharts.mdlCommon.AlgoToRun With {.MaxQty = 1}, New ArrayList(5) {}, iAlgoID)
        objAlgo.AlgoName = "ALGO1"
        objAlgo.GrpName = "<<NIFTY IT>>"
        objAlgo.Tokens = New UInteger() {11536UI}
        objAlgo.AlgoID = iAlgoID
        objAlgo.StartStrat()
        g_objRngAlgos.Add(iAlgoID, objAlgo)
        g_objRngAlgos(iAlgoID).Active = True
        ' No workspace in the program's folder but one DEMO1's logout may leave.
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "WorkSpace.dat"))

        ' Logging DEMO1 out here is what should leave his workspace behind.
        Relogin("demo@456", "DEMO2", "BCDEF2345G")
        NeutrinoSession.WaitFor(Function() g_acsClientCodes.Length > 0, "DEMO2's mapped clients")
        Assert.True(NeutrinoSession.OnUI(Function() g_objFrmMargin.IsDisposed), "DEMO2 gets no margin window of DEMO1's")
        Assert.True(NeutrinoSession.OnUI(Function() g_objfrmMktAlert.IsDisposed), "DEMO2 gets no alert window of DEMO1's")
        Assert.False(g_objRngAlgos.Contains(iAlgoID), "DEMO2 gets no algo of DEMO1's")

        Relogin("demo@123")
        NeutrinoSession.WaitFor(Function() g_acsClientCodes.Length > 0, "DEMO1's mapped clients")
        Assert.True(NeutrinoSession.OnUI(Function() Not g_objFrmMargin.IsDisposed AndAlso g_objFrmMargin.Visible), "DEMO1's margin window comes back")
        ' Waiting for a new instance with one alert keeps the old window from satisfying the
        ' check.
        NeutrinoSession.WaitFor(Function() g_objfrmMktAlert IsNot frmOld AndAlso g_objfrmMktAlert.Alerts.Count = 1, "alert restored")
        ' The only alert is read back and checked for the same token, condition and price.
        Dim stMA As mdlCommon1.MktAlert = CType(g_objfrmMktAlert.Alerts.Values.Cast(Of Object).First, mdlCommon1.MktAlert)
        Assert.Equal(2885UI, stMA.ScripCode)
        Assert.Equal(eComparisonOper.gt, stMA.PriceCond)
        Assert.Equal(3000.0F, stMA.Price)
        ' A new collection that holds the ID shows the algos were rebuilt, not left over.
        NeutrinoSession.WaitFor(Function() g_objRngAlgos IsNot objOld AndAlso g_objRngAlgos.Contains(iAlgoID), "algos restored")
        Assert.Equal("ALGO1", g_objRngAlgos(iAlgoID).AlgoName)
        Assert.False(g_objRngAlgos(iAlgoID).Paused)
        ' The test algo is removed so it does not reach later tests' workspaces.
        g_objRngAlgos.Remove(iAlgoID)
    End Sub

    <Fact>
    Public Sub GroupList_ASecondDownload_AsksForTheTokensOfItsOwnGroupsOnly()
        m_oSession.LogIn()
        ' The login's group list comes before its mapped clients.
        NeutrinoSession.WaitFor(Function() g_acsClientCodes.Length > 0, "mapped clients")
        ' The group codes of the token requests sent (after the 8-byte header).
        Dim lAsked As New Concurrent.ConcurrentQueue(Of Long)
        ' The message code is the first UInt16, and the group code is the Int64 at offset 8. For
        ' example, a REQ_GROUP_TOKENS packet with 777 at bytes 8 to 15 enqueues 777.
        Dim hSent As ClientServer.clsClient.DataSentEventHandler = Sub(ab) If BitConverter.ToUInt16(ab, 0) = MessageCodes.REQ_GROUP_TOKENS Then lAsked.Enqueue(BitConverter.ToInt64(ab, 8))
        AddHandler g_objRC.DataSent, hSent
        Try
            ' Another group list of one group, in one packet, as the server sends one.
            Dim st As New GroupsResp With {.NoOfRecs = 1, .TotRecs = 1, .SendComplete = True}
            ' The array is sized to cNOOFRECS, the full record count of the structure, though only
            ' the first record is filled and NoOfRecs says 1.
            ReDim st.Groups(GroupsResp.cNOOFRECS - 1)
            ' The name is padded to a fixed width of 30 characters.
            st.Groups(0) = New GroupsRespDetails With {.GroupCode = 777, .GroupName = "TEST".PadRight(30), .GroupSize = 1}
            ProcessGroupList(ClientServer.mdlCommon.Struct2Bytes(st))
            NeutrinoSession.WaitFor(Function() lAsked.Contains(777L), "the group's tokens asked for")
            ' The extra half second lets late requests for other groups arrive, so the assert can
            ' show that 777 was the only one asked for.
            Threading.Thread.Sleep(500)
            Assert.Equal({777L}, lAsked.ToArray)
        Finally
            ' Removed in Finally so the handler does not stay on the shared client after a
            ' failure.
            RemoveHandler g_objRC.DataSent, hSent
        End Try
    End Sub

    <Fact>
    Public Sub OpenShorts_TheLastPacket_ShowsTheShortsToTheUser()
        m_oSession.LogIn()
        ' SendComp set to True marks this as the last packet, the one the test name says should
        ' show the shorts.
        Dim st As New OpenShorts With {.ClientCode = "DEMO1", .NoOfRecs = 1, .SendComp = True}
        ReDim st.Shorts(OpenShorts.cNOOFRECS - 1)
        st.Shorts(0) = New OpenShort With {.Seg = ExchSegment.NSECash, .Token = 2885UI, .ScripName = "RELIANCE", .Qty = 50}
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = MdiTests.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(g_objMDINeutrino, "cfgLiveCalls")
        ' The column of the shipped layout (LiveCalls.grd), which the test host does not read.
        NeutrinoSession.OnUI(Function()
                                 ' The column is added only once, since the grid survives across
                                 ' tests in the shared session.
                                 If Not grid.Cols.Contains("Msg") Then grid.Cols.Add().Name = "Msg"
                                 Return True
                             End Function)
        ' The warning comes up as a message box, so the packet is handled off the test thread.
        Dim tDone As Task = Task.Run(Sub() ProcessOpenShorts(ClientServer.mdlCommon.Struct2Bytes(st)))
        Dim frmMsg As Form = Nothing
        NeutrinoSession.WaitFor(Function()
                                    frmMsg = NeutrinoSession.OnUI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal))
                                    ' The wait also ends if the handler finishes without showing a
                                    ' box.
                                    Return frmMsg IsNot Nothing OrElse tDone.IsCompleted
                                End Function, "the warning")
        Dim sNewest As String = NeutrinoSession.OnUI(Function()
                                                      If frmMsg IsNot Nothing Then frmMsg.DialogResult = DialogResult.OK
                                                      ' Reads Msg from the first row below the fixed rows,
                                                      ' taken as the newest, or gives an empty string when
                                                      ' the grid has no data rows.
                                                      Return If(grid.Rows.Count > grid.Rows.Fixed, CStr(grid.Rows(grid.Rows.Fixed).Item("Msg")), "")
                                                  End Function)
        ' Waits up to 30 seconds for the handler to return once the box is closed; a timeout is
        ' not checked.
        tDone.Wait(30000)
        ' The expected text has two spaces between the name and the bracketed token.
        Assert.Contains("RELIANCE  [2885] : 50 shares", sNewest)
    End Sub

End Class
