' Shows download progress for a series of files and keeps a running list of finished files, both
' on screen and in a text log beside the executable. ShowProg is called repeatedly while
' downloading, and ShowFinalUpdate is called once at the end. The field m_sCurrFile links the two
' calls: a file counts as finished when the name changes or the final update arrives. Both methods
' marshal onto the UI thread.
Imports System.Windows.Forms
Imports ClassLibrary.mdlCommon

Public Class frmProg
    Private m_sCurrFile As String = String.Empty
    Private m_DwnldLog As New ClassLibrary.clsWriteLog(Application.StartupPath & "\EXEDownloadLog.txt")

    Private Delegate Sub dgShowProg(ByVal sName As String, ByVal iMax As Integer, ByVal iVal As Integer)
    Public Sub ShowProg(ByVal sName As String, ByVal iMax As Integer, ByVal iVal As Integer)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgShowProg(AddressOf ShowProg), New Object() {sName, iMax, iVal})
            Else
                ' A change of name means the previous file is done. For example, calls for "a",
                ' "a", then "b" record "Downloaded a" on the first "b" call. The first call has no
                ' previous file, so nothing is recorded.
                If Not m_sCurrFile = sName Then
                    If Not m_sCurrFile = String.Empty Then
                        ' New entries go at the top, so the most recent file is listed first.
                        txtFileList.Text = "Downloaded " & m_sCurrFile & ControlChars.CrLf & txtFileList.Text
                        m_DwnldLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.ffff") & " - Downloaded " & m_sCurrFile)
                        lblProg.Text = "Downloaded " & m_sCurrFile
                    End If
                    m_sCurrFile = sName
                End If

                lblProg.Text = "Downloading file " & sName & "..."
                pgb.Maximum = iMax
                pgb.Value = iVal
                pgb.Refresh()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgShowFinalUpdate()
    Public Sub ShowFinalUpdate()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgShowFinalUpdate(AddressOf ShowFinalUpdate))
            Else
                ' The last file never sees a name change, so it is recorded here. Clearing
                ' m_sCurrFile lets a later download sequence start without recording a stale file.
                If Not m_sCurrFile = String.Empty Then
                    txtFileList.Text = "Downloaded " & m_sCurrFile & ControlChars.CrLf & txtFileList.Text
                    m_DwnldLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.ffff") & " - Downloaded " & m_sCurrFile)
                End If
                m_sCurrFile = String.Empty
                lblProg.Text = "Download complete"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
