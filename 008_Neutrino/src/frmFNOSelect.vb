Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Picks derivative contracts of one underlying (all or one expiry) from the scrip master and
''' raises AddScrips with their tokens.
''' </summary>
Public Class frmFNOSelect
    ''' <summary>
    ''' Sentinel first entry in the expiry list meaning no expiry filter.
    ''' </summary>
    Private Const cALLEXP As String = "--All--"
    Private m_Segment As ExchSegment = ExchSegment.NSEFO
    ''' <summary>
    ''' While true, cmbSegment_SelectedIndexChanged ignores the item changes made while Load refills
    ''' the segment list.
    ''' </summary>
    Private m_bLoading As Boolean

    Private m_objGS As GridSettings.clsGridSettings

    Public Event AddScrips(ByVal aTokens() As UInt32)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        ' LookupSettings sets up both form and grid settings; the grid part is kept in m_objGS.
        m_objGS = frmSelScrip.LookupSettings(Me, rect, cfgContracts, "FNOSelect", True)
    End Sub

    Public Property Segment() As ExchSegment
        Get
            Return m_Segment
        End Get
        Set(ByVal value As ExchSegment)
            m_Segment = value
            ' Before Load the list is empty, so only the field is stored. Load then selects that
            ' segment.
            If cmbSegment.Items.Contains(value) Then cmbSegment.SelectedItem = value
        End Set
    End Property

    Private Sub frmFNOSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            m_bLoading = True
            cmbSegment.Items.Clear()
            For Each seg As ExchSegment In [Enum].GetValues(GetType(ExchSegment))
                ' Cash segments are left out, and a segment is never listed twice.
                If seg <> ExchSegment.NSECash AndAlso seg <> ExchSegment.BSECash AndAlso Not cmbSegment.Items.Contains(seg) Then
                    Dim dt As DataTable = g_objScripMaster.GetMasterDT(seg)
                    ' A segment is listed if its master table has rows. The preset segment is
                    ' listed even when empty, so it can still be selected.
                    If (Not dt Is Nothing AndAlso dt.Rows.Count > 0) OrElse seg = m_Segment Then cmbSegment.Items.Add(seg)
                End If
            Next
            ' Cleared before the selection below, so that selection reaches the handler and loads
            ' the underlyings.
            m_bLoading = False
            If cmbSegment.Items.Contains(m_Segment) Then
                cmbSegment.SelectedItem = m_Segment
            ElseIf cmbSegment.Items.Count > 0 Then
                cmbSegment.SelectedIndex = 0
            End If
        Catch ex As Exception
            ' Reset here too, otherwise the segment combo would stay inert after an error.
            m_bLoading = False
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSegment.SelectedIndexChanged
        Try
            If m_bLoading OrElse cmbSegment.SelectedItem Is Nothing Then Exit Sub
            m_Segment = CType(cmbSegment.SelectedItem, ExchSegment)
            ' Changing segment clears the underlying list, the expiries and the grid, so nothing
            ' from the old segment remains.
            cmbUnderlying.Items.Clear()
            cmbUnderlying.Items.AddRange(g_objScripMaster.GetUnderlyings(m_Segment))
            cmbExpiry.Items.Clear()
            cfgContracts.Rows.Count = cfgContracts.Rows.Fixed
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function UnderlyingRows(ByVal sExpiryFilter As String) As DataRow()
        Dim dt As DataTable = g_objScripMaster.GetMasterDT(m_Segment)
        If dt Is Nothing OrElse cmbUnderlying.Text.Trim.Length = 0 Then Return New DataRow() {}
        ' Single quotes are doubled to keep the name valid inside DataTable.Select: O'X becomes
        ' Name='O''X'. Rows come sorted by expiry, then call/put type, then strike. Both callers
        ' pass an empty filter.
        Return dt.Select("Name='" & cmbUnderlying.Text.Trim.Replace("'", "''") & "'" & sExpiryFilter, "Expiry, CPType, StrikePrice")
    End Function

    ''' <summary>
    ''' Also runs on Validated, so a typed underlying name loads its expiries too.
    ''' </summary>
    Private Sub cmbUnderlying_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUnderlying.SelectedIndexChanged, cmbUnderlying.Validated
        Try
            cmbExpiry.Items.Clear()
            cmbExpiry.Items.Add(cALLEXP)
            For Each dr As DataRow In UnderlyingRows("")
                Dim sExp As String = ExpiryText(dr("Expiry"))
                ' Rows are sorted by expiry, so the distinct dates are added in expiry order after
                ' "--All--".
                If Not cmbExpiry.Items.Contains(sExp) Then cmbExpiry.Items.Add(sExp)
            Next
            ' Selecting "--All--" fires cmbExpiry_SelectedIndexChanged, which fills the grid with
            ' every contract of the underlying.
            cmbExpiry.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbExpiry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExpiry.SelectedIndexChanged
        Try
            cfgContracts.Rows.Count = cfgContracts.Rows.Fixed
            Dim sExp As String = cmbExpiry.Text
            For Each dr As DataRow In UnderlyingRows("")
                ' Expiries are compared as formatted dd-MMM-yyyy text, the same form ExpiryText
                ' put in the combo.
                If sExp = cALLEXP OrElse ExpiryText(dr("Expiry")) = sExp Then
                    ' Appending "" handles DBNull values. Val reads a numeric prefix, so a
                    ' non-numeric code becomes 0.
                    frmSelScrip.AddContract(cfgContracts, "Contract", CUInt(Val(dr("ScripCode") & "")), dr("MktLot") & "")
                End If
            Next
            ' The count excludes the fixed header rows.
            lblCount.Text = cfgContracts.Rows.Count - cfgContracts.Rows.Fixed & " contracts"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function ExpiryText(ByVal oExpiry As Object) As String
        ' Val of a blank or non-numeric value gives 0, which yields an empty string. Positive
        ' values are seconds counted from 1980.
        Dim iExp As Integer = CInt(Val(oExpiry & ""))
        If iExp <= 0 Then Return ""
        Return SecondsFrom1980ToDt(iExp).ToString("dd-MMM-yyyy")
    End Function

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click, cfgContracts.DoubleClick
        Try
            ' Scans only the data rows, from the first row after the fixed rows, and collects the
            ' Token of each selected row.
            Dim aTokens() As UInt32 = (From r As Integer In Enumerable.Range(cfgContracts.Rows.Fixed, cfgContracts.Rows.Count - cfgContracts.Rows.Fixed)
                                       Where cfgContracts.Rows(r).Selected Select Conv2UInt(cfgContracts.Rows(r)("Token"))).ToArray
            ' With no row selected, AddScrips is not raised.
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
