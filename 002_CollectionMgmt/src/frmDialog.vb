' Shows the keys of a SortedList or Hashtable so the user can pick or type one, then reports the
' outcome through events instead of a return value. The constructors copy the keys into an array
' and an autocomplete collection, and the Load handler fills the list view from them. The action
' button checks the typed name and raises NewList, OverwriteList, OnLoadList or OnLoadError.
' Pressing Delete in the list raises RemoveKey and removes the key from the form's own copies.
' ColumnName, DialogTitle and DialogType are read when the form loads, so set them before showing
' it.
Option Compare Text

Imports System.Windows.Forms
Imports ClassLibrary

Public Class frmDialog

    Public Event NewList(ByVal sListName As String)
    Public Event OverwriteList(ByVal sListName As String)
    Public Event OnLoadList(ByVal sListName As String)
    Public Event OnLoadError(ByVal sListName As String)
    Public Event OnError(ByVal ex As Exception)
    Public Event RemoveKey(ByVal sListName As String)

    Dim m_DialogType As eDialogType
    Dim m_sDialogTitle As String = "Save List Dialog"
    Dim m_sColumnName As String = "Name"
    ''' <summary>
    ''' Starts empty (upper bound -1), so Array.IndexOf returns -1 and every name counts as
    ''' unprotected until ProtectedList is set.
    ''' </summary>
    Dim m_aProtectedList(-1) As String
    ''' <summary>
    ''' Copy of the collection's keys taken at construction; deleted entries are set to Nothing
    ''' rather than removed, so the array keeps its length.
    ''' </summary>
    Dim aKeys() As String
    Dim Keys As New AutoCompleteStringCollection

    Public Enum eDialogType
        Save = 1
        Load = 2
    End Enum

    Public Property DialogType() As eDialogType
        Get
            Return m_DialogType
        End Get
        Set(ByVal Value As eDialogType)
            m_DialogType = Value
        End Set
    End Property

    Public WriteOnly Property DialogTitle() As String
        Set(ByVal Value As String)
            m_sDialogTitle = Value
        End Set
    End Property

    Public WriteOnly Property ColumnName() As String
        Set(ByVal Value As String)
            m_sColumnName = Value
        End Set
    End Property

    Public WriteOnly Property ProtectedList() As String()
        Set(ByVal Value As String())
            ' Copies the values so later changes to the caller's array have no effect; an empty
            ' input gives an empty list.
            ReDim m_aProtectedList(Value.Length - 1)
            Array.Copy(Value, m_aProtectedList, Value.Length)
        End Set
    End Property

    Public Sub New(ByVal sl As SortedList)
        InitializeComponent()
        ' Keys must be strings to copy into this array; with Count 0, ReDim(-1) makes an empty
        ' array and nothing is added.
        ReDim aKeys(sl.Count - 1)
        sl.Keys.CopyTo(aKeys, 0)
        Keys.AddRange(aKeys)
    End Sub

    Public Sub New(ByVal ht As Hashtable)
        InitializeComponent()
        ReDim aKeys(ht.Count - 1)
        ht.Keys.CopyTo(aKeys, 0)
        Keys.AddRange(aKeys)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            Dim sKeyName As String


            ' Whitespace-only input is rejected before either mode runs, and the dialog stays
            ' open.
            If xtbKey.Text.Trim = "" Then
                MsgBox(m_sColumnName & " cannot be blank")
                Exit Sub
            End If

            If m_DialogType = eDialogType.Save Then

                sKeyName = xtbKey.Text
                ' The "<<" and ">>" markers are stripped only for the protected-name check, so
                ' "<<Default>>" is checked as "Default"; the events still carry the raw text.
                sKeyName = sKeyName.Replace("<<", "").Replace(">>", "")

                If Array.IndexOf(m_aProtectedList, sKeyName) = -1 Then

                    ' Array.IndexOf is case-sensitive whatever Option Compare says, so "list1"
                    ' against an existing "List1" is treated as a new name.
                    If Array.IndexOf(aKeys, xtbKey.Text) <> -1 Then
                        ' Answering No leaves the dialog open so another name can be entered.
                        If MsgBox(m_sColumnName & " already exists. Overwrite?", MsgBoxStyle.YesNo, m_sDialogTitle) = MsgBoxResult.Yes Then
                            RaiseEvent OverwriteList(xtbKey.Text)
                            Me.Close()
                        End If
                    Else
                        RaiseEvent NewList(xtbKey.Text)
                        Me.Close()
                    End If
                Else
                    MsgBox("Default List. Cannot be overwritten")
                End If

            Else

                ' Load mode closes the dialog either way; an unknown name raises OnLoadError
                ' instead of OnLoadList.
                If Array.IndexOf(aKeys, xtbKey.Text) <> -1 Then
                    RaiseEvent OnLoadList(xtbKey.Text)
                    Me.Close()
                Else
                    RaiseEvent OnLoadError(xtbKey.Text)
                    Me.Close()
                End If

            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmSaveDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim sKey As String

            lvwKeys.View = View.Details

            lvwKeys.Columns.Add(m_sColumnName, lvwKeys.Width - 5)

            For Each sKey In aKeys
                lvwKeys.Items.Add(sKey)
            Next

            ' Assumes xtbKey can be cast to TextBox, the type that holds the autocomplete source.
            CType(xtbKey, TextBox).AutoCompleteCustomSource = Keys
            xtbKey.Focus()

            If m_DialogType = eDialogType.Load Then
                btnSave.Text = "&Load"
                Me.Text = "Load " & m_sDialogTitle
            Else
                btnSave.Text = "&Save"
                Me.Text = "Save " & m_sDialogTitle
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub lvwKeys_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwKeys.DoubleClick

        Try

            If lvwKeys.SelectedItems.Count > 0 Then
                xtbKey.Text = lvwKeys.SelectedItems(0).Text
                ' Runs the button handler so a double-click gets the same checks and events as
                ' clicking the button.
                btnSave.PerformClick()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub lvwKeys_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwKeys.KeyDown

        Try


            If e.KeyCode = System.Windows.Forms.Keys.Delete Then
                If lvwKeys.SelectedItems.Count = 0 Then Exit Sub
                Dim sKeyName As String
                sKeyName = lvwKeys.SelectedItems(0).Text
                sKeyName = sKeyName.Replace("<<", "").Replace(">>", "")

                ' The raw item text is used for the event and for every removal; the selected item
                ' is removed last because the earlier steps still read SelectedItems(0).
                If Array.IndexOf(m_aProtectedList, sKeyName) = -1 Then
                    If MsgBox("Delete " & m_sDialogTitle & " - " & lvwKeys.SelectedItems(0).Text, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        RaiseEvent RemoveKey(lvwKeys.SelectedItems(0).Text)
                        Dim iKey As Integer = Array.IndexOf(aKeys, lvwKeys.SelectedItems(0).Text)
                        ' Setting the entry to Nothing stops it matching later Save or Load
                        ' lookups.
                        If iKey <> -1 Then aKeys(iKey) = Nothing
                        Keys.Remove(lvwKeys.SelectedItems(0).Text)
                        lvwKeys.Items.Remove(lvwKeys.SelectedItems(0))
                        xtbKey.Text = ""
                    End If
                Else
                    MsgBox("Default List. Cannot be deleted")
                End If

            ElseIf e.KeyCode = System.Windows.Forms.Keys.Escape Then
                ' Escape closes without raising any event.
                Me.Close()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub lvwKeys_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwKeys.SelectedIndexChanged
        Try

            If lvwKeys.SelectedItems.Count > 0 Then
                xtbKey.Text = lvwKeys.SelectedItems(0).Text
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
