' Shows a help window that lists shortcut keys and their help text in a grid, read from
' ShortcutKeys.txt in the application's startup folder. The constructor applies the caller's
' rectangle through the form settings and a darker palette when the broker's color scheme is
' black. It then hooks the grid settings' AfterFormLoad event, which sizes the form and fills the
' grid.
Imports System.io
Imports ClassLibrary
Public Class frmHelp
    Private m_objGridSettings As New GridSettings.clsGridSettings
    Const cKEY As String = "KEY"
    Const cHelpText As String = "Helptext"
    Public Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then
                ' Converts the requested outer size to a client size by removing the border and
                ' title bar, e.g. 640x400 minus a 16x39 frame gives 624x361.
                .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            End If
        End With

        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If


        With m_objGridSettings
            .ParentForm = Me
            .GridName = "HelpKeys"
            .Grid = cfgHotKeys
            .UserId = gblVar.UserID
            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
        End With
    End Sub

    Private Sub AfterFormLoad()
        Me.Width = 633
        Me.Height = 345
        LoadKeysinGrid()
    End Sub

    Private Sub LoadKeysinGrid()
        Try
            Dim aLines() As String
            Dim mLines() As String
            Dim lRowctr As Integer
            Dim aRow As C1.Win.C1FlexGrid.Row
            aLines = IO.File.ReadAllLines(Application.StartupPath & "\ShortcutKeys.txt")

            lRowctr = cfgHotKeys.Rows.Fixed
            ' One grid row per file line, placed after the fixed header rows.
            cfgHotKeys.Rows.Count = lRowctr + aLines.Length

            For i As Integer = 0 To aLines.Length - 1
                ' A limit of 2 keeps any later commas inside the help text; a line with no comma
                ' gives one element, so reading mLines(1) throws and the rest of the grid stays
                ' empty.
                mLines = Split(aLines(i), ",", 2)
                aRow = cfgHotKeys.Rows.Item(i + lRowctr)
                aRow.Item(cKEY) = mLines(0)
                aRow.Item(cHelpText) = mLines(1)
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
