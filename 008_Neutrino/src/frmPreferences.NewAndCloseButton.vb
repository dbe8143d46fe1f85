Imports ClassLibrary

''' <summary>
''' The preferences window's constructor and the handlers its designer events lacked. The user's
''' preferences live in StartupPath\&lt;UserID&gt;\Pref.dat (ReadValuesFromFile falls back to
''' StartupPath\Pref.dat) and the indices font and colours in IndicesPref.dat beside it.
''' </summary>
Partial Public Class frmPreferences
    Inherits System.Windows.Forms.Form

    Public Sub New()
        m_objFS = New FormSettings.clsFormSettings

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        With m_objFS
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
        End With

        m_sPrefFile = Application.StartupPath & "\" & gblVar.UserID & "\Pref.dat"
        m_sFile = Application.StartupPath & "\" & gblVar.UserID & "\IndicesPref.dat"
        ' Without a saved file, ReadValuesFromFile keeps this snapshot, so the window opens on the
        ' preferences in force instead of on empty ones.
        m_oldGblPref = gblPref

        ' The settings class raises AfterFormLoad once the form's saved layout is applied.
        AddHandler m_objFS.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

    ''' <summary>
    ''' bSkipValidation is True only while the pointer is over btnClose, as in frmContractSpec.
    ''' </summary>
    Private Sub btnClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter
        Try
            bSkipValidation = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        Try
            bSkipValidation = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
