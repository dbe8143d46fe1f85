Imports ClassLibrary

''' <summary>
''' Web links in tabs: each page opened through ShowWebPage gets a tab holding a frmBrowser, like
''' frmTabsMW holds market watches. A link already open is brought to the front instead.
''' </summary>
Public Class frmTabsWL

    Public Sub New()
        Me.New(New Rectangle)
    End Sub

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
    End Sub

    ''' <summary>
    ''' Opens sLink in a tab. A non-empty PostData is sent as the form body of a POST (the fund
    ''' pay-in/pay-out pages take the user this way).
    ''' </summary>
    Public Sub ShowWebPage(ByVal sLink As String, ByVal PostData() As Byte)
        Try
            If String.IsNullOrEmpty(sLink) Then Exit Sub
            For Each tp As TabPage In tabForms.TabPages
                If tp.Tag IsNot Nothing AndAlso tp.Tag.ToString = sLink AndAlso (PostData Is Nothing OrElse PostData.Length = 0) Then
                    tabForms.SelectedTab = tp
                    Exit Sub
                End If
            Next
            Dim ofrm As New frmBrowser
            ofrm.TopLevel = False
            ofrm.FormBorderStyle = FormBorderStyle.None
            ofrm.Dock = DockStyle.Fill
            Dim tpNew As New TabPage(sLink)
            tpNew.Tag = sLink
            tpNew.Controls.Add(ofrm)
            tabForms.TabPages.Add(tpNew)
            tabForms.SelectedTab = tpNew
            AddHandler ofrm.TextChanged, Sub(sender As Object, e As EventArgs) tpNew.Text = ofrm.Text
            ofrm.Show()
            If PostData IsNot Nothing AndAlso PostData.Length > 0 Then
                ofrm.wbBrowser.Navigate(sLink, "", PostData, "Content-Type: application/x-www-form-urlencoded" & vbCrLf)
            Else
                ofrm.Link = sLink
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnCloseTab_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCloseTab.Click
        Try
            If tabForms.SelectedTab Is Nothing Then Exit Sub
            Dim tp As TabPage = tabForms.SelectedTab
            If tp.Controls.Count > 0 Then DirectCast(tp.Controls(0), Form).Close()
            tabForms.TabPages.Remove(tp)
            If tabForms.TabPages.Count = 0 Then Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
