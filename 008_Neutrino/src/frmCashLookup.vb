Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Finds cash scrips by symbol or company name in the scrip master and raises AddScrips with
''' the tokens picked (market watch, back-test contract list).
''' </summary>
Public Class frmCashLookup
    Private Const cMAXROWS As Integer = 500
    Private m_Segment As ExchSegment = CType(-1, ExchSegment)

    Public Event AddScrips(ByVal aTokens() As UInt32)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
    End Sub

    Public Property Segment() As ExchSegment
        Get
            Return m_Segment
        End Get
        Set(ByVal value As ExchSegment)
            m_Segment = value
            If cmbSegment.Items.Contains(value) Then cmbSegment.SelectedItem = value
        End Set
    End Property

    Private Sub frmCashLookup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            cmbSegment.Items.Clear()
            For Each seg As ExchSegment In New ExchSegment() {ExchSegment.NSECash, ExchSegment.BSECash}
                cmbSegment.Items.Add(seg)
            Next
            If cmbSegment.Items.Contains(m_Segment) Then cmbSegment.SelectedItem = m_Segment Else cmbSegment.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSegment.SelectedIndexChanged
        m_Segment = CType(cmbSegment.SelectedItem, ExchSegment)
        If txtFind.Text.Trim.Length > 0 Then FindScrips()
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        FindScrips()
    End Sub

    Private Sub FindScrips()
        Try
            lvwScrips.BeginUpdate()
            lvwScrips.Items.Clear()
            Dim dt As DataTable = g_objScripMaster.GetMasterDT(m_Segment)
            If Not dt Is Nothing Then
                Dim sFind As String = txtFind.Text.Trim.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
                Dim sFilter As String = If(sFind.Length = 0, "", "Name LIKE '" & sFind & "*' OR CoName LIKE '*" & sFind & "*'")
                Dim drs() As DataRow = dt.Select(sFilter, "Name, Series")
                For i As Integer = 0 To Math.Min(drs.Length, cMAXROWS) - 1
                    Dim oItem As New ListViewItem(New String() {drs(i)("Name") & "", drs(i)("Series") & "", drs(i)("CoName") & ""})
                    oItem.Tag = Conv2UInt(drs(i)("ScripCode"))
                    lvwScrips.Items.Add(oItem)
                Next
                lblCount.Text = If(drs.Length > cMAXROWS, cMAXROWS & " of " & drs.Length, drs.Length.ToString) & " scrips"
            Else
                lblCount.Text = "No scrip master for " & m_Segment.ToString
            End If
            lvwScrips.EndUpdate()
        Catch ex As Exception
            lvwScrips.EndUpdate()
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click, lvwScrips.DoubleClick
        Try
            If lvwScrips.SelectedItems.Count = 0 Then Exit Sub
            Dim aTokens(lvwScrips.SelectedItems.Count - 1) As UInt32
            For i As Integer = 0 To aTokens.Length - 1
                aTokens(i) = CType(lvwScrips.SelectedItems(i).Tag, UInt32)
            Next
            RaiseEvent AddScrips(aTokens)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmCashLookup_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
