Imports ClassLibrary

''' <summary>
''' The clients mapped to this user (g_htClients: code → name), with a find box. Double-click
''' or Select raises ClientSelected; the order form uses it to pick a client code.
''' </summary>
Public Class frmMpdClients
    ' Columns, as Layouts/MpdClients.grd names them.
    Private Const cCODE As String = "ClientCode"
    Private Const cNAME As String = "ClientName"
    Private m_objGS As New GridSettings.clsGridSettings
    ''' <summary>
    ''' Read by SelectClient once ClientSelected has been raised. While it is False, the form stays
    ''' open after a pick.
    ''' </summary>
    Private m_bCloseAfterSel As Boolean

    ''' <summary>
    ''' Carries the cCODE cell of the grid's current row. Appending "" turns an empty cell into an
    ''' empty string.
    ''' </summary>
    Public Event ClientSelected(ByVal sClCd As String)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            ' Takes the frame size (Size minus ClientSize) off rect.Size, so the whole window
            ' matches rect. For example, a 400x300 rect with a 16x39 frame gives a 384x261 client
            ' area. An empty size keeps the designer size.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
        With m_objGS
            .ParentForm = Me
            .GridName = "MpdClients"
            .Grid = cfgClients
            .UserId = gblVar.UserID
            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
        End With
    End Sub

    ''' <summary>
    ''' Start of the client code to look for.
    ''' </summary>
    Public Property ClientCode() As String
        Get
            Return txtFind.Text
        End Get
        Set(ByVal value As String)
            ' Setting the text raises txtFind_TextChanged, which refills the grid with the
            ' matches.
            txtFind.Text = value
        End Set
    End Property

    Public Property CloseAfterClientSelected() As Boolean
        Get
            Return m_bCloseAfterSel
        End Get
        Set(ByVal value As Boolean)
            m_bCloseAfterSel = value
        End Set
    End Property

    ' The clients go in once the grid settings have named the columns.
    Private Sub AfterFormLoad()
        Try
            PopClients()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        Try
            PopClients()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PopClients()
        Try
            ' Matches are case-insensitive. For example, "ab" becomes "AB", which matches code
            ' "ABC01" or a name containing "ab" such as "Slab Traders". An empty box lists every
            ' client.
            Dim sFind As String = txtFind.Text.Trim.ToUpper
            ' Drawing is suspended while the rows go in. The Catch turns it back on so a failure
            ' cannot leave the grid frozen.
            cfgClients.Redraw = False
            ' Cutting the count back to Rows.Fixed drops every data row but keeps the header rows.
            cfgClients.Rows.Count = cfgClients.Rows.Fixed
            If Not g_htClients Is Nothing Then
                Dim aCodes As New List(Of String)
                For Each de As KeyValuePair(Of String, String) In g_htClients
                    Dim sCode As String = de.Key
                    If sFind.Length = 0 OrElse sCode.ToUpper.StartsWith(sFind) OrElse (de.Value & "").ToUpper.Contains(sFind) Then aCodes.Add(sCode)
                Next
                ' Rows appear sorted by code with the default string comparer, whatever order
                ' g_htClients enumerates in.
                aCodes.Sort()
                For Each sCode As String In aCodes
                    Dim r As C1.Win.C1FlexGrid.Row = cfgClients.Rows.Add
                    r(cCODE) = sCode
                    ' Appending "" turns a Nothing name into an empty cell.
                    r(cNAME) = g_htClients(sCode) & ""
                Next
            End If
            cfgClients.Redraw = True
            ' The cursor goes to the first match, so Select without a click picks the top row.
            ' With no matches the current row is left as it is.
            If cfgClients.Rows.Count > cfgClients.Rows.Fixed Then cfgClients.Row = cfgClients.Rows.Fixed
            ' Only data rows are counted, not the fixed header rows.
            lblCount.Text = cfgClients.Rows.Count - cfgClients.Rows.Fixed & " clients"
        Catch ex As Exception
            cfgClients.Redraw = True
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SelectClient()
        ' A current row below Rows.Fixed is a header or no row at all, so nothing is raised.
        If cfgClients.Row < cfgClients.Rows.Fixed Then Exit Sub
        RaiseEvent ClientSelected(cfgClients(cfgClients.Row, cCODE) & "")
        ' The form closes only after the event's handlers have run.
        If m_bCloseAfterSel Then Me.Close()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            SelectClient()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgClients_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgClients.DoubleClick
        Try
            SelectClient()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMpdClients_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' The Down arrow moves from the find box into the list, so a match can be picked
            ' without the mouse.
            If e.KeyCode = Keys.Down AndAlso txtFind.Focused Then
                cfgClients.Focus()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
