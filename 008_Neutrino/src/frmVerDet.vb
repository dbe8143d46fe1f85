Imports ClassLibrary

''' <summary>
''' Help > Version Details: the program's version and update, the machine details sent at
''' login and the versions of the loaded libraries.
''' </summary>
Public Class frmVerDet
    ' Columns, as Layouts/VerDet.grd names them.
    Private Const cITEM As String = "Item"
    Private Const cVALUE As String = "Value"
    ''' <summary>
    ''' Applies the saved layout of the version grid and raises AfterFormLoad once the columns
    ''' exist.
    ''' </summary>
    Private m_objGS As New GridSettings.clsGridSettings

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
        With m_objGS
            .ParentForm = Me
            .GridName = "VerDet"
            .Grid = cfgVer
            .UserId = gblVar.UserID
            ' Rows are added only from this event, because AddLine addresses cells by column name.
            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
        End With
    End Sub

    ' The lines go in once the grid settings have named the columns.
    Private Sub AfterFormLoad()
        Try
            ' Drops any earlier data rows, so loading again does not repeat the lines.
            cfgVer.Rows.Count = cfgVer.Rows.Fixed
            AddLine("Application", g_sAppName)
            AddLine("Product version", Application.ProductVersion)
            ' Appending "" turns Nothing into empty text, so the cell is blank rather than
            ' failing.
            AddLine("Version No.", gblVar.VersionNo & "")
            AddLine("Update No.", gblVar.UpdateNo & "")
            AddLine("User ID", gblVar.UserID & "")
            AddLine("Machine ID", gblVar.MachineID & "")
            AddLine("Local IP", gblVar.LocalIP & "")
            AddLine("Folder", Application.StartupPath)
            ' Lists every assembly loaded into the process at this moment, which may differ from
            ' one run to the next.
            For Each oAsm As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Dim oName As System.Reflection.AssemblyName = oAsm.GetName()
                ' The filter works by name prefix, so any assembly whose name starts with "System"
                ' or "Microsoft" is hidden, as is mscorlib.
                If Not oName.Name.StartsWith("System") AndAlso Not oName.Name.StartsWith("Microsoft") AndAlso oName.Name <> "mscorlib" Then
                    AddLine(oName.Name, oName.Version.ToString)
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AddLine(ByVal sItem As String, ByVal sValue As String)
        ' Cells are set by column name, so the grid must already have its Item and Value columns.
        Dim r As C1.Win.C1FlexGrid.Row = cfgVer.Rows.Add
        r(cITEM) = sItem
        r(cVALUE) = sValue
    End Sub

End Class
