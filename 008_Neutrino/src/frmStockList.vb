Imports ClassLibrary

''' <summary>
''' Chooses the stock list an algo runs on: the user's lists (StockList.dat) and the default
''' groups (DefaultStockList.dat). StkList holds the chosen name.
''' </summary>
Public Class frmStockList
    ''' <summary>
    ''' The list name to preselect when the dialog loads and, after OK, the name the user chose; the
    ''' setter turns Nothing into an empty string.
    ''' </summary>
    Private m_sStkList As String = ""

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            ' The rectangle gives the outer window size, so the frame (window size minus client
            ' size) is taken off: a 400x300 rectangle with a 16x39 frame gives a 384x261 client
            ' area.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
    End Sub

    Public Property StkList() As String
        Get
            Return m_sStkList
        End Get
        Set(ByVal value As String)
            m_sStkList = If(value, "")
        End Set
    End Property

    Private Sub frmStockList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim oSL As New CollectionMgmt.clsSL(Application.StartupPath & "\" & gblVar.UserID & "\StockList.dat", Application.StartupPath & "\DefaultStockList.dat")
            lstLists.Items.Clear()
            ' User lists come first, then the defaults; a name found in both is listed once, at
            ' its user-list position, and a missing list is skipped.
            For Each sl As SortedList In New SortedList() {oSL.UserDefinedList, oSL.DefaultList}
                If Not sl Is Nothing Then
                    For Each oKey As Object In sl.Keys
                        If Not lstLists.Items.Contains(oKey.ToString) Then lstLists.Items.Add(oKey.ToString)
                    Next
                End If
            Next
            ' Only a name that is listed gets preselected; otherwise nothing is selected.
            If lstLists.Items.Contains(m_sStkList) Then lstLists.SelectedItem = m_sStkList
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click, lstLists.DoubleClick
        Try
            ' With nothing selected the dialog stays open and StkList keeps its old value.
            If lstLists.SelectedItem Is Nothing Then Exit Sub
            m_sStkList = lstLists.SelectedItem.ToString
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
