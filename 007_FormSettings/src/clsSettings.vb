' Saves and restores a WinForms form's layout and field values, and snaps MDI child windows to the
' edges of their parent. Assigning ParentForm subscribes the handlers. On Load, OnLoad runs
' CleanUp and then the overridable read, apply and UI-capture hooks, and raises AfterFormLoad. On
' Closing, OnClosing calls WriteSettings. Per-user paths come from m_sPath and m_sUserId, so
' UserId must be set before anything touches m_sConfigFile or GetSettingsFileName.
' FillDefaultValues and SaveDefaultValues walk the control tree recursively with one shared
' clsPersistValues store, keyed by control name.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Binary

Imports ClassLibrary
Imports ClassLibrary.mdlCommon

Imports xtb
Imports System.Windows.Forms
Imports System.Drawing

Public Class clsSettings

    ''' <summary>
    ''' Raised at the end of OnLoad, after settings have been read, the form shown and ApplySettings
    ''' run, so handlers see the restored state.
    ''' </summary>
    Public Event AfterFormLoad()

    Private m_sConfigFile As String
    ''' <summary>
    ''' True only when both editor DLL patterns were found beside the executable; it gates every
    ''' DevExpress type check in the fill and save walks.
    ''' </summary>
    Private m_bDevX As Boolean
    Private m_sPath As String
    Private m_sProdName As String
    Private m_ParentForm As Form
    Private m_ParentCtl As Control
    Private m_sUserId As String
    Private m_bHasData As Boolean
    Private m_bCloseOnEscapeKey As Boolean
    Private m_sFileName As String
    ''' <summary>
    ''' Chooses the .gstx or .gst extension, but only until FileName is first read, because the
    ''' getter caches its result.
    ''' </summary>
    Private m_bNewVer As Boolean

    ''' <summary>
    ''' The DLL probe needs m_sPath, so GetPath must run first; any failure is logged, which leaves
    ''' m_bDevX False.
    ''' </summary>
    Public Sub New()

        Try
            m_sPath = GetPath()
            m_sProdName = GetProdName()

            ' Dir returns an empty string when nothing matches the wildcard, so the Length checks
            ' below need no null test.
            Dim sDX1 As String = Dir(m_sPath & "\DevExpress.Utils*.dll", FileAttribute.Normal)
            Dim sDX2 As String = Dir(m_sPath & "\DevExpress.XtraEditors*.dll", FileAttribute.Normal)
            m_bDevX = (sDX1.Length > 0 AndAlso sDX2.Length > 0)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Falls back to the My.Application directory if Application.StartupPath throws, and returns an
    ''' empty string if both throw, so later path concatenations start at the root.
    ''' </summary>
    Private Function GetPath() As String
        Try
            Return Application.StartupPath
        Catch ex As Exception
        End Try
        Try
            Return My.Application.Info.DirectoryPath
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Uses the assembly name when the My.Application product name is empty, so the default file
    ''' name never starts with a bare underscore unless every lookup fails.
    ''' </summary>
    Private Function GetProdName() As String
        Try
            Return Application.ProductName
        Catch ex As Exception
        End Try
        Try
            Return If(My.Application.Info.ProductName <> "", My.Application.Info.ProductName, My.Application.Info.AssemblyName)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return ""
    End Function

    Public Property NewVersion() As Boolean
        Get
            Return m_bNewVer
        End Get
        Set(ByVal Value As Boolean)
            m_bNewVer = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned a non-Nothing form before it is shown; the setter wires Closing, resize,
    ''' move, Load, key and paint handlers so the rest of the class runs from form events.
    ''' </summary>
    Public Property ParentForm() As Form
        Get
            Return m_ParentForm
        End Get
        Set(ByVal Value As Form)
            m_ParentForm = Value

            With m_ParentForm
                AddHandler .Closing, AddressOf OnClosing
                AddHandler .Resize, AddressOf OnResize
                AddHandler .ResizeEnd, AddressOf OnResizeEnd
                AddHandler .Move, AddressOf OnMove
                AddHandler .Load, AddressOf OnLoad
                AddHandler .KeyDown, AddressOf OnKeyDown
                AddHandler .Paint, AddressOf OnPaint
            End With

        End Set
    End Property

    ''' <summary>
    ''' Wires only Resize, Move, KeyDown and Paint; Load and Closing are not hooked here, so
    ''' settings are read and written through ParentForm alone.
    ''' </summary>
    Public Property ParentControl() As Control
        Get
            Return m_ParentCtl
        End Get
        Set(ByVal Value As Control)
            m_ParentCtl = Value

            With m_ParentCtl
                AddHandler .Resize, AddressOf OnResize
                AddHandler .Move, AddressOf OnMove
                AddHandler .KeyDown, AddressOf OnKeyDown
                AddHandler .Paint, AddressOf OnPaint
            End With

        End Set
    End Property


    Public Property UserId() As String
        Get
            Return m_sUserId
        End Get
        Set(value As String)
            m_sUserId = value
            m_sConfigFile = m_sPath & "\" & m_sUserId & "\DefaultValues.cfg"
        End Set
    End Property

    ''' <summary>
    ''' Subclass hooks must set this, because OnLoad tests this flag rather than the return value of
    ''' ReadSettings.
    ''' </summary>
    Public Overridable Property HasData() As Boolean
        Get
            Return m_bHasData
        End Get
        Set(ByVal value As Boolean)
            m_bHasData = value
        End Set
    End Property

    ''' <summary>
    ''' Forces KeyPreview on the parent so OnKeyDown sees Escape before the focused control does;
    ''' ParentForm must be assigned first, and assigning False still turns KeyPreview on.
    ''' </summary>
    Public Overridable Property CloseOnEscapeKey() As Boolean
        Get
            Return m_bCloseOnEscapeKey
        End Get
        Set(value As Boolean)
            m_bCloseOnEscapeKey = value
            ParentForm.KeyPreview = True
        End Set
    End Property

    ''' <summary>
    ''' Built lazily and cached: path C:\App and product App give C:\App\App_def.gst, or
    ''' App_def.gstx when NewVersion is True.
    ''' </summary>
    Public Property FileName() As String
        Get
            If m_sFileName Is Nothing Then
                If NewVersion Then
                    m_sFileName = m_sPath & "\" & m_sProdName & "_def.gstx"
                Else
                    m_sFileName = m_sPath & "\" & m_sProdName & "_def.gst"
                End If
            End If
            Return m_sFileName
        End Get
        Set(ByVal Value As String)
            m_sFileName = Value
        End Set
    End Property
