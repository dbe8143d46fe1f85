Option Explicit On
Option Strict On
Option Infer Off

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports ClassLibrary.mdlCommon

''' <summary>
''' Saves a form's location and client size under FormName in the user's settings file (an
''' ArrayList holding one Hashtable of FormName to Rectangle) and restores them on the next Load.
''' Location and ClientSize set before Load are used; the saved values fill what the caller left unset.
''' </summary>
Public Class clsFormSettings
    Inherits clsSettings

    Private m_sFormName As String = ""
    Private m_Location As Point
    Private m_ClientSize As Size
    Private m_bLocationIsEmpty As Boolean? = Nothing
    Private m_bSizeIsEmpty As Boolean? = Nothing

    Public Property FormName() As String
        Get
            Return m_sFormName
        End Get
        Set(ByVal value As String)
            m_sFormName = value
        End Set
    End Property

    Public Property Location() As Point
        Get
            Return m_Location
        End Get
        Set(ByVal value As Point)
            m_Location = value
        End Set
    End Property

    Public Property ClientSize() As Size
        Get
            Return m_ClientSize
        End Get
        Set(ByVal value As Size)
            m_ClientSize = value
        End Set
    End Property

    ''' <summary>
    ''' True: no location was given, so with nothing saved the form keeps its own. Unless set, a
    ''' Location of (0, 0) counts as not given; set False to place the form at (0, 0).
    ''' </summary>
    Public Property LocationIsEmpty() As Boolean
        Get
            Return If(m_bLocationIsEmpty.HasValue, m_bLocationIsEmpty.Value, m_Location.IsEmpty)
        End Get
        Set(ByVal value As Boolean)
            m_bLocationIsEmpty = value
        End Set
    End Property

    ''' <summary>
    ''' True: no size was given, so with nothing saved the form keeps its own. Unless set, an empty
    ''' ClientSize counts as not given.
    ''' </summary>
    Public Property SizeIsEmpty() As Boolean
        Get
            Return If(m_bSizeIsEmpty.HasValue, m_bSizeIsEmpty.Value, m_ClientSize.IsEmpty)
        End Get
        Set(ByVal value As Boolean)
            m_bSizeIsEmpty = value
        End Set
    End Property

    Private Function GetFile(ByVal sSettingsFileName As String) As String
        If sSettingsFileName = String.Empty Then Return GetSettingsFileName()
        Return sSettingsFileName
    End Function

    ''' <summary>
    ''' The table of all forms in the file, or an empty one when there is no file. A missing file
    ''' is tested first, because ReadBinaryFile waits 10 seconds for one.
    ''' </summary>
    Private Function ReadTable(ByVal sFile As String) As Hashtable
        If File.Exists(sFile) Then
            Dim al As ArrayList = ReadBinaryFile(sFile)
            If al IsNot Nothing AndAlso al.Count > 0 AndAlso TypeOf al(0) Is Hashtable Then
                Return CType(al(0), Hashtable)
            End If
        End If
        Return New Hashtable
    End Function

    Public Overrides Function ReadSettings(Optional ByVal sSettingsFileName As String = "") As Boolean
        Try
            Dim ht As Hashtable = ReadTable(GetFile(sSettingsFileName))
            If ht.ContainsKey(m_sFormName) AndAlso TypeOf ht(m_sFormName) Is Rectangle Then
                Dim rect As Rectangle = CType(ht(m_sFormName), Rectangle)
                ' What the caller gave (a layout's or a workspace's place) stays; the saved values fill the rest.
                If LocationIsEmpty Then m_Location = rect.Location
                If SizeIsEmpty Then m_ClientSize = rect.Size
                HasData = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return HasData
    End Function

    Public Overrides Function WriteSettings(Optional ByVal sSettingsFileName As String = "") As Boolean
        Try
            TakeFromForm(True)

            Dim sFile As String = GetFile(sSettingsFileName)
            Dim ht As Hashtable = ReadTable(sFile)
            ht(m_sFormName) = New Rectangle(m_Location, m_ClientSize)

            Dim nPos As Integer = Math.Max(sFile.LastIndexOf("\"c), sFile.LastIndexOf("/"c))
            If nPos > 0 Then Directory.CreateDirectory(sFile.Substring(0, nPos))

            Dim al As New ArrayList
            al.Add(ht)
            Using fs As New FileStream(sFile, FileMode.Create, FileAccess.Write, FileShare.None)
                Dim formater As New BinaryFormatter
                formater.Serialize(fs, al)
            End Using
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' With nothing saved, the form's own location and client size fill what the caller left unset.
    ''' </summary>
    Public Overrides Sub GetSettingsFromUI()
        TakeFromForm(False)
    End Sub

    ''' <summary>
    ''' Takes the form's location and client size (all, or only the unset ones), in the Normal
    ''' window state only, so a minimized or maximized form keeps its last normal bounds.
    ''' </summary>
    Private Sub TakeFromForm(ByVal bAll As Boolean)
        Try
            Dim frm As Form = ParentForm
            If frm Is Nothing OrElse frm.IsDisposed OrElse frm.WindowState <> FormWindowState.Normal Then Exit Sub
            If bAll OrElse LocationIsEmpty Then m_Location = frm.Location
            ' A form that waits off screen until placed (-1000, -1000 in its designer) opens at the top left.
            If Not bAll AndAlso (m_Location.X < 0 OrElse m_Location.Y < 0) Then m_Location = Point.Empty
            If bAll OrElse SizeIsEmpty Then m_ClientSize = frm.ClientSize
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Overrides Sub ApplySettings()
        Try
            Dim frm As Form = ParentForm
            If frm Is Nothing OrElse frm.IsDisposed Then Exit Sub
            frm.StartPosition = FormStartPosition.Manual
            frm.Location = m_Location
            If Not m_ClientSize.IsEmpty Then frm.ClientSize = m_ClientSize
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
