' Drives a server control form: the buttons pass the port to StartListen or call StopListen, while
' OnListeningStarted, OnListeningStopped and DispMsg update the buttons and a message log. Each of
' those three can be called from any thread; off the UI thread it re-invokes itself through a
' matching delegate, so controls are touched only on the UI thread.
Imports ClassLibrary

Public Class frmServer

    Private Delegate Sub dgDispMsg(ByVal sMsg As String)
    Private Delegate Sub dgOnListeningStarted()
    Private Delegate Sub dgOnListeningStopped()

    Public Sub OnListeningStarted()
        Try
            If Me.InvokeRequired = True Then
                Dim d As New dgOnListeningStarted(AddressOf OnListeningStarted)
                ' Invoke waits while the UI thread runs this same method, which then takes the
                ' Else branch.
                Me.Invoke(d)
            Else
                Me.btnStartListening.Enabled = False
                Me.btnStopListening.Enabled = True
                DispMsg("Waiting for connection....")
                DispMsg("Port:" + xtbPort.Text)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnListeningStopped()
        Try
            If Me.InvokeRequired = True Then
                Dim d As New dgOnListeningStopped(AddressOf OnListeningStopped)
                Me.Invoke(d)
            Else
                Me.btnStartListening.Enabled = True
                Me.btnStopListening.Enabled = False
                DispMsg("Listening Stopped")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub DispMsg(ByVal sMsg As String)
        Try
            If Me.InvokeRequired = True Then

                Dim d As New dgDispMsg(AddressOf DispMsg)
                Me.Invoke(d, New Object() {sMsg})
            Else
                ' New lines are prepended, so the newest message is at the top and the text grows
                ' with every call.
                xtbMessages.Text = CStr(TimeOfDay) + ": " + sMsg + ControlChars.NewLine + xtbMessages.Text
            End If
        Catch oex As OutOfMemoryException
            ErrorLog(oex)
            ' Clearing the log after an out-of-memory failure lets later messages start from an
            ' empty box.
            xtbMessages.Text = ""
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnStartListening_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartListening.Click
        Try
            ' CInt throws on non-numeric port text, so StartListen is not reached and the error is
            ' only logged.
            StartListen(CInt(xtbPort.Text))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnStopListening_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopListening.Click
        Try
            StopListen()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
