' Lets the user pick one scrip, a date range, a bar period and a list of indicator studies, then
' submits a back-test request and shows the shared report window. The cash and derivative
' selection windows raise AddScrips, which stores the chosen token in lblScrip.Tag, and the study
' picker raises OnAddIndicator, which appends studies to lstStudies. On Back Test the studies are
' copied into a detail record, registered under a random ID in the global g_htBkTestIDs table, and
' that ID is sent with the request. The ID is then reset so the next run registers a new entry.
' The end-of-day request path is taken instead of the intraday one when g_bDateRangeInBkTest was
' set at construction.
Option Strict On
Imports System.Windows.Forms
Imports GalneVex.Custom
Imports xCharts
Imports FormSettings
Imports xtb
Imports ClassLibrary

Public Class frmSelCont

#Region "Data Members"
    ''' <summary>
    ''' Minus one means no ID is assigned yet. Both request methods draw a fresh ID when they see
    ''' minus one and set it back to minus one after each submission. The study picker also receives
    ''' this value as its BkTestID.
    ''' </summary>
    Private m_BkTestID As Integer = -1
    Private WithEvents m_objFrmCashLkUp As frmCashLookup
    Private WithEvents m_objFrmFNOSel As frmFNOSelect
    Private WithEvents m_ofrmIndNew As frmIndNew
    ''' <summary>
    ''' Read once, when the form instance is created, so later changes to the global do not switch
    ''' this form's request path. Load reads the global again for the panel's visibility.
    ''' </summary>
    Private m_bBkTestOnEoD As Boolean = g_bDateRangeInBkTest
#End Region

#Region "Constructor"
    ''' <summary>
    ''' rect carries a saved location and size. An empty size keeps the designer's size.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim form_settings As New clsFormSettings
        form_settings.ParentForm = Me
        form_settings.FormName = Me.Name
        form_settings.UserId = gblVar.UserID
        form_settings.Location = rect.Location
        If Not rect.Size.IsEmpty Then
            ' Converts the saved outer size to a client size by subtracting the border and title
            ' allowance. For example, a form 816x639 with client 800x600 has a 16x39 allowance, so
            ' rect 800x600 gives client 784x561.
            form_settings.ClientSize = Size.Subtract(rect.Size, _
                                        Size.Subtract(Me.Size, Me.ClientSize))
        End If

    End Sub
#End Region


    Private Sub btnSelStudy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelStudy.Click
        Try

            ' Reuses the study picker while it is still alive and recreates it only after it has
            ' been closed and disposed.
            If m_ofrmIndNew Is Nothing OrElse m_ofrmIndNew.IsDisposed Then
                m_ofrmIndNew = New frmIndNew
            End If
            With m_ofrmIndNew
                .MdiParent = Me.MdiParent
                .ShowInTaskbar = False
                ' Centres the picker over this form using integer division.
                .InitPosn = New Point(Me.Left + (Me.Width - .Width) \ 2, Me.Top + (Me.Height - .Height) \ 2)
                .Text = "Studies for Back Testing"
                .BackTest = True
                .BkTestID = Me.m_BkTestID
                .AdvCharts = gblVar.AdvCharting
                ' Removing before adding keeps the reused picker from holding two subscriptions,
                ' which would add each chosen study twice.
                RemoveHandler .OnAddIndicator, AddressOf Me.OnAddIndicator
                AddHandler .OnAddIndicator, AddressOf Me.OnAddIndicator
                .BringToFront()
                .Show()
            End With
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the Indicator itself as the item's value and its parameter description as the
    ''' displayed text. The back-test methods and the options dialog read the value back as an
    ''' Indicator.
    ''' </summary>
    Private Sub OnAddIndicator(ByVal IndDet As Indicator)
        Try

            IndDet.ParamDefn = GetParamDefn(IndDet)
            Dim p As New clsValDescPair(IndDet, IndDet.ParamDefn)
            Me.lstStudies.Items.Add(p)
            ' The Remove All menu is attached only once the list has an item. mnuRemoveAll_Click
            ' detaches it again.
            If Me.lstStudies.ContextMenuStrip Is Nothing Then
                Me.lstStudies.ContextMenuStrip = TryCast(Me.mnuRemoveAll.Owner, ContextMenuStrip)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnBkTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBkTest.Click
        Try

            ' Hands the whole request to the end-of-day path, which skips the period selection.
            If m_bBkTestOnEoD Then
                ReqBkTestOnEoD()
                Return
            End If

            Dim ret As New GalneVex.Custom.BkTestReq
            ' The token comes from the AddScrips handler, which stores it in the label's Tag.
            ret.Token = CUInt(Me.lblScrip.Tag)
            ret.FrDt = CDate(Me.dtpFrDt.Text)
            ' Appending the last second of the day makes the end date include the whole chosen
            ' day.
            ret.ToDt = CDate(Me.dtpToDt.Text & " 23:59:59")

            ' With no period selected, the request falls back to a period of 1.
            If Not (Me.cmbPer.SelectedItem Is Nothing) Then
                ret.Per = Conv2Int16(CType(Me.cmbPer.SelectedItem, clsValDescPair).Value)
            Else
                ret.Per = 1
            End If

            Dim BkTestDet As New BkTestDet
            BkTestDet.Interval = ret.Per
            ' Sizing to Count minus one gives an empty array when no studies are listed.
            ReDim BkTestDet.IndDet(Me.lstStudies.Items.Count - 1)
            For i As Integer = 0 To Me.lstStudies.Items.Count - 1
                Dim props As clsValDescPair = CType(Me.lstStudies.Items(i), clsValDescPair)
                BkTestDet.IndDet(i) = CType(props.Value, Indicator)
            Next

            ' Draws random IDs, each seeded from the clock's ticks, until one is found that is not
            ' already a key in the shared table.
            If Me.m_BkTestID = -1 Then
                Do
                    Dim timestamp As Date = Now
                    Dim rand As New Random(CInt(timestamp.Ticks Mod Integer.MaxValue))
                    Me.m_BkTestID = rand.Next()
                Loop While g_htBkTestIDs.Contains(Me.m_BkTestID)
            End If

            ' Only a preset ID can already be present, and in that case its detail record is
            ' replaced rather than added twice.
            If g_htBkTestIDs.Contains(Me.m_BkTestID) Then
                g_htBkTestIDs(Me.m_BkTestID) = BkTestDet
            Else
                g_htBkTestIDs.Add(Me.m_BkTestID, BkTestDet)
            End If

            ret.BkTestID = Me.m_BkTestID
            ReqBkTest(ret)

            ' The report window is a single global shared by all requests. It is recreated only
            ' when absent or disposed.
            If g_ofrmBkTestRep Is Nothing OrElse g_ofrmBkTestRep.IsDisposed Then
                Dim r As New Rectangle(0, 0, 0, 0)
                g_ofrmBkTestRep = New frmBkTestRep(r)
            End If

            g_ofrmBkTestRep.Symbol = g_objScripMaster.GetSymbol(ret.Token, "L")

            ' Parents the report to this form's MDI parent, marshalling to the UI thread if
            ' needed.
            AssignMDIParent()
            g_ofrmBkTestRep.Show()
            ' Resetting makes the next click register a separate entry instead of overwriting this
            ' run's details.
            Me.m_BkTestID = -1
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as btnBkTest_Click, but sets Interval to 0, leaves the request's Per
    ''' unset, and submits through ReqEoDBkTest.
    ''' </summary>
    Private Sub ReqBkTestOnEoD()
        Try
            Dim ret As New GalneVex.Custom.BkTestReq
            ret.Token = CUInt(Me.lblScrip.Tag)
            ret.FrDt = CDate(Me.dtpFrDt.Text)
            ret.ToDt = CDate(Me.dtpToDt.Text & " 23:59:59")

            Dim BkTestDet As New BkTestDet
            ReDim BkTestDet.IndDet(Me.lstStudies.Items.Count - 1)
            For i As Integer = 0 To Me.lstStudies.Items.Count - 1
                Dim props As clsValDescPair = CType(Me.lstStudies.Items(i), clsValDescPair)
                BkTestDet.IndDet(i) = CType(props.Value, Indicator)
            Next
            ' Unlike the intraday path, this one does not read cmbPer.
            BkTestDet.Interval = 0

            If Me.m_BkTestID = -1 Then
                Do
                    Dim timestamp As Date = Now
                    Dim rand As New Random(CInt(timestamp.Ticks Mod Integer.MaxValue))
                    Me.m_BkTestID = rand.Next()
                Loop While g_htBkTestIDs.Contains(Me.m_BkTestID)
            End If

            If g_htBkTestIDs.Contains(Me.m_BkTestID) Then
                g_htBkTestIDs(Me.m_BkTestID) = BkTestDet
            Else
                g_htBkTestIDs.Add(Me.m_BkTestID, BkTestDet)
            End If

            ret.BkTestID = Me.m_BkTestID
            ReqEoDBkTest(ret)

            If g_ofrmBkTestRep Is Nothing OrElse g_ofrmBkTestRep.IsDisposed Then
                Dim r As New Rectangle(0, 0, 0, 0)
                g_ofrmBkTestRep = New frmBkTestRep(r)
            End If

            g_ofrmBkTestRep.Symbol = g_objScripMaster.GetSymbol(ret.Token, "L")

            AssignMDIParent()
            g_ofrmBkTestRep.Show()
            Me.m_BkTestID = -1
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            ' Cash segments open the cash lookup, and every other segment opens the derivatives
            ' selector. Both raise AddScrips, handled below.
            Dim seg As ExchSegment = CType(CType(Me.cmbSegment.SelectedItem, clsValDescPair).Value, ExchSegment)
            Select Case seg
                Case ExchSegment.BSECash, ExchSegment.NSECash
                    If m_objFrmCashLkUp Is Nothing OrElse m_objFrmCashLkUp.IsDisposed Then
                        Me.m_objFrmCashLkUp = New frmCashLookup(New Rectangle(0, 0, 0, 0))
                    End If
                    With m_objFrmCashLkUp
                        .Segment = seg
                        .MdiParent = Me.MdiParent
                        .ShowInTaskbar = False
                        .BringToFront()
                        .Show()
                    End With
                Case Else

                    If m_objFrmFNOSel Is Nothing OrElse m_objFrmFNOSel.IsDisposed Then
                        Me.m_objFrmFNOSel = New frmFNOSelect(New Rectangle(0, 0, 0, 0))
                    End If
                    With m_objFrmFNOSel
                        .Segment = seg
                        .MdiParent = Me.MdiParent
                        .ShowInTaskbar = False
                        .BringToFront()
                        .Show()
                    End With
            End Select
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmSelCont_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Delete removes only the selected study and only while the list has focus. Marking
            ' the key as handled stops further processing of the key.
            If e.KeyCode = Keys.Delete AndAlso Me.ActiveControl Is lstStudies Then
                e.Handled = True
                Me.lstStudies.Items.Remove(Me.lstStudies.SelectedItem)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmSelCont_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Clearing first keeps a repeated Load from duplicating segments.
            If Me.cmbSegment.Items.Count > 0 Then
                Me.cmbSegment.Items.Clear()
            End If
            Me.cmbSegment.Items.AddRange(GetAllSegments())
            If Me.cmbSegment.Items.Count > 0 Then
                Me.cmbSegment.SelectedIndex = 0
            End If
            ' Defaults the range to today, from midnight to the last second of the day.
            Me.dtpFrDt.Value = New Date(Now.Year, Now.Month, Now.Day)
            Me.dtpToDt.Value = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
            Me.cmbPer.Items.AddRange(Me.GetAllPeriods())
            If Me.cmbPer.Items.Count > 0 Then
                Me.cmbPer.SelectedIndex = 0
            End If
            ' The date-range options panel is shown only when the global setting is on.
            Me.pnlOptions.Visible = g_bDateRangeInBkTest
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The list index is passed along so that OnOptFormClosed knows which entry to replace. With
    ''' nothing selected, ind is Nothing, and the resulting exception is caught and logged.
    ''' </summary>
    Private Sub lstStudies_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstStudies.DoubleClick
        Try
            Dim ind As clsValDescPair

            ind = CType(Me.lstStudies.SelectedItem, clsValDescPair)
            OpenOptForm(CType(ind.Value, Indicator), Me.lstStudies.SelectedIndex)

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both selection windows. Only the first token is kept, and an empty array raises an
    ''' exception that is caught and logged.
    ''' </summary>
    Private Sub m_objFrmCashLkUp_AddScrips(ByVal aTokens() As UInt32) Handles m_objFrmFNOSel.AddScrips, m_objFrmCashLkUp.AddScrips
        Try
            Me.lblScrip.Tag = aTokens(0)
            Me.lblScrip.Text = g_objScripMaster.GetSymbol(aTokens(0), "L")
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveAll.Click
        Try
            If MsgBox("Remove all Studies?", g_mbsYesNoQues) = MsgBoxResult.Yes Then
                Me.lstStudies.Items.Clear()
                ' After clearing, the context menu is detached, so Remove All is not offered on
                ' this list until a study is added again.
                Me.lstStudies.ContextMenuStrip = Nothing
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The value of each entry becomes BkTestReq.Per through btnBkTest_Click. For example, choosing
    ''' 4 Hours sends 240 and choosing 1 Min sends 1. On failure, an empty array is returned so
    ''' AddRange adds nothing.
    ''' </summary>
    Private Function GetAllPeriods() As clsValDescPair()
        Try
            Dim tmp(12) As clsValDescPair

            tmp(0) = New clsValDescPair(0, "Tick-by-Tick")
            tmp(1) = New clsValDescPair(1, "1 Min")
            tmp(2) = New clsValDescPair(2, "2 Min")
            tmp(3) = New clsValDescPair(3, "3 Min")
            tmp(4) = New clsValDescPair(5, "5 Min")
            tmp(5) = New clsValDescPair(10, "10 Min")
            tmp(6) = New clsValDescPair(15, "15 Min")
            tmp(7) = New clsValDescPair(30, "30 Min")
            tmp(8) = New clsValDescPair(60, "1 Hour")
            tmp(9) = New clsValDescPair(240, "4 Hours")
            tmp(10) = New clsValDescPair(1, "Daily")
            tmp(11) = New clsValDescPair(1, "Weekly")
            tmp(12) = New clsValDescPair(1, "Monthly")
            Return tmp
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
            Dim tmp(-1) As clsValDescPair
            Return tmp
        End Try
    End Function

    ''' <summary>
    ''' Opens the options dialog modally in editing mode. Its FormClosed handler runs before
    ''' ShowDialog returns, so the list is updated before the dialog is disposed.
    ''' </summary>
    Private Sub OpenOptForm(ByVal stInd As Indicator, ByVal iIndex As Integer)
        Try
            Dim fOpt As New frmOptions
            With fOpt
                .Ctls = stInd.Options.Ctls
                .xtbProps = stInd.Options.xtbProps
                .Params = stInd.Params
                .LPs = stInd.aLP
                .LstIndex = iIndex
                .Text = "Options for " & stInd.Options.IndName
                .InitPosn = New Point(Me.Left + (Me.Width - .Width) \ 2, Me.Top + (Me.Height - .Height) \ 2)
                .ShowInTaskbar = False
                .BackTest = True

                ' The handler is attached to a new dialog instance each time, so it fires once per
                ' edit.
                AddHandler .FormClosed, AddressOf OnOptFormClosed
                .Editing = True
                .ShowDialog()
                .Dispose()
            End With
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the edited parameters only when the dialog returned OK.
    ''' </summary>
    Private Sub OnOptFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Try
            Dim fOpt As frmOptions = CType(sender, frmOptions)
            If fOpt.dlgRes <> Windows.Forms.DialogResult.OK Then
                Return
            End If
            Dim ind As clsValDescPair
            ind = CType(Me.lstStudies.Items(fOpt.LstIndex), clsValDescPair)
            Dim ni As Indicator = CType(ind.Value, Indicator)
            ' Saves SubChart and IndScale before Params is replaced, so that these two settings
            ' survive the edit.
            Dim iSubChart As Integer = ni.Params.SubChart
            Dim blnIndScale As Boolean = ni.Params.IndScale

            ni.Params = fOpt.Params
            ni.Params.SubChart = iSubChart        'Need to set since this won't change in frmParam
            ni.Params.IndScale = blnIndScale      'Need to set since this won't change in frmParam

            ni.aLP = fOpt.LPs
            ' Recomputes the derived properties and the description from the new parameters.
            ni = PopulateOthProp(ni)
            ni.ParamDefn = GetParamDefn(ni)

            ' Replaces the whole list item so that the displayed text shows the new parameter
            ' description and the stored Indicator holds the edits.
            Me.lstStudies.Items(fOpt.LstIndex) = New clsValDescPair(ni, ni.ParamDefn)

        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgAssignMDIParent()

    ''' <summary>
    ''' When called off the UI thread, it invokes itself on the form's thread, which then takes the
    ''' direct branch and sets the report's MDI parent.
    ''' </summary>
    Private Sub AssignMDIParent()
        Try
            If Me.InvokeRequired Then
                Dim d As New dgAssignMDIParent(AddressOf AssignMDIParent)
                Me.Invoke(d)
            Else
                g_ofrmBkTestRep.MdiParent = Me.MdiParent
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

End Class
