Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Picks one scrip from the permitted segments and raises AddScrip(sender, token, row) with the
''' row of the calling grid (-1 when there is none); the caller closes the form.
''' </summary>
Public Class frmSelScrip
    Private Const cMAXROWS As Integer = 500
    Private m_iRowID As Integer
    Private m_abPermit(17) As Boolean
    Private m_Segment As ExchSegment = ExchSegment.None
    Private m_hChartWnd As IntPtr

    Public Event AddScrip(ByVal sender As Object, ByVal iToken As UInt32, ByVal iRowID As Integer)

    Private m_objGS As GridSettings.clsGridSettings

    Public Sub New(ByVal rect As Rectangle, ByVal iRowID As Integer)
        InitializeComponent()
        m_objGS = LookupSettings(Me, rect, cfgScrips, "SelScrip", True)
        m_iRowID = iRowID
        For i As Integer = 0 To m_abPermit.Length - 1
            m_abPermit(i) = True
        Next
    End Sub

    Public Sub SegPermitNone()
        For i As Integer = 0 To m_abPermit.Length - 1
            m_abPermit(i) = False
        Next
    End Sub

    Public Property SegPermit(ByVal Seg As ExchSegment) As Boolean
        Get
            Return CInt(Seg) >= 0 AndAlso CInt(Seg) < m_abPermit.Length AndAlso m_abPermit(CInt(Seg))
        End Get
        Set(ByVal value As Boolean)
            If CInt(Seg) >= 0 AndAlso CInt(Seg) < m_abPermit.Length Then m_abPermit(CInt(Seg)) = value
        End Set
    End Property

    ''' <summary>
    ''' The same as SegPermit.
    ''' </summary>
    Public Property Segment(ByVal Seg As ExchSegment) As Boolean
        Get
            Return SegPermit(Seg)
        End Get
        Set(ByVal value As Boolean)
            SegPermit(Seg) = value
        End Set
    End Property

    ''' <summary>
    ''' The segment shown first; it is also permitted.
    ''' </summary>
    Public Property Segment() As ExchSegment
        Get
            Return m_Segment
        End Get
        Set(ByVal value As ExchSegment)
            m_Segment = value
            SegPermit(value) = True
        End Set
    End Property

    ''' <summary>
    ''' Only the MCX segment.
    ''' </summary>
    Public Property MCX() As Boolean
        Get
            Return SegPermit(ExchSegment.MCXComm)
        End Get
        Set(ByVal value As Boolean)
            SegPermit(ExchSegment.MCXComm) = value
        End Set
    End Property

    ''' <summary>
    ''' The chart window the chosen scrip goes to (clsChartForm).
    ''' </summary>
    Public Property ChartWndHandle() As IntPtr
        Get
            Return m_hChartWnd
        End Get
        Set(ByVal value As IntPtr)
            m_hChartWnd = value
        End Set
    End Property

    Private Sub frmSelScrip_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            cmbSegment.Items.Clear()
            For i As Integer = 0 To m_abPermit.Length - 1
                If m_abPermit(i) AndAlso [Enum].IsDefined(GetType(ExchSegment), CType(i, ExchSegment)) Then cmbSegment.Items.Add(CType(i, ExchSegment))
            Next
            If cmbSegment.Items.Contains(m_Segment) Then
                cmbSegment.SelectedItem = m_Segment
            ElseIf cmbSegment.Items.Count > 0 Then
                cmbSegment.SelectedIndex = 0
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSegment.SelectedIndexChanged
        Try
            m_Segment = CType(cmbSegment.SelectedItem, ExchSegment)
            If txtFind.Text.Trim.Length > 0 Then FindScrips(sender, e)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub FindScrips(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            cfgScrips.Rows.Count = cfgScrips.Rows.Fixed
            Dim drs() As DataRow = FindRows(m_Segment, txtFind.Text, "Name LIKE '{0}*'", "Name, Expiry, StrikePrice")
            If Not drs Is Nothing Then
                For i As Integer = 0 To Math.Min(drs.Length, cMAXROWS) - 1
                    AddContract(cfgScrips, "Symbol", CUInt(Val(drs(i)("ScripCode") & "")), drs(i)("MktLot") & "")
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The form and grid settings of a lookup window (this one, frmCashLookup, frmFNOSelect) or a
    ''' strategy watch (frmSW2, frmSSW, frmArbWatch) shown at rect, its grid's layout saved under
    ''' sGridName; an empty size keeps the designed one. bManual places the form at rect from its
    ''' first showing. Escape closes the form.
    ''' </summary>
    Friend Shared Function LookupSettings(ByVal frm As Form, ByVal rect As Rectangle, ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sGridName As String, ByVal bManual As Boolean) As GridSettings.clsGridSettings
        If bManual Then frm.StartPosition = FormStartPosition.Manual
        Dim objFS As New FormSettings.clsFormSettings
        With objFS
            .ParentForm = frm
            .FormName = frm.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(frm.Size, frm.ClientSize))
        End With
        Dim objGS As New GridSettings.clsGridSettings
        With objGS
            .ParentForm = frm
            .GridName = sGridName
            .Grid = cfg
            .UserId = gblVar.UserID
        End With
        Return objGS
    End Function

    ''' <summary>
    ''' The segment's master rows that fit sFilter, {0} standing for the text sought (escaped for
    ''' LIKE); all rows for no text, Nothing where the segment has no master.
    ''' </summary>
    Friend Shared Function FindRows(ByVal eSeg As ExchSegment, ByVal sText As String, ByVal sFilter As String, ByVal sSort As String) As DataRow()
        Dim dt As DataTable = g_objScripMaster.GetMasterDT(eSeg)
        If dt Is Nothing Then Return Nothing
        Dim sFind As String = sText.Trim.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
        Return dt.Select(If(sFind.Length = 0, "", String.Format(sFilter, sFind)), sSort)
    End Function

    ''' <summary>A row for the contract at the foot of the grid: its symbol (in column sSymCol), lot and token.</summary>
    Friend Shared Sub AddContract(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sSymCol As String, ByVal iToken As UInt32, ByVal sLot As String)
        With cfg.Rows.Add()
            .Item(sSymCol) = g_objScripMaster.GetSymbol(iToken)
            .Item("Lot") = sLot
            .Item("Token") = iToken
        End With
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click, cfgScrips.DoubleClick
        Try
            If cfgScrips.Row < cfgScrips.Rows.Fixed Then Exit Sub
            RaiseEvent AddScrip(Me, Conv2UInt(cfgScrips.Rows(cfgScrips.Row)("Token")), m_iRowID)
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
