Imports GalneVex.Custom

Partial Public Class MDINeutrino

    ''' <summary>
    ''' Shows a child window. With bModal the window keeps the focus as a dialog would inside the
    ''' MDI frame: every other child is disabled until it closes (the lock window uses this).
    ''' </summary>
    Public Sub ShowForm(ByVal frm As Form, Optional ByVal bModal As Boolean = False)
        Try
            ' A missing or disposed form returns quietly, because showing a disposed form would
            ' throw.
            If frm Is Nothing OrElse frm.IsDisposed Then Exit Sub
            ' A form that already has a parent, or that is embedded as a control (TopLevel False),
            ' keeps its place. Only a free top-level form is adopted as an MDI child here.
            If frm.MdiParent Is Nothing AndAlso Not frm.TopLevel = False Then frm.MdiParent = Me
            ' Without this, a minimized window would be shown and activated but stay collapsed to
            ' its caption bar.
            If frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
            frm.Show()
            frm.BringToFront()
            frm.Activate()
            If bModal Then
                ' Only children enabled at this moment are disabled and recorded. Windows opened
                ' later are not affected, and a child already disabled by an earlier modal call
                ' stays disabled when this one closes.
                Dim aOthers As New List(Of Form)
                For Each child As Form In Me.MdiChildren
                    If Not child Is frm AndAlso child.Enabled Then
                        child.Enabled = False
                        aOthers.Add(child)
                    End If
                Next
                ' The closure captures aOthers, so each modal call restores exactly its own list.
                ' A child disposed in the meantime is skipped.
                AddHandler frm.FormClosed, Sub(s As Object, e As FormClosedEventArgs)
                                               For Each child As Form In aOthers
                                                   If Not child.IsDisposed Then child.Enabled = True
                                               Next
                                           End Sub
            End If
        Catch ex As Exception
            ' Failures are logged and swallowed, so callers never see an exception from showing a
            ' window.
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Notes which menu item or button opened the window named sKey.
    ''' </summary>
    Public Sub Add2HT(ByVal sKey As String, ByVal Opener As Object)
        Try
            ' The table is created on first use.
            If m_htChildForms Is Nothing Then m_htChildForms = New Hashtable
            ' Indexer assignment overwrites an existing key instead of throwing as Add would, so
            ' the latest opener for a name wins.
            m_htChildForms(sKey) = Opener
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>The token on the selected row of the active market watch (tabbed or not), else 0.</summary>
    Private Function ActiveMWToken() As UInt32
        ' With no active child, frm is Nothing, both TypeOf tests fail and 0 is returned.
        Dim frm As Form = Me.ActiveMdiChild
        If TypeOf frm Is frmTabsMW Then
            Dim tab As TabPage = DirectCast(frm, frmTabsMW).tabForms.SelectedTab
            ' Only the first control of the selected tab is checked; a market watch placed
            ' elsewhere on the page is not found.
            If tab IsNot Nothing AndAlso tab.Controls.Count > 0 AndAlso TypeOf tab.Controls(0) Is frmMarketWatch Then
                Return DirectCast(tab.Controls(0), frmMarketWatch).HotToken
            End If
        ElseIf TypeOf frm Is frmMarketWatch Then
            Return DirectCast(frm, frmMarketWatch).HotToken
        End If
        Return 0
    End Function

    ''' <summary>Market Depth (F6): the depth of the active market watch's scrip.</summary>
    Public Sub OpenMktDepthWnd()
        Try
            Dim iToken As UInt32 = ActiveMWToken()
            Dim stMW As New MktWatch
            ' A zero or unknown token leaves stMW as a fresh MktWatch, so the depth window still
            ' opens, with empty data.
            If iToken <> 0 AndAlso g_MWData.ContainsKey(iToken) Then stMW = g_MWData(iToken)
            OpenMarketDepth(iToken, stMW, New Rectangle(0, 0, 0, 0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Chart (F12): the chart of the active market watch's scrip.</summary>
    Public Sub OpenChartWnd(Optional ByVal ChartPeriod As TechStudies.mdlStruct.eChartPeriod = TechStudies.mdlStruct.eChartPeriod.IntraDay)
        Try
            Dim iToken As UInt32 = ActiveMWToken()
            ' Unlike depth and movement, which pass token 0 through, the chart refuses to open
            ' without a selected scrip.
            If iToken = 0 Then
                WriteSysMsg("Select a scrip in a market watch to open its chart.", True, False)
                Exit Sub
            End If
            OpenChart(m_bCtrlPressed, iToken, g_objScripMaster.GetSymbol(iToken, "L"), New TechStudies.mdlStruct.ChartInfo, New Rectangle(0, 0, 0, 0), ChartPeriod)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Market Movement (Shift+F12) of the active market watch's scrip.</summary>
    Public Sub OpenMktMvmtWnd()
        Try
            ' When no row is selected, token 0 is passed on unchanged.
            OpenMktMvmt(ActiveMWToken(), New Rectangle(0, 0, 0, 0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenSnapQuoteCash(ByVal sender As Object, ByVal rect As Rectangle)
        ' sName serves both as the hashtable key and as the form Name used to find the window
        ' again.
        OpenSnapQuote(sender, rect, ExchSegment.NSECash, "g_objFrmSnapQuoteC")
    End Sub

    Public Sub OpenSnapQuoteDeriv(ByVal sender As Object, ByVal rect As Rectangle)
        OpenSnapQuote(sender, rect, ExchSegment.NSEFO, "g_objFrmSnapQuoteD")
    End Sub

    ' One snap quote window per kind: equity (NSE cash, 0) or derivatives (NSE F&O, 2).
    Private Sub OpenSnapQuote(ByVal sender As Object, ByVal rect As Rectangle, ByVal Seg As ExchSegment, ByVal sName As String)
        Try
            Add2HT(sName, sender)
            Dim frm As frmSnapQuote = Nothing
            ' The search is by Name (case-insensitive) and type, not by a global variable. If
            ' several children match, the last one found is used.
            For Each child As Form In Me.MdiChildren
                If String.Compare(child.Name, sName, True) = 0 AndAlso TypeOf child Is frmSnapQuote Then frm = DirectCast(child, frmSnapQuote)
            Next
            If frm Is Nothing Then
                frm = New frmSnapQuote(rect, Seg)
                ' Setting MdiParent here means ShowForm skips its own adoption step. rect reaches
                ' only a newly created window.
                frm.MdiParent = Me
                frm.Name = sName
            End If
            ShowForm(frm, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenPivotWatch(ByVal sender As Object, ByVal rect As Rectangle)
        Try
            Add2HT("g_ofrmPW", sender)
            ' The cached instance is reused unless it has been closed and disposed. Name and
            ' parent are reassigned on every call.
            If g_ofrmPW Is Nothing OrElse g_ofrmPW.IsDisposed Then g_ofrmPW = New frmPivotWatch(rect)
            g_ofrmPW.MdiParent = Me
            g_ofrmPW.Name = "g_ofrmPW"
            ShowForm(g_ofrmPW, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenCurrMW(ByVal sender As Object, ByVal rect As Rectangle)
        Try
            Add2HT("g_objfrmCurrMW", sender)
            ' A new window is made on every call, so several can be open at once, all with the
            ' same Name.
            Dim frm As New frmCurrMW(rect)
            frm.MdiParent = Me
            frm.Name = "g_objfrmCurrMW"
            ShowForm(frm, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenSpdComp(ByVal sender As Object, ByVal rect As Rectangle)
        Try
            Add2HT("g_ofrmSpdComp", sender)
            If g_ofrmSpdComp Is Nothing OrElse g_ofrmSpdComp.IsDisposed Then g_ofrmSpdComp = New frmSpdComp(rect)
            g_ofrmSpdComp.MdiParent = Me
            g_ofrmSpdComp.Name = "g_ofrmSpdComp"
            ShowForm(g_ofrmSpdComp, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenIndicesWindow(ByVal sender As Object, ByVal rect As Rectangle)
        Try
            Add2HT("g_objFrmIndices", sender)
            ' A closed window drops out of MdiChildren, so it is no longer found and a fresh one
            ' is created.
            Dim frm As Form = FindChild("g_objFrmIndices")
            If frm Is Nothing Then
                frm = New frmIndices(rect)
                frm.MdiParent = Me
                frm.Name = "g_objFrmIndices"
            End If
            ShowForm(frm, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenIndicesViewWnd(ByVal sender As Object, ByVal rect As Rectangle, Optional ByVal aIdxIDs() As Int16 = Nothing)
        Try
            Add2HT("g_oFrmIndView", sender)
            If g_oFrmIndView Is Nothing OrElse g_oFrmIndView.IsDisposed Then g_oFrmIndView = New frmIndView(rect)
            ' An existing window keeps its previous index list unless new IDs are passed.
            If aIdxIDs IsNot Nothing Then g_oFrmIndView.IdxIDs = aIdxIDs
            g_oFrmIndView.MdiParent = Me
            g_oFrmIndView.Name = "g_oFrmIndView"
            ShowForm(g_oFrmIndView, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Market breadth: the advances, declines and unchanged of the indices window.</summary>
    Public Sub OpenMktBreadthWindow(ByVal sender As Object, ByVal rect As Rectangle)
        Try
            OpenIndicesViewWnd(sender, rect)
            ' Both globals now refer to the same window object.
            g_objFrmMktBreadth = g_oFrmIndView
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>File > Reload Masters: asks the server for the whole scrip master again.</summary>
    Public Sub ReloadMasters(ByVal sender As Object, ByVal rect As Rectangle)
        Try
            Add2HT("g_objFrmLoadMasters", sender)
            RequestScripMaster()
            ' The progress display starts at 0 of 1 right after the request is sent.
            ShowMstProcProg(0, 1)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function FindChild(ByVal sName As String) As Form
        For Each child As Form In Me.MdiChildren
            ' Only the Name is compared, case-insensitively, and the first match wins regardless
            ' of the form's type.
            If String.Compare(child.Name, sName, True) = 0 Then Return child
        Next
        Return Nothing
    End Function

End Class