#Region " Form Function "
    ''' <summary>
    ''' Overridable hook for form and control resizes; the base version does nothing.
    ''' </summary>
    Public Overridable Sub OnResize(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Snaps an MDI child to the parent's client edges when it ends within nThres pixels of them;
    ''' it only acts on m_ParentForm, and only when that form has an MdiParent.
    ''' </summary>
    Public Overridable Sub OnResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Const nThres As Integer = 15

            With m_ParentForm
                Dim frmMdiParent As Form = .MdiParent
                If frmMdiParent IsNot Nothing Then
                    ' Right margin
                    If .Left < nThres AndAlso .Left > -nThres Then
                        .Left = 0
                    Else
                        ' Starts at 4 and adds the width of every visible control docked left or
                        ' right. Example: client width 1000 and one 200 px left panel give a
                        ' target right edge of 796, so a form with Left 500 and Width 290 (right
                        ' 790, inside 781..811) moves to Left 506.
                        Dim intRightMargin As Integer = 4
                        For Each ctl As Control In frmMdiParent.Controls
                            With ctl
                                If .Visible AndAlso (.Dock = DockStyle.Left OrElse .Dock = DockStyle.Right) Then
                                    intRightMargin += .Width
                                End If
                            End With
                        Next
                        Dim intMdiChildRight As Integer = frmMdiParent.ClientRectangle.Width - intRightMargin
                        If .Left + .Width >= intMdiChildRight - nThres AndAlso .Left + .Width <= intMdiChildRight + nThres Then
                            .Left = intMdiChildRight - .Width - 0
                        End If
                    End If

                    ' Bottom margin
                    If .Top < nThres AndAlso .Top > -nThres Then
                        .Top = 0
                    Else
                        ' The same calculation, vertically, using the heights of controls docked
                        ' top or bottom; a top edge within 15 px of zero snaps to zero instead.
                        Dim intBottomMargin As Integer = 4
                        For Each ctl As Control In frmMdiParent.Controls
                            With ctl
                                If .Visible AndAlso (.Dock = DockStyle.Bottom OrElse .Dock = DockStyle.Top) Then
                                    intBottomMargin += .Height
                                End If
                            End With
                        Next
                        Dim intMdiChildBottom As Integer = frmMdiParent.ClientRectangle.Height - intBottomMargin
                        If .Top + .Height >= intMdiChildBottom - nThres AndAlso .Top + .Height <= intMdiChildBottom + nThres Then
                            .Top = intMdiChildBottom - .Height
                        End If
                    End If

                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overridable hook for moves of the form or control; the base version does nothing.
    ''' </summary>
    Public Overridable Sub OnMove(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves through WriteSettings with its default empty file name, so which file is written is up
    ''' to the subclass override.
    ''' </summary>
    Public Overridable Sub OnClosing(ByVal sender As Object, ByVal e As CancelEventArgs)
        Try
            WriteSettings()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Settings are loaded in a fixed order here; skipping CleanUp would also leave m_sFileName
    ''' unset for the fallback read.
    ''' </summary>
    Public Overridable Sub OnLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If m_ParentForm IsNot Nothing AndAlso Not m_ParentForm.IsDisposed Then
                ' Reading FileName inside CleanUp fills m_sFileName, which the fallback
                ' ReadSettings call below passes on.
                CleanUp()

                ReadSettings()

                ' Try to read from .gst file
                If Not m_bHasData Then
                    ' Falls back to the shared default file; if that also sets no data, the
                    ' current UI values become the settings.
                    ReadSettings(m_sFileName)

                    If Not HasData Then
                        GetSettingsFromUI()
                    End If
                End If

                ' The form is shown before ApplySettings, so the values are applied to a visible
                ' form.
                m_ParentForm.Show()

                ' Apply info to the form
                ApplySettings()

                ' Raise Event
                RaiseEvent AfterFormLoad()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Overridable Sub OnKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' Marks the key handled so the control does not also act on Escape before the form
            ' closes.
            If m_bCloseOnEscapeKey And e.KeyCode = Keys.Escape Then
                e.Handled = True
                m_ParentForm.Close()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Overridable paint hook; the base version draws nothing.
    ''' </summary>
    Public Overridable Sub OnPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

#End Region
#Region " Sub/Function Read-Write Settings "

    ''' <summary>
    ''' Overridable hooks with no body in this class, so the base versions return False and touch no
    ''' file.
    ''' </summary>
    Public Overridable Function ReadSettings(Optional ByVal sSettingsFileName As String = "") As Boolean
    End Function

    Public Overridable Function WriteSettings(Optional ByVal sSettingsFileName As String = "") As Boolean
    End Function

    Public Overridable Function RemoveSettings(Optional ByVal sSettingsFileName As String = "") As Boolean
    End Function
#End Region

    ''' <summary>
    ''' Overridable hook that pushes loaded settings onto the form; called only after the form is
    ''' shown.
    ''' </summary>
    Public Overridable Sub ApplySettings()
    End Sub

    ''' <summary>
    ''' Overridable hook that OnLoad calls when neither the user file nor the default file sets
    ''' HasData.
    ''' </summary>
    Public Overridable Sub GetSettingsFromUI()
    End Sub

    ''' <summary>
    ''' Acts only if the default file exists and a default.dat marker sits in the same folder. It
    ''' then deletes the marker and replaces the user's settings file with the user folder's
    ''' Settings.dat, so the copy happens at most once per marker.
    ''' </summary>
    Public Sub CleanUp()
        Try
            If System.IO.File.Exists(FileName) Then
                ' Keeps the folder part up to and including the last backslash, for example
                ' C:\App\ from C:\App\App_def.gst.
                Dim sDefaultFileName As String = FileName.Substring(0, m_sFileName.LastIndexOf("\") + 1)
                If System.IO.File.Exists(sDefaultFileName & "default.dat") Then
                    System.IO.File.Delete(sDefaultFileName & "default.dat")

                    ' Copy setting file to user directory
                    Dim sSettingFileName As String = m_sPath & "\" & m_sUserId & "\Settings.dat"
                    If System.IO.File.Exists(sSettingFileName) Then
                        Dim sUserSettingFileName As String = GetSettingsFileName()
                        If System.IO.File.Exists(sUserSettingFileName) Then
                            System.IO.File.Delete(sUserSettingFileName)
                        End If
                        System.IO.File.Copy(sSettingFileName, sUserSettingFileName)
                    End If

                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function GetSettingsFileName() As String
        Try
            Dim sFileName As String = Me.FileName.Replace("_def.gst", ".gst")
            Dim nPos As Integer = sFileName.LastIndexOf("\") + 1
            Return sFileName.Substring(0, nPos) & m_sUserId & "\" & sFileName.Substring(nPos)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        ' Returned only when the path building throws, after the error has been logged.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Keeps retrying the open for about 10 seconds, which covers a file briefly locked by another
    ''' writer. It returns Nothing on timeout or on any read error, and the Finally block closes the
    ''' stream in every case.
    ''' </summary>
    Public Function ReadBinaryFile(ByVal sFile As String) As ArrayList
        Dim fs As FileStream = Nothing
        Try
            Dim dtmStart As Date = Now
            Do
                Try
                    fs = New FileStream(sFile, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Exit Do
                Catch ex As Exception
                    If Now.Subtract(dtmStart).TotalSeconds > 10 Then Exit Do
                End Try
            Loop While True

            If fs IsNot Nothing Then
                Dim formater As New BinaryFormatter
                ' Assembly names are matched in simple form, and type resolution goes through
                ' MyDeserializationBinder, before the stream is cast to ArrayList.
                formater.AssemblyFormat = FormatterAssemblyStyle.Simple
                formater.Binder = New MyDeserializationBinder
                Return CType(formater.Deserialize(fs), ArrayList)
            End If
            Return Nothing
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        Finally
            If fs IsNot Nothing Then
                fs.Close()
                fs = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads values from the per-user config file into the form's controls, and does nothing when
    ''' that file does not exist yet.
    ''' </summary>
    Public Overridable Sub FillDefaultValues(ByVal frm As Form)
        Try
            Dim objPV As New clsPersistValues(m_sConfigFile)
            If objPV.FileExists() Then
                For Each ctl As Control In frm.Controls
                    FillDefaultValues(objPV, ctl)
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The first matching branch wins, so a more derived control type must be tested before its
    ''' base types. Setting bTreated for a DevExpress editor stops the walk from descending into
    ''' that editor's own child controls.
    ''' </summary>
    Private Sub FillDefaultValues(ByRef objPV As clsPersistValues, ByVal ParentCtl As Control)
        Try
            Dim bTreated As Boolean

            If TypeOf ParentCtl Is xtb.xtb Then
                Dim ctlXtb As xtb.xtb = CType(ParentCtl, xtb.xtb)
                If ctlXtb.SaveData Then
                    ' xtb controls are keyed by FieldName and only filled when SaveData is set,
                    ' mirroring the save walk.
                    ctlXtb.Text = objPV.ReadValue(ctlXtb.FieldName)
                End If
            ElseIf TypeOf ParentCtl Is TextBox Then
                Dim tb As TextBox = CType(ParentCtl, TextBox)
                tb.Text = objPV.ReadValue(tb.Name)
            ElseIf TypeOf ParentCtl Is RadioButton Then
                Dim rb As RadioButton = CType(ParentCtl, RadioButton)
                ' Stored booleans come back as text; GetBooleanValue turns anything other than a
                ' case-insensitive "true" into False.
                rb.Checked = GetBooleanValue(objPV.ReadValue(rb.Name))
            ElseIf TypeOf ParentCtl Is CheckBox Then
                Dim chk As CheckBox = CType(ParentCtl, CheckBox)
                chk.Checked = GetBooleanValue(objPV.ReadValue(chk.Name))
            ElseIf TypeOf ParentCtl Is ComboBox Then
                Dim cbo As ComboBox = CType(ParentCtl, ComboBox)
                cbo.Text = objPV.ReadValue(cbo.Name)
            End If

            bTreated = False
            If m_bDevX Then
                If TypeOf ParentCtl Is DevExpress.XtraEditors.CheckedComboBoxEdit Then
                    With CType(ParentCtl, DevExpress.XtraEditors.CheckedComboBoxEdit)
                        .SetEditValue(objPV.ReadValue(.Name))
                        bTreated = True
                    End With

                ElseIf TypeOf ParentCtl Is DevExpress.XtraEditors.TextEdit Then
                    With CType(ParentCtl, DevExpress.XtraEditors.TextEdit)
                        .Text = objPV.ReadValue(.Name)
                        bTreated = True
                    End With

                ElseIf TypeOf ParentCtl Is DevExpress.XtraEditors.MemoEdit Then
                    With CType(ParentCtl, DevExpress.XtraEditors.MemoEdit)
                        .Text = objPV.ReadValue(.Name)
                        bTreated = True
                    End With

                ElseIf TypeOf ParentCtl Is DevExpress.XtraEditors.CheckEdit Then
                    With CType(ParentCtl, DevExpress.XtraEditors.CheckEdit)
                        .Checked = GetBooleanValue(objPV.ReadValue(.Name))
                        bTreated = True
                    End With
                ElseIf TypeOf ParentCtl Is DevExpress.XtraEditors.RadioGroup Then
                    With CType(ParentCtl, DevExpress.XtraEditors.RadioGroup)
                        .EditValue = Conv2Int(objPV.ReadValue(.Name))
                        bTreated = True
                    End With
                End If
            End If

            ' Standard WinForms controls never set bTreated, so containers such as panels and
            ' group boxes are always searched for nested fields.
            If ParentCtl.HasChildren AndAlso Not bTreated Then
                For Each ctl As Control In ParentCtl.Controls
                    FillDefaultValues(objPV, ctl)
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collects every named field into one store through the recursive walk and writes the file
    ''' once at the end, so a failure in the walk is logged before the file is written.
    ''' </summary>
    Public Overridable Sub SaveDefaultValues(ByVal frm As Form)
        Try
            Dim objPV As New clsPersistValues(m_sConfigFile)
            For Each ctl As Control In frm.Controls
                SaveDefaultValues(objPV, ctl)
            Next
            objPV.SaveToFile(False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SaveDefaultValues(ByRef objPV As clsPersistValues, ByVal ParentCtl As Control)
        Try
            Dim bTreated As Boolean

            If TypeOf ParentCtl Is xtb.xtb Then
                Dim ctlXtb As xtb.xtb = CType(ParentCtl, xtb.xtb)
                ' Unnamed controls are skipped because the name is the key; an empty key would
                ' make separate controls overwrite one another.
                If ctlXtb.SaveData AndAlso ctlXtb.FieldName <> String.Empty Then
                    objPV.WriteValue(ctlXtb.FieldName, ctlXtb.Text)
                End If
            ElseIf TypeOf ParentCtl Is TextBox Then
                Dim tb As TextBox = CType(ParentCtl, TextBox)
                If tb.Name <> String.Empty Then
                    objPV.WriteValue(tb.Name, tb.Text)
                End If
            ElseIf TypeOf ParentCtl Is RadioButton Then
                Dim rb As RadioButton = CType(ParentCtl, RadioButton)
                If rb.Name <> String.Empty Then
                    objPV.WriteValue(rb.Name, rb.Checked.ToString)
                End If
            ElseIf TypeOf ParentCtl Is CheckBox Then
                Dim chk As CheckBox = CType(ParentCtl, CheckBox)
                If chk.Name <> String.Empty Then
                    objPV.WriteValue(chk.Name, chk.Checked.ToString)
                End If
            ElseIf TypeOf ParentCtl Is ComboBox Then
                Dim cbo As ComboBox = CType(ParentCtl, ComboBox)
                If cbo.Name <> String.Empty Then
                    objPV.WriteValue(cbo.Name, cbo.Text)
                End If
            End If

            bTreated = False
            If m_bDevX Then
                If TypeOf ParentCtl Is DevExpress.XtraEditors.CheckedComboBoxEdit Then
                    With CType(ParentCtl, DevExpress.XtraEditors.CheckedComboBoxEdit)
                        If .Name <> String.Empty Then
                            objPV.WriteValue(.Name, CStr(.EditValue))
                            bTreated = True
                        End If
                    End With

                ElseIf TypeOf ParentCtl Is DevExpress.XtraEditors.TextEdit Then
                    With CType(ParentCtl, DevExpress.XtraEditors.TextEdit)
                        If .Name <> String.Empty Then
                            objPV.WriteValue(.Name, .Text)
                            bTreated = True
                        End If
                    End With

                ElseIf TypeOf ParentCtl Is DevExpress.XtraEditors.MemoEdit Then
                    With CType(ParentCtl, DevExpress.XtraEditors.MemoEdit)
                        If .Name <> String.Empty Then
                            objPV.WriteValue(.Name, .Text)
                            bTreated = True
                        End If
                    End With

                ElseIf TypeOf ParentCtl Is DevExpress.XtraEditors.CheckEdit Then
                    With CType(ParentCtl, DevExpress.XtraEditors.CheckEdit)
                        If .Name <> String.Empty Then
                            objPV.WriteValue(.Name, .Checked.ToString)
                            bTreated = True
                        End If
                    End With
                ElseIf TypeOf ParentCtl Is DevExpress.XtraEditors.RadioGroup Then
                    With CType(ParentCtl, DevExpress.XtraEditors.RadioGroup)
                        If .Name <> String.Empty Then
                            ' Saved as text and read back through Conv2Int in the fill walk.
                            objPV.WriteValue(.Name, .EditValue.ToString)
                            bTreated = True
                        End If
                    End With
                End If
            End If

            If ParentCtl.HasChildren AndAlso Not bTreated Then
                For Each ctl As Control In ParentCtl.Controls
                    SaveDefaultValues(objPV, ctl)
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Case-insensitive match, so the "True" and "False" text produced by Boolean.ToString during
    ''' saving reads back exactly; Nothing, an empty string or "yes" all give False.
    ''' </summary>
    Public Function GetBooleanValue(ByVal pValue As String) As Boolean
        If pValue Is Nothing Then
            Return False
        End If
        Return String.Compare(pValue, "true", True) = 0
    End Function
    ''' <summary>
    ''' Boolean overload, so callers that already hold a Boolean can use the same call; it returns
    ''' the value unchanged.
    ''' </summary>
    Public Function GetBooleanValue(ByVal pValue As Boolean) As Boolean
        Return pValue
    End Function

End Class
