Imports System.Net
Imports System.IO
Imports ClassLibrary.mdlCommon

Public Class frmDownLoad

    ''' <summary>
    ''' Names of the files to fetch, relative to m_sURL. Files2Download sets the list and
    ''' btnStart_Click walks it in order.
    ''' </summary>
    Private m_aFilenames() As String
    ''' <summary>
    ''' Base address that DownloadFile puts in front of each file name.
    ''' </summary>
    Private m_sURL As String

    Public Property Files2Download() As String()
        Get
            Return m_aFilenames
        End Get
        Set(ByVal value As String())
            ' The setter keeps its own copy, so later changes to the caller's array do not touch
            ' the list. Passing Nothing throws here because value.Length is read first. An empty
            ' array gives an empty list.
            ReDim m_aFilenames(value.Length - 1)
            Array.Copy(value, m_aFilenames, value.Length)
        End Set
    End Property

    Public Property URL() As String
        Get
            Return m_sURL
        End Get
        Set(ByVal value As String)
            m_sURL = value
        End Set
    End Property


    ''' <summary>
    ''' End terminates the whole application, not only this form.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try

            End

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim bOK As Boolean

        Try

            ' The downloads run on the UI thread, so the wait cursor and the Refresh calls are
            ' what keep the user informed while the form cannot repaint on its own.
            Cursor = Cursors.WaitCursor
            btnStart.Enabled = False
            lblStatusMsg.Text = "Downloading..........."
            lblStatusMsg.Refresh()

            bOK = False
            If Not m_aFilenames Is Nothing AndAlso m_aFilenames.Length > 0 Then
                For i As Integer = 0 To m_aFilenames.Length - 1
                    lblMessage.Text = "Downloading file  " & m_aFilenames(i)
                    ' DownloadFile catches its own errors and returns False, so a failed file is
                    ' reported and the loop carries on with the next one.
                    bOK = DownloadFile(m_aFilenames(i))
                    If bOK Then
                        lblStatusMsg.Text = " File " & m_aFilenames(i) & " Downloaded"

                    Else
                        lblStatusMsg.Text = " Error Downloading " & m_aFilenames(i)
                    End If
                    lblStatusMsg.Refresh()

                Next
            End If


        Catch Ex As Exception
            MsgBox(" Problem Downloading files. Please start again, check Internet Connection.")
            ErrorLog(Ex)
        Finally
            ' These are restored in Finally so the cursor and button come back even after an
            ' unexpected error.
            Cursor = Cursors.Default
            btnStart.Enabled = True
        End Try
    End Sub

    Private Sub frmDownLoad_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblMessage.Text = "Download Updates...."
            ' The form is shown before Start is clicked so the window is visible while the
            ' download blocks the UI thread. Loading the form therefore starts the download
            ' straight away.
            Me.Show()
            btnStart.PerformClick()
        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a file name to its temporary download name by swapping the extension for .dnl, e.g.
    ''' "Setup.exe" becomes "Setup.dnl". A name with no dot makes Substring throw; the error is
    ''' logged and the name is returned unchanged.
    ''' </summary>
    Private Function GetFileName(ByVal sFileName As String) As String
        Try
            If Not sFileName.EndsWith(".dnl") Then
                sFileName = sFileName.Substring(0, sFileName.LastIndexOf(".")) & ".dnl"
            End If

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
        Return sFileName

    End Function

    ''' <summary>
    ''' Fetches one file from m_sURL and writes it beside the executable under its .dnl name, then
    ''' lets OnDownloadComplete swap it in. Returns True only when every step succeeded.
    ''' </summary>
    Function DownloadFile(ByVal sFile As String) As Boolean
        Dim sURLFilename As String
        Dim sDestnFilename As String = String.Empty
        Dim bDownLoaded As Boolean = False
        Dim resStream As Stream = Nothing
        Dim flStream As FileStream = Nothing
        Try
            Dim objRes As HttpWebResponse
            Dim b() As Byte
            Dim cBuffer, lBytesRead As Integer
            Dim nBytesRead As Integer

            sURLFilename = m_sURL & "\" & sFile
            ' Downloading to the .dnl name leaves the current file untouched until the transfer
            ' has finished.
            sDestnFilename = Application.StartupPath & "\" & GetFileName(sFile)

            ' Create an HttpWebRequest Object
            objRes = DirectCast(DirectCast(WebRequest.Create(sURLFilename), HttpWebRequest).GetResponse, HttpWebResponse)

            resStream = objRes.GetResponseStream
            cBuffer = 10240
            ReDim b(cBuffer - 1)
            lBytesRead = 0

            SetPrgBarValues(objRes.ContentLength, sFile)

            Do While True
                ' Makes room for a full cBuffer read at offset lBytesRead, doubling when short.
                ' After the first 10240 bytes the array grows to 20480, and to 40960 once 30720
                ' bytes are held. The whole body stays in memory until the disk write.
                If b.Length < lBytesRead + cBuffer Then ReDim Preserve b(Math.Max(b.Length * 2, lBytesRead + cBuffer) - 1)
                nBytesRead = resStream.Read(b, lBytesRead, cBuffer)

                ' A Read that returns 0 marks the end of the stream. Shorter non-zero reads just
                ' advance lBytesRead.
                If nBytesRead = 0 Then Exit Do
                lBytesRead = lBytesRead + nBytesRead
                IncreasePrgBarValues(lBytesRead)
            Loop

            flStream = New FileStream(sDestnFilename, FileMode.Create, FileAccess.Write)
            flStream.Write(b, 0, lBytesRead)

            resStream.Close()
            flStream.Close()
            ' Passes the final name, not the .dnl one, so OnDownloadComplete can work out both
            ' names.
            OnDownloadComplete(Application.StartupPath & "\" & sFile)
            bDownLoaded = True

        Catch Ex As Exception
            ErrorLog(Ex)
            bDownLoaded = False
        Finally
            If Not resStream Is Nothing Then resStream.Close()
            If Not flStream Is Nothing Then flStream.Close()
        End Try
        Return bDownLoaded
    End Function

    ''' <summary>
    ''' Keeps a backup of the current file by inserting OLD before its extension, e.g.
    ''' "C:\App\Tool.exe" becomes "ToolOLD.exe", and deletes any earlier backup first. It then
    ''' renames the .dnl download to the original name. If no file exists yet, only that second
    ''' rename happens.
    ''' </summary>
    Public Sub OnDownloadComplete(ByVal sFileName As String)
        Dim sOldFileName As String
        Try
            ' The download is complete -- time to rename the file and 
            ' replace existing files

            With My.Computer.FileSystem
                If .FileExists(sFileName) Then
                    sOldFileName = sFileName.Insert(sFileName.LastIndexOf("."), "OLD")
                    If .FileExists(sOldFileName) Then .DeleteFile(sOldFileName)
                    .RenameFile(sFileName, Path.GetFileName(sOldFileName))
                End If

                .RenameFile(GetFileName(sFileName), Path.GetFileName(sFileName))
            End With

        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

    'This is a delegate that has same signature as the SetPrgBarValues method 
    Private Delegate Sub dgSetPrgBarValues(ByVal lFileSize As Long, ByVal sFileName As String)
    Private Delegate Sub dgIncreasePrgBarValues(ByVal BytesRead As Long)

    Public Sub SetPrgBarValues(ByVal lFileSize As Long, ByVal sFileName As String)
        Dim d As dgSetPrgBarValues
        Try
            ' When called off the UI thread, this re-enters itself on the UI thread through
            ' Invoke, since controls may only be changed from the thread that created them.
            If Me.InvokeRequired Then
                d = New dgSetPrgBarValues(AddressOf SetPrgBarValues)
                Me.Invoke(d, New Object() {lFileSize, sFileName})
            Else
                If sFileName <> "" Then
                    lblMessage.Text = "Download started : " & sFileName
                    lblStatusMsg.Text = "Downloading..........."
                End If
                prgDownLoad.Maximum = 100
                ' The bar always runs from 0 to 100, and Step holds the bytes per percent: a
                ' 50000-byte file gives 50000 \ 100 + 1 = 501. An unknown length (ContentLength
                ' -1) gives Step 1 and the marquee style.
                prgDownLoad.Step = lFileSize \ 100 + 1
                prgDownLoad.Style = If(lFileSize > 0, ProgressBarStyle.Blocks, ProgressBarStyle.Marquee)
                prgDownLoad.Value = 0
                prgDownLoad.Minimum = 0
            End If
        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

    Public Sub IncreasePrgBarValues(ByVal BytesRead As Long)
        Dim d As dgIncreasePrgBarValues
        Try
            If Me.InvokeRequired Then
                d = New dgIncreasePrgBarValues(AddressOf IncreasePrgBarValues)
                Me.Invoke(d, New Object() {BytesRead})
            Else
                If BytesRead > 0 Then
                    ' Converts bytes to a percentage using the Step set in SetPrgBarValues, capped
                    ' at Maximum: 10240 bytes of the 50000-byte file give 10240 \ 501 = 20.
                    prgDownLoad.Value = Math.Min(BytesRead \ prgDownLoad.Step, prgDownLoad.Maximum)
                Else
                    prgDownLoad.Value = 100
                End If
            End If
        Catch Ex As Exception
            ErrorLog(Ex)
        End Try
    End Sub

End Class
