Imports ClassLibrary

''' <summary>
''' Yes/No questions of the trusted-machine set-up (CheckTrustedMachine): 0 register this PC,
''' 1 confirm the registration, 2 bind the user ID to it.
''' </summary>
Public Class frmSplMsgBox

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
    End Sub

    ''' <summary>
    ''' iMsg 0 and 1 pick the registration texts, and any other value gives the bind question. The
    ''' dialog's result is returned, and an exception returns No, so a failure counts as declining.
    ''' </summary>
    Public Function ShowSplMsgBox(ByVal iMsg As Integer) As DialogResult
        Try
            Select Case iMsg
                Case 0
                    lblMsg.Text = "This computer is not registered as a trusted machine." & vbCrLf & vbCrLf & _
                        "Do you want to register it as your trusted machine?"
                Case 1
                    lblMsg.Text = "Once registered, logins from other computers are checked against this machine." & vbCrLf & vbCrLf & _
                        "Register this computer now?"
                Case Else
                    lblMsg.Text = "Do you want to bind your user ID to this trusted machine?" & vbCrLf & vbCrLf & _
                        "You will then be able to log in from this computer only."
            End Select
            btnNo.Focus()
            Return Me.ShowDialog()
        Catch ex As Exception
            ErrorLog(ex)
            Return DialogResult.No
        End Try
    End Function

End Class
