' Moves a tab page's controls into a floating MDI child tool window and back again. Undock copies
' the page's controls into a new frmTP, keeps the page in the form's Tag, removes the page from
' its tab control and hooks FormClosing to DockBack. When the close is not cancelled, DockBack
' returns the controls to the stored page and reinserts it into m_tab in order of the pages' Tag
' numbers. After each move, ReqQuotes requests feed data again for any market watch among the
' direct children.
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class clsTabDockUndock

    Partial Public Class frmTP

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    Private m_tab As TabControl
    Private m_DefSize As Size
    Public Property DefSize() As Size
        Get
            Return m_DefSize
        End Get
        Set(ByVal Value As Size)
            m_DefSize = Value
        End Set
    End Property

    Public Sub Undock(ByVal tpg As TabPage)
        Try
            ' A double-click on a tab strip with no page left passes none.
            If tpg Is Nothing Then Exit Sub
            ' A page that holds a nested TabControl is never undocked.
            For Each ctrl As Control In tpg.Controls
                If TypeOf ctrl Is TabControl Then
                    Return
                End If
            Next

            Dim frm As New frmTP
            frm.FormBorderStyle = FormBorderStyle.SizableToolWindow
            ' A DefSize of zero by zero, which is the default, means the page's own size is used.
            ' If either dimension is nonzero, DefSize is used as it is; for example, 0 by 300
            ' gives a client area 0 wide.
            If Not (m_DefSize.Height <> 0 OrElse m_DefSize.Width <> 0) Then
                frm.ClientSize = tpg.Size
            Else
                frm.ClientSize = m_DefSize
            End If

            frm.Text = tpg.Text

            'DONE: Apply the current Font and ForeColor
            frm.ForeColor = tpg.ForeColor
            frm.Font = tpg.Font

            Dim tcTbl As TabControl
            tcTbl = tpg.Parent

            ' While undocked, the page belongs to no tab control, so the Tag is DockBack's only
            ' route back to it.
            frm.Tag = tpg

            TransferControls(tpg, frm)

            'DONE: Handles the close to DockBack (on closing: Mono has taken the controls off a closed window)
            AddHandler frm.FormClosing, AddressOf DockBack


            ' The page is removed only after its controls have left it and the close handler is
            ' attached.
            tcTbl.TabPages.Remove(tpg)
            ' Mono leaves the page now at the selected index hidden (as frmTabsMW's close does).
            If Not tcTbl.SelectedTab Is Nothing Then tcTbl.SelectedTab.Show()

            frm.MdiParent = g_objMDINeutrino
            frm.ShowInTaskbar = False

            frm.Show()
            ReqQuotes(frm)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

    End Sub

    Private Sub TransferControls(ByVal tpg As TabPage, ByVal frm As Form)
        Try
            If tpg.HasChildren Then
                ' Adding a control to a new parent removes it from the old collection, so walking
                ' from the last index down keeps the unvisited indexes valid.
                For i As Integer = tpg.Controls.Count - 1 To 0 Step -1
                    Dim ctl As Control = tpg.Controls(i)
                    frm.Controls.Add(ctl)
                    If ctl.HasChildren Then
                        TransferControls(ctl)
                    End If
                Next
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try

    End Sub

    Private Sub TransferControls(ByVal frm As Form, ByVal tpg As TabPage)
        Try
            If frm.HasChildren Then
                For i As Integer = frm.Controls.Count - 1 To 0 Step -1
                    Dim ctl As Control = frm.Controls(i)
                    tpg.Controls.Add(ctl)
                    If ctl.HasChildren Then
                        TransferControls(ctl)
                    End If
                Next
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves nothing: it sets each child, at every nested level, to the index it already holds.
    ''' </summary>
    Private Sub TransferControls(ByVal ctlParent As Control)
        Try
            If ctlParent.HasChildren Then
                For i As Integer = ctlParent.Controls.Count - 1 To 0 Step -1
                    Dim ctl As Control = ctlParent.Controls(i)
                    ctlParent.Controls.SetChildIndex(ctl, i)
                    If ctl.HasChildren Then
                        TransferControls(ctl)
                    End If
                Next
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Sub DockBack(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Try
            ' If an earlier handler cancelled the close, the form stays open and keeps the
            ' controls.
            If e.Cancel Then Exit Sub
            Dim frm As Form
            frm = sender

            Dim iTg As Integer = 0
            Dim tpg As TabPage
            tpg = frm.Tag
            ' The page goes in front of the first page with a larger Tag number. For example, with
            ' tags 1, 3 and 5, a page tagged 4 passes 1 and 3, so iTg is 2, and it is inserted at
            ' index 2.
            For Each tp As TabPage In m_tab.TabPages
                If ClassLibrary.mdlCommon.Conv2Int(tpg.Tag) < ClassLibrary.mdlCommon.Conv2Int(tp.Tag) Then
                    tpg.ForeColor = frm.ForeColor
                    tpg.Font = frm.Font
                    TransferControls(frm, tpg)
                    m_tab.TabPages.Insert(iTg, tpg)
                    m_tab.SelectedTab = tpg
                    ReqQuotes(tpg)
                    Exit Sub
                End If
                iTg += 1
            Next
            ' Reached when no page has a larger Tag number, so iTg equals the page count and the
            ' page is appended at the end.
            tpg.ForeColor = frm.ForeColor
            tpg.Font = frm.Font
            TransferControls(frm, tpg)
            m_tab.TabPages.Insert(iTg, tpg)
            m_tab.SelectedTab = tpg
            ReqQuotes(tpg)


        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks again for the quotes of a market watch that has moved: a quote that came while the
    ''' watch was in neither window stopped its feed.
    ''' </summary>
    Private Sub ReqQuotes(ByVal ctlParent As Control)
        For Each ctl As Control In ctlParent.Controls
            If TypeOf ctl Is frmMarketWatch Then RequestBCastData(CType(ctl, frmMarketWatch).GetTokens())
        Next
    End Sub

End Class
