' Stand-in for DevExpress (DevExpress.XtraBars.Alerter): small pop-up windows near the bottom-right
' corner of the screen showing a caption and a text; a click on one raises AlertClick.
Namespace DevExpress.XtraBars.Alerter

    Public Class AlertClickEventArgs
        Inherits EventArgs

        Private ReadOnly m_frmAlert As Form

        Friend Sub New(ByVal frmAlert As Form)
            m_frmAlert = frmAlert
        End Sub

        ''' <summary>The pop-up that was clicked.</summary>
        Public ReadOnly Property AlertForm() As Form
            Get
                Return m_frmAlert
            End Get
        End Property
    End Class

    Public Delegate Sub AlertClickEventHandler(ByVal sender As Object, ByVal e As AlertClickEventArgs)

    Public Class AlertControl
        Inherits Component

        Private Const cWIDTH As Integer = 280
        Private Const cSHOWMS As Integer = 7000
        Private ReadOnly m_lstOpen As New List(Of Form)

        Public Event AlertClick As AlertClickEventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>True: a pop-up grows to fit its text; False: it keeps a fixed height.</summary>
        Public Property AutoHeight() As Boolean

        ''' <summary>Shows a pop-up above those still open; it closes itself after a few seconds.</summary>
        Public Sub Show(ByVal owner As Form, ByVal caption As String, ByVal text As String, ByVal hotTrackedText As String, ByVal image As Image, ByVal tag As Object)
            Dim frm As New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .Text = caption, .TopMost = True, _
                                      .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual, .Tag = tag}
            Dim lbl As New Label With {.Text = text, .Dock = DockStyle.Fill, .Padding = New Padding(6), .Cursor = Cursors.Hand}
            If AutoHeight Then
                lbl.MaximumSize = New Size(cWIDTH - 12, 0)
                frm.ClientSize = New Size(cWIDTH, Math.Max(40, lbl.GetPreferredSize(New Size(cWIDTH - 12, 0)).Height + 12))
            Else
                frm.ClientSize = New Size(cWIDTH, 60)
            End If
            frm.Controls.Add(lbl)
            If image IsNot Nothing Then frm.Controls.Add(New PictureBox With {.Image = image, .Dock = DockStyle.Left, .Width = image.Width + 8, .SizeMode = PictureBoxSizeMode.CenterImage})

            Dim rcArea As Rectangle = If(owner IsNot Nothing, Screen.FromControl(owner), Screen.PrimaryScreen).WorkingArea
            Dim iBottom As Integer = rcArea.Bottom
            For Each frmOpen As Form In m_lstOpen
                iBottom = Math.Min(iBottom, frmOpen.Top)
            Next
            frm.Location = New Point(rcArea.Right - frm.Width - 4, iBottom - frm.Height - 4)

            Dim tmrClose As New Timer With {.Interval = cSHOWMS}
            AddHandler tmrClose.Tick, Sub(sender As Object, e As EventArgs) frm.Close()
            AddHandler lbl.Click, Sub(sender As Object, e As EventArgs) RaiseEvent AlertClick(Me, New AlertClickEventArgs(frm))
            AddHandler frm.FormClosed, Sub(sender As Object, e As FormClosedEventArgs)
                                           tmrClose.Dispose()
                                           m_lstOpen.Remove(frm)
                                       End Sub
            m_lstOpen.Add(frm)
            frm.Show(owner)
            ' The owner is activated again, so it keeps the keyboard: under Mono a shown pop-up takes it.
            If owner IsNot Nothing Then owner.Activate()
            tmrClose.Start()
        End Sub
    End Class

End Namespace
