Option Explicit On

Imports System.ComponentModel
Imports System.IO

Imports ClassLibrary
Imports ClassLibrary.mdlCommon

Imports C1.Win.C1FlexGrid

''' <summary>
''' Keeps the column layout of one grid for each user. On the parent form's Load the saved layout
''' (column order, names, captions, widths, visibility) is applied to the grid and AfterFormLoad is
''' raised; on Closing the layout is written to StartupPath\UserId\GridName.grd.
''' </summary>
Public Class clsGridSettings

    Public Event AfterFormLoad()

    Private Const cEXT As String = ".grd"
    Private Const cTOTALS As String = "Total"

    Private m_sPath As String
    Private m_ParentForm As Form
    Private m_sUserId As String
    Private m_sGridName As String
    Private m_sDefaultGridName As String
    Private WithEvents m_Grid As C1FlexGrid
    Private m_mnuContext As ContextMenuStrip
    Private m_mnuColumns As ToolStripMenuItem
    Private m_bCloseOnEscapeKey As Boolean
    Private m_bShowTotals As Boolean
    Private m_bDirty As Boolean
    Private m_rowTotals As Row

    Private m_UpStyle As CellStyle
    Private m_DnStyle As CellStyle
    Private m_EqStyle As CellStyle
    Private m_UpColor As CellStyle
    Private m_DnColor As CellStyle
    Private m_Content As CellStyle
    Private m_bLayoutRead As Boolean

    Public Sub New()
        Try
            m_sPath = Application.StartupPath
        Catch ex As Exception
            ErrorLog(ex)
            m_sPath = ""
        End Try
    End Sub

#Region " Properties "
    Public Property ParentForm() As Form
        Get
            Return m_ParentForm
        End Get
        Set(ByVal Value As Form)
            ' Set this once per form: every set adds the handlers again.
            m_ParentForm = Value
            With m_ParentForm
                AddHandler .HandleCreated, AddressOf OnHandleCreated
                AddHandler .Load, AddressOf OnLoad
                AddHandler .Closing, AddressOf OnClosing
                AddHandler .KeyDown, AddressOf OnKeyDown
            End With
        End Set
    End Property

    Public Property UserId() As String
        Get
            Return m_sUserId
        End Get
        Set(ByVal value As String)
            m_sUserId = value
        End Set
    End Property

    Public Property GridName() As String
        Get
            Return m_sGridName
        End Get
        Set(ByVal value As String)
            m_sGridName = value
        End Set
    End Property

    ''' <summary>The layout used when GridName has none saved yet.</summary>
    Public Property DefaultGridName() As String
        Get
            Return m_sDefaultGridName
        End Get
        Set(ByVal value As String)
            m_sDefaultGridName = value
        End Set
    End Property

    Public Property Grid() As C1FlexGrid
        Get
            Return m_Grid
        End Get
        Set(ByVal value As C1FlexGrid)
            m_Grid = value
            If m_mnuContext IsNot Nothing Then m_Grid.ContextMenuStrip = m_mnuContext
        End Set
    End Property

    ''' <summary>The grid's menu; a Columns item is added to it to show or hide columns.</summary>
    Public Property ContextMenuStrip() As ContextMenuStrip
        Get
            Return m_mnuContext
        End Get
        Set(ByVal value As ContextMenuStrip)
            m_mnuContext = value
            If m_mnuContext Is Nothing Then Exit Property
            If m_Grid IsNot Nothing Then m_Grid.ContextMenuStrip = m_mnuContext
            m_mnuColumns = New ToolStripMenuItem("Columns")
            m_mnuColumns.DropDownItems.Add("-")
            m_mnuContext.Items.Add(m_mnuColumns)
            AddHandler m_mnuColumns.DropDownOpening, AddressOf OnColumnsOpening
        End Set
    End Property

    Public Property CloseOnEscapeKey() As Boolean
        Get
            Return m_bCloseOnEscapeKey
        End Get
        Set(ByVal value As Boolean)
            m_bCloseOnEscapeKey = value
            ' KeyPreview lets the form see Escape before the grid does.
            If m_ParentForm IsNot Nothing Then m_ParentForm.KeyPreview = True
        End Set
    End Property

    ''' <summary>Keeps a totals row at the bottom of the grid; see UpdateTotals.</summary>
    Public Property ShowTotals() As Boolean
        Get
            Return m_bShowTotals
        End Get
        Set(ByVal value As Boolean)
            m_bShowTotals = value
        End Set
    End Property

    ''' <summary>The form's own changed-state flag, kept with the layout from one session to the next.</summary>
    Public Property Dirty() As Boolean
        Get
            Return m_bDirty
        End Get
        Set(ByVal value As Boolean)
            m_bDirty = value
        End Set
    End Property

    ' Price styles: up-tick, down-tick and unchanged, and the plain content of the grid.
    Public ReadOnly Property UpStyle() As CellStyle
        Get
            If m_UpStyle Is Nothing Then m_UpStyle = NewStyle("GS_UpStyle", Color.Blue, Color.White)
            Return m_UpStyle
        End Get
    End Property

    Public ReadOnly Property DnStyle() As CellStyle
        Get
            If m_DnStyle Is Nothing Then m_DnStyle = NewStyle("GS_DnStyle", Color.Red, Color.White)
            Return m_DnStyle
        End Get
    End Property

    Public ReadOnly Property EqStyle() As CellStyle
        Get
            If m_EqStyle Is Nothing Then m_EqStyle = NewStyle("GS_EqStyle", Color.Empty, Color.Empty)
            Return m_EqStyle
        End Get
    End Property

    Public ReadOnly Property UpColor() As CellStyle
        Get
            If m_UpColor Is Nothing Then m_UpColor = NewStyle("GS_UpColor", Color.Blue, Color.Empty)
            Return m_UpColor
        End Get
    End Property

    Public ReadOnly Property DnColor() As CellStyle
        Get
            If m_DnColor Is Nothing Then m_DnColor = NewStyle("GS_DnColor", Color.Red, Color.Empty)
            Return m_DnColor
        End Get
    End Property

    Public ReadOnly Property Content() As CellStyle
        Get
            If m_Content Is Nothing Then
                m_Content = NewStyle("GS_Content", m_Grid.Styles.Normal.BackColor, m_Grid.Styles.Normal.ForeColor)
                m_Content.Font = If(m_Grid.Styles.Normal.Font, m_Grid.Font)
            End If
            Return m_Content
        End Get
    End Property

    ' A style of the grid, based on its Normal style so that what is not set here comes from there.
    Private Function NewStyle(ByVal sName As String, ByVal clrBack As Color, ByVal clrFore As Color) As CellStyle
        Dim cs As CellStyle = m_Grid.Styles.Add(sName, m_Grid.Styles.Normal)
        If Not clrBack.IsEmpty Then cs.BackColor = clrBack
        If Not clrFore.IsEmpty Then cs.ForeColor = clrFore
        Return cs
    End Function
#End Region

#Region " Form events "
    ''' <summary>The columns are named from the layout once, as the form's window is made: before the
    ''' form's own Load handlers fill and filter the grid by column name.</summary>
    Private Sub OnHandleCreated(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If m_bLayoutRead OrElse m_ParentForm Is Nothing Then Exit Sub
            m_bLayoutRead = True
            ' The grid's own layout stays when nothing was saved, for this grid or its default.
            If Not ReadSettings(GetSettingsFileName(m_sGridName)) Then ReadSettings(GetSettingsFileName(m_sDefaultGridName))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Overridable Sub OnLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If m_ParentForm Is Nothing OrElse m_ParentForm.IsDisposed Then Exit Sub
            If m_bCloseOnEscapeKey Then m_ParentForm.KeyPreview = True
            ' A grid given no menu, here or in its designer, gets one holding the Columns item.
            If m_mnuContext Is Nothing AndAlso m_Grid IsNot Nothing AndAlso m_Grid.ContextMenuStrip Is Nothing Then ContextMenuStrip = New ContextMenuStrip
            If Not m_bLayoutRead Then OnHandleCreated(sender, e)
            RaiseEvent AfterFormLoad()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Overridable Sub OnClosing(ByVal sender As Object, ByVal e As CancelEventArgs)
        Try
            WriteSettings()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Overridable Sub OnKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If m_bCloseOnEscapeKey AndAlso e.KeyCode = Keys.Escape Then
                e.Handled = True
                m_ParentForm.Close()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Read-Write Settings "
    ''' <summary>StartupPath\UserId\sGridName.grd; the user's saved copy, else the one shipped with the program.</summary>
    Private Function GetSettingsFileName(ByVal sGridName As String) As String
        If String.IsNullOrEmpty(sGridName) Then Return ""
        Dim sUserFile As String = Path.Combine(Path.Combine(m_sPath, If(m_sUserId, "")), sGridName & cEXT)
        If File.Exists(sUserFile) Then Return sUserFile
        Return Path.Combine(m_sPath, sGridName & cEXT)
    End Function

    ''' <summary>
    ''' Applies a layout file: a "Dirty" line, a "Cols" line with the count of fixed columns, then one
    ''' "Col" line per column (name, caption, width, visible, number format). Columns are found by name, moved into
    ''' the saved order and, where the grid has no column of that name, the one in that place is named.
    ''' </summary>
    Private Function ReadSettings(ByVal sFile As String) As Boolean
        Try
            If sFile = "" OrElse Not File.Exists(sFile) OrElse m_Grid Is Nothing Then Return False
            Dim iCol As Integer = 0
            With m_Grid
                .Redraw = False
                For Each sLine As String In File.ReadAllLines(sFile)
                    Dim asPart() As String = sLine.Split(ControlChars.Tab)
                    Select Case asPart(0)
                        Case "Dirty"
                            m_bDirty = CBool(asPart(1))
                        Case "Cols"
                            .Cols.Fixed = CInt(asPart(1))
                        Case "Col"
                            If .Cols.Count <= iCol Then .Cols.Count = iCol + 1
                            Dim iFound As Integer = If(asPart(1) = "", -1, .Cols.IndexOf(asPart(1)))
                            If iFound >= 0 AndAlso iFound <> iCol Then .Cols(iFound).Move(iCol)
                            With .Cols(iCol)
                                .Name = asPart(1)
                                If m_Grid.Rows.Fixed > 0 Then .Caption = asPart(2)
                                .Width = CInt(asPart(3))
                                .Visible = CBool(asPart(4))
                                If asPart.Length > 5 AndAlso asPart(5) <> "" Then .Format = asPart(5)
                            End With
                            iCol += 1
                    End Select
                Next
                ' Unnamed columns left over after the saved ones are dropped.
                While .Cols.Count > iCol AndAlso .Cols(.Cols.Count - 1).Name = ""
                    .Cols.Remove(.Cols.Count - 1)
                End While
                .Redraw = True
            End With
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            m_Grid.Redraw = True
            Return False
        End Try
    End Function

    ''' <summary>Writes the grid's layout for the user (or to sSettingsFileName when one is given).</summary>
    Public Sub WriteSettings(Optional ByVal sSettingsFileName As String = "")
        Try
            If m_Grid Is Nothing OrElse String.IsNullOrEmpty(m_sGridName) Then Exit Sub
            If sSettingsFileName = "" Then
                Dim sDir As String = Path.Combine(m_sPath, If(m_sUserId, ""))
                Directory.CreateDirectory(sDir)
                sSettingsFileName = Path.Combine(sDir, m_sGridName & cEXT)
            End If
            Dim lstLines As New List(Of String)
            lstLines.Add("Dirty" & ControlChars.Tab & m_bDirty.ToString)
            lstLines.Add("Cols" & ControlChars.Tab & m_Grid.Cols.Fixed.ToString)
            For Each col As Column In m_Grid.Cols
                Dim sCaption As String = If(m_Grid.Rows.Fixed > 0, col.Caption, "")
                lstLines.Add(String.Join(ControlChars.Tab, New String() {"Col", col.Name, sCaption.Replace(ControlChars.Tab, " "), col.Width.ToString, col.Visible.ToString, If(col.Format, "")}))
            Next
            File.WriteAllLines(sSettingsFileName, lstLines.ToArray)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    ''' <summary>Index of the column of that name; -1 when there is none.</summary>
    Public Function GetColIndex(ByVal colName As String) As Integer
        Return m_Grid.Cols.IndexOf(colName)
    End Function

    ''' <summary>
    ''' With ShowTotals, rebuilds the bold totals row at the bottom: each column whose data rows hold
    ''' numbers gets their sum, and column iLabelCol gets the word Total.
    ''' </summary>
    Public Sub UpdateTotals(ByVal iLabelCol As Integer)
        Try
            If Not m_bShowTotals OrElse m_Grid Is Nothing Then Exit Sub
            With m_Grid
                .Redraw = False
                ' The old totals row goes, unless the form has since taken it over as a data row.
                If m_rowTotals IsNot Nothing AndAlso m_rowTotals.Index >= 0 Then
                    If m_rowTotals.Index = .Rows.Count - 1 Then .Rows.Remove(m_rowTotals.Index) Else m_rowTotals.Style = Nothing
                End If
                Dim adSum(.Cols.Count - 1) As Double
                Dim abHasNum(.Cols.Count - 1) As Boolean
                For r As Integer = .Rows.Fixed To .Rows.Count - 1
                    If Not .Rows(r).Visible Then Continue For
                    For c As Integer = .Cols.Fixed To .Cols.Count - 1
                        Dim o As Object = .Item(r, c)
                        If o IsNot Nothing AndAlso Not TypeOf o Is String AndAlso Not TypeOf o Is Boolean AndAlso IsNumeric(o) Then
                            adSum(c) += CDbl(o)
                            abHasNum(c) = True
                        End If
                    Next
                Next
                m_rowTotals = .Rows.Add()
                m_rowTotals.StyleNew.Font = New Font(.Font, FontStyle.Bold)
                For c As Integer = .Cols.Fixed To .Cols.Count - 1
                    If abHasNum(c) Then m_rowTotals(c) = adSum(c)
                Next
                If iLabelCol >= 0 AndAlso iLabelCol < .Cols.Count Then m_rowTotals(iLabelCol) = cTOTALS
                .Redraw = True
            End With
        Catch ex As Exception
            ErrorLog(ex)
            m_Grid.Redraw = True
        End Try
    End Sub

    ' A sort by the user keeps the totals row at the bottom.
    Private Sub m_Grid_AfterSort(ByVal sender As Object, ByVal e As SortColEventArgs) Handles m_Grid.AfterSort
        Try
            If m_rowTotals IsNot Nothing AndAlso m_rowTotals.Index >= 0 Then m_rowTotals.Move(m_Grid.Rows.Count - 1)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' The Columns menu lists the named columns; a click shows or hides one.
    Private Sub OnColumnsOpening(ByVal sender As Object, ByVal e As EventArgs)
        Try
            m_mnuColumns.DropDownItems.Clear()
            For Each col As Column In m_Grid.Cols
                If col.Index < m_Grid.Cols.Fixed OrElse col.Name = "" Then Continue For
                Dim mnu As New ToolStripMenuItem(If(m_Grid.Rows.Fixed > 0 AndAlso col.Caption <> "", col.Caption, col.Name))
                mnu.Checked = col.Visible
                mnu.Tag = col
                AddHandler mnu.Click, AddressOf OnColumnClick
                m_mnuColumns.DropDownItems.Add(mnu)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnColumnClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim col As Column = CType(CType(sender, ToolStripMenuItem).Tag, Column)
            col.Visible = Not col.Visible
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
