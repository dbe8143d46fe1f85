' Manages named entries from a user file and an optional factory default file, and shows them in a
' modal frmDialog. Both files are read into sorted lists, and MergeSL combines them into m_SL,
' where each default key is wrapped in "<<" and ">>" to set it apart from user keys. LoadList
' shows m_SL and GetValue searches it. SaveList stores a value in m_Value and opens the dialog on
' the user list, and the dialog's events update both that list and m_SL. The user file's last
' write time is tracked so LoadList can reload and re-merge after the file changes on disk.
Imports ClassLibrary
Public Class clsSL
    Private WithEvents objSD As frmDialog

    Private m_ModfDtTm As Date  ' Last modified date and time for JobIDList; used to double check User's Defined List is the latest
    Private m_UserDefSL As SortedList
    Private m_DefaultSL As SortedList   'Default List of Key-Value pairs provided by Factory
    ''' <summary>
    ''' Merged view holding user entries under their own names and default entries under wrapped
    ''' names; a default "STD" appears here as "&lt;&lt;STD&gt;&gt;".
    ''' </summary>
    Private m_SL As SortedList
    Private m_sFileName As String
    Private m_sFacDefFile As String
    Private m_Value As Object
    Private m_sSelectedKey As String
    Private m_sDialogTitle As String
    Private m_sColumnName As String
    Public ReadOnly Property UserDefinedList() As SortedList
        Get
            Return m_UserDefSL
        End Get
    End Property
    Public ReadOnly Property DefaultList() As SortedList
        Get
            Return m_DefaultSL
        End Get
    End Property
    Public Property FileName() As String
        Get
            Return m_sFileName
        End Get
        Set(ByVal value As String)
            m_sFileName = value
        End Set
    End Property
    Public ReadOnly Property SelectedKey() As String
        Get
            Return m_sSelectedKey
        End Get
    End Property
    Public WriteOnly Property DialogTitle() As String
        Set(ByVal value As String)
            m_sDialogTitle = value
        End Set
    End Property
    Public WriteOnly Property ColumnName() As String
        Set(ByVal value As String)
            m_sColumnName = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every list Nothing; LoadDefFile is what fills m_DefaultSL and m_SL for an instance
    ''' made this way.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal sFile As String, Optional ByVal sFacDefFile As String = "")
        Try
            m_sFileName = sFile
            m_UserDefSL = RetreiveFromFile(sFile)
            ' Recorded right after the read so LoadList can tell whether the file has been written
            ' since.
            m_ModfDtTm = (New System.IO.FileInfo(sFile)).LastWriteTime

            m_sFacDefFile = sFacDefFile
            If m_sFacDefFile <> String.Empty Then
                m_DefaultSL = RetreiveFromFile(m_sFacDefFile)
            End If

            ' Runs even without a default file, in which case m_SL holds only the user entries.
            MergeSL()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub LoadDefFile(ByVal sFacDefFile As String)
        Dim deModuleDefKey As DictionaryEntry

        Try
            m_sFacDefFile = sFacDefFile

            m_DefaultSL = RetreiveFromFile(m_sFacDefFile)
            ' Rebuilt from the defaults alone, so m_SL holds no user entries until MergeSL runs
            ' again.
            m_SL = New SortedList

            For Each deModuleDefKey In m_DefaultSL
                m_SL.Add("<<" & deModuleDefKey.Key.ToString & ">>", deModuleDefKey.Value)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub objSD_NewList(ByVal sListName As String) Handles objSD.NewList
        Try
            ' Adding to both lists keeps m_SL in step without a re-merge. If the name already
            ' exists in the user list, Add throws before SelectedKey is set, and neither list
            ' changes.
            m_UserDefSL.Add(sListName, m_Value) 'Either Add a new key in
            m_sSelectedKey = sListName

            m_SL.Add(sListName, m_Value)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub objSD_OverwriteList(ByVal sListName As String) Handles objSD.OverwriteList
        Try
            m_UserDefSL.Item(sListName) = m_Value
            m_sSelectedKey = sListName

            m_SL.Item(sListName) = m_Value
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub objSD_OnLoadList(ByVal sListName As String) Handles objSD.OnLoadList
        Try
            m_sSelectedKey = sListName
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub objSD_RemoveKey(ByVal sListName As String) Handles objSD.RemoveKey
        Try
            ' SortedList.Remove ignores a missing key. The user file is rewritten at once, whereas
            ' adds and replaces wait for Save2File.
            m_UserDefSL.Remove(sListName)
            m_SL.Remove(sListName)

            Save2File()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub objSD_OnLoadError(ByVal sListName As String) Handles objSD.OnLoadError
        Try
            MsgBox(sListName & " is not available")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub SaveList(ByVal Value As Object, Optional ByVal sListName As String = "", Optional ByVal bSaveAs As Boolean = True)
        Try
            Dim sProtectedList As String()

            m_Value = Value
            m_sSelectedKey = String.Empty

            If sListName = String.Empty OrElse bSaveAs = True Then
                ' The save dialog gets the user list rather than m_SL, and the default names are
                ' passed separately, unwrapped, as ProtectedList.
                objSD = New frmDialog(m_UserDefSL)
                ' Starts empty so the dialog gets a zero-length array when there are no defaults.
                ' ReDim with Count - 1 also gives zero length when the default list is empty.
                sProtectedList = New String() {}
                If m_DefaultSL IsNot Nothing Then
                    ReDim sProtectedList(m_DefaultSL.Count - 1)
                    m_DefaultSL.Keys.CopyTo(sProtectedList, 0)
                End If
                objSD.ProtectedList = sProtectedList
                objSD.DialogType = frmDialog.eDialogType.Save
                objSD.DialogTitle = m_sDialogTitle
                objSD.ColumnName = m_sColumnName
                objSD.xtbKey.Text = sListName

                objSD.ShowDialog()
                objSD.Dispose()
            Else
                objSD_OverwriteList(sListName.ToUpper)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub Save2File()
        Try
            Dim oFileIO As New clsFileIO
            Dim aryList As New ArrayList

            aryList.Add(m_UserDefSL)
            oFileIO.SaveArrList2File(aryList, m_sFileName)
            ' Refreshed after writing so the next LoadList does not reload a file this class just
            ' wrote.
            m_ModfDtTm = (New System.IO.FileInfo(m_sFileName)).LastWriteTime
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' m_DefaultSL must exist. m_SL gets the list at once, under its marked name.
    ''' </summary>
    Public Sub SaveDefList(ByVal Value As Object, ByVal sListName As String)
        Try
            ' Keys here are plain default names, while the m_SL entry below uses the wrapped form,
            ' so "STD" becomes "<<STD>>".
            If m_DefaultSL.ContainsKey(sListName) Then
                m_DefaultSL.Item(sListName) = Value
            Else
                m_DefaultSL.Add(sListName, Value) 'Either Add a new key in
            End If
            m_SL("<<" & sListName & ">>") = Value
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub SaveDef2File()
        Try
            ' An empty default list is not written, so the default file keeps its previous
            ' contents.
            If m_DefaultSL.Count > 0 Then
                Dim oFileIO As New clsFileIO
                Dim aryList As New ArrayList

                aryList.Add(m_DefaultSL)
                oFileIO.SaveArrList2File(aryList, m_sFacDefFile)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub LoadList()
        Try
            Dim sProtectedList As String()

            m_sSelectedKey = String.Empty

            'THIS IS A DOUBLE CHECK to ensure m_UserDefSL is the most uptodate (for migration from prev version to new version, m_UserDefSL will be loaded with new items from fac default)
            If (New System.IO.FileInfo(m_sFileName)).LastWriteTime <> m_ModfDtTm Then
                ' Any difference in write time, earlier or later, reloads the user file and
                ' rebuilds m_SL. The defaults stay as already loaded.
                m_UserDefSL = RetreiveFromFile(m_sFileName)
                MergeSL()
            End If

            ' The load dialog shows the merged list, so default entries appear under their "<<"
            ' ">>" names, while ProtectedList holds the plain names.
            objSD = New frmDialog(m_SL)
            sProtectedList = New String() {}
            If m_DefaultSL IsNot Nothing Then
                ReDim sProtectedList(m_DefaultSL.Count - 1)
                m_DefaultSL.Keys.CopyTo(sProtectedList, 0)
            End If
            objSD.ProtectedList = sProtectedList
            objSD.DialogType = frmDialog.eDialogType.Load
            objSD.DialogTitle = m_sDialogTitle
            objSD.ColumnName = m_sColumnName

            objSD.ShowDialog()
            objSD.Dispose()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Function GetValue(ByVal sKey As String) As Object
        Try
            ' Searches the merged list, so a default entry is found only by its wrapped name, as
            ' in GetValue("<<STD>>"). A missing key or an error gives Nothing.
            If m_SL.Contains(sKey) Then
                GetValue = m_SL.Item(sKey)
            Else
                GetValue = Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
            GetValue = Nothing
        End Try
    End Function
    'MODULE FUNCTIONS
    Private Function RetreiveFromFile(ByVal sFile As String) As SortedList
        Try
            Dim oFileIO As New clsFileIO
            Dim aryList As New ArrayList

            ' Only item 0 of the list read from the file is used, and it is taken as the sorted
            ' list. A false read or an exception falls through to a new empty list.
            If oFileIO.ReadFile2ArrList(sFile, aryList) Then
                Return aryList.Item(0)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return New SortedList
    End Function
    Private Sub MergeSL()
        Dim deUserDefKey As DictionaryEntry
        Dim deModuleDefKey As DictionaryEntry

        Try
            ' Built fresh each time, with user entries first and then defaults under wrapped
            ' names. A duplicate key makes SortedList.Add throw, which ends the merge at that
            ' point and leaves m_SL partly filled.
            m_SL = New SortedList

            If m_UserDefSL IsNot Nothing Then
                For Each deUserDefKey In m_UserDefSL
                    m_SL.Add(deUserDefKey.Key, deUserDefKey.Value)
                Next
            End If

            If m_DefaultSL IsNot Nothing Then
                For Each deModuleDefKey In m_DefaultSL
                    m_SL.Add("<<" & deModuleDefKey.Key.ToString & ">>", deModuleDefKey.Value)
                Next
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
