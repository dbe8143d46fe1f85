' Keeps a table of named entries that is saved to a file and lets the user pick a name through a
' modal frmDialog. The constructor reads the table from the file. SaveList and LoadList open the
' dialog on that table, and the handlers below respond to its events by adding, replacing or
' removing entries or by recording the chosen key. SaveList sets m_Value before the dialog opens
' because the add and replace handlers store it. Save2File writes the table back, and failures in
' any member go to ErrorLog instead of propagating.
Imports ClassLibrary

Public Class clsHT
    ''' <summary>
    ''' SaveList and LoadList each assign a new dialog here, and WithEvents attaches the Handles
    ''' methods below to that new instance.
    ''' </summary>
    Private WithEvents objSD As frmDialog

    Private m_HT As Hashtable
    Private m_sFileName As String
    ''' <summary>
    ''' Value waiting to be stored by the NewList or OverwriteList handler, set by SaveList.
    ''' </summary>
    Private m_Value As Object
    Private m_sSelectedKey As String
    Private m_sDialogTitle As String
    Private m_sColumnName As String

    Public ReadOnly Property List() As Hashtable
        Get
            Return m_HT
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


    Public Sub New(ByVal sFile As String)
        Try
            m_sFileName = sFile
            ' RetreiveFromFile falls back to an empty table, so m_HT is set even when the file
            ' cannot be read.
            m_HT = RetreiveFromFile(sFile)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub objSD_NewList(ByVal sListName As String) Handles objSD.NewList
        Try
            ' Hashtable.Add throws on a name already present; that error is logged and the table
            ' is left unchanged.
            m_HT.Add(sListName, m_Value)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub objSD_OverwriteList(ByVal sListName As String) Handles objSD.OverwriteList
        Try
            ' Assigning through Item adds the key if it is absent and replaces the value if it is
            ' present.
            m_HT.Item(sListName) = m_Value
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
            m_HT.Remove(sListName)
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
            m_Value = Value
            ' Cleared so that a key picked by an earlier LoadList is not reported after a save.
            m_sSelectedKey = String.Empty

            ' The dialog opens when no name is given or when save-as is requested, which is the
            ' default. Only a named call with bSaveAs False stores directly, under the upper-cased
            ' name: SaveList(v, "Jobs", False) stores v under "JOBS".
            If sListName = String.Empty OrElse bSaveAs = True Then
                objSD = New frmDialog(m_HT)
                objSD.DialogType = frmDialog.eDialogType.Save
                objSD.DialogTitle = m_sDialogTitle
                objSD.ColumnName = m_sColumnName
                objSD.xtbKey.Text = sListName

                objSD.ShowDialog()
            Else
                objSD_OverwriteList(sListName.ToUpper)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub Save2File()
        Try
            ' An empty table is not written, so the file keeps whatever it last held.
            If m_HT.Count > 0 Then
                Dim oFileIO As New clsFileIO
                Dim aryList As New ArrayList

                ' The table is wrapped as the only item of a list, the layout RetreiveFromFile
                ' reads back as item 0.
                aryList.Add(m_HT)
                oFileIO.SaveArrList2File(aryList, m_sFileName)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub LoadList()
        Try
            m_sSelectedKey = String.Empty

            objSD = New frmDialog(m_HT)
            objSD.DialogType = frmDialog.eDialogType.Load
            objSD.DialogTitle = m_sDialogTitle
            objSD.ColumnName = m_sColumnName

            objSD.ShowDialog()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function GetValue(ByVal sKey As String) As Object
        Try
            ' Gives Nothing both for a missing key and on error, so callers cannot tell these
            ' apart from a stored Nothing.
            If m_HT.Contains(sKey) Then
                GetValue = m_HT.Item(sKey)
            Else
                GetValue = Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
            GetValue = Nothing
        End Try
    End Function

    'MODULE FUNCTIONS

    Private Function RetreiveFromFile(ByVal sFile As String) As Hashtable
        Try
            Dim oFileIO As New clsFileIO
            Dim aryList As New ArrayList

            ' Only the first item of the list read from the file is used, and it is taken as the
            ' table. A false read or an exception falls through to a new empty table.
            If oFileIO.ReadFile2ArrList(sFile, aryList) Then
                Return aryList.Item(0)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return New Hashtable
    End Function


End Class
