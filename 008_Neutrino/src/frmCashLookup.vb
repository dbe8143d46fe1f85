Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Finds cash scrips by symbol or company name in the scrip master and raises AddScrips with
''' the tokens picked (market watch, back-test contract list).
''' </summary>
Public Class frmCashLookup
    ''' <summary>
    ''' Caps how many matches the grid shows; the rest are only counted. For example, 750 matches
    ''' fill 500 rows and the label reads "500 of 750 scrips".
    ''' </summary>
    Private Const cMAXROWS As Integer = 500
    ''' <summary>
    ''' Segment the search runs in. It stays None until the Segment property or the combo sets it,
    ''' and Load then falls back to the first listed segment (NSECash).
    ''' </summary>
    Private m_Segment As ExchSegment = ExchSegment.None

    Private m_objGS As GridSettings.clsGridSettings

    Public Event AddScrips(ByVal aTokens() As UInt32)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        m_objGS = frmSelScrip.LookupSettings(Me, rect, cfgScrips, "CashLookup", True)
    End Sub

    Public Property Segment() As ExchSegment
        Get
            Return m_Segment
        End Get
        Set(ByVal value As ExchSegment)
            m_Segment = value
            ' Load clears and refills the list and then selects m_Segment, so a value set before
            ' Load still takes effect.
            If cmbSegment.Items.Contains(value) Then cmbSegment.SelectedItem = value
        End Set
    End Property

    Private Sub frmCashLookup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            cmbSegment.Items.Clear()
            For Each seg As ExchSegment In New ExchSegment() {ExchSegment.NSECash, ExchSegment.BSECash}
                cmbSegment.Items.Add(seg)
            Next
            ' Selecting an item raises cmbSegment_SelectedIndexChanged, which writes the selection
            ' back into m_Segment.
            If cmbSegment.Items.Contains(m_Segment) Then cmbSegment.SelectedItem = m_Segment Else cmbSegment.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSegment.SelectedIndexChanged
        Try
            m_Segment = CType(cmbSegment.SelectedItem, ExchSegment)
            ' A segment change repeats the search only when there is search text, so an empty box
            ' does not list the whole segment.
            If txtFind.Text.Trim.Length > 0 Then FindScrips(sender, e)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub FindScrips(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            ' Drops the previous results and keeps only the fixed header rows.
            cfgScrips.Rows.Count = cfgScrips.Rows.Fixed
            ' Symbols must start with the text, while company names may contain it anywhere.
            ' Matches come back ordered by Name, then Series. Nothing returned is reported as a
            ' segment without a scrip master.
            Dim drs() As DataRow = frmSelScrip.FindRows(m_Segment, txtFind.Text, "Name LIKE '{0}*' OR CoName LIKE '*{0}*'", "Name, Series")
            If Not drs Is Nothing Then
                cfgScrips.Rows.Count = cfgScrips.Rows.Fixed + Math.Min(drs.Length, cMAXROWS)
                For i As Integer = 0 To Math.Min(drs.Length, cMAXROWS) - 1
                    With cfgScrips.Rows(cfgScrips.Rows.Fixed + i)
                        ' Appending "" turns a DBNull column into an empty string.
                        .Item("Symbol") = drs(i)("Name") & ""
                        .Item("Series") = drs(i)("Series") & ""
                        .Item("CoName") = drs(i)("CoName") & ""
                        .Item("Token") = Conv2UInt(drs(i)("ScripCode"))
                    End With
                Next
                ' The shown count is capped while the total is kept. For example, 12 matches read
                ' "12 scrips".
                lblCount.Text = If(drs.Length > cMAXROWS, cMAXROWS & " of " & drs.Length, drs.Length.ToString) & " scrips"
            Else
                lblCount.Text = "No scrip master for " & m_Segment.ToString
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click, cfgScrips.DoubleClick
        Try
            ' Collects the token of each selected data row and skips header rows. A double-click
            ' on the grid runs the same path.
            Dim aTokens() As UInt32 = (From r As Integer In Enumerable.Range(cfgScrips.Rows.Fixed, cfgScrips.Rows.Count - cfgScrips.Rows.Fixed)
                                       Where cfgScrips.Rows(r).Selected Select Conv2UInt(cfgScrips.Rows(r)("Token"))).ToArray
            ' With no selection no event is raised.
            If aTokens.Length = 0 Then Exit Sub
            RaiseEvent AddScrips(aTokens)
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

End Class
