Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Dealer book: dealer-wise and client-wise exposure, scrip-wise net position and the drill-downs
''' (one client's positions across scrips, one scrip's positions across clients). Each tab is
''' filled packet by packet; the first packet of a download clears it.
''' </summary>
Public Class frmGlobalReps


    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            ' rect is the outer size of the window to restore. The border (Me.Size minus
            ' ClientSize) is taken off it to get the client size: with rect 800x600 and a 16x39
            ' border, the client area becomes 784x561. An empty size keeps the designer size.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
        ' Each tab's grid is laid out by its file in Layouts (the column names below, with the
        ' captions the margin summary and the net position use).
        For Each oGrid As Object() In New Object()() {New Object() {cfgDlrExp, "DlrExp"}, New Object() {cfgClExp, "ClExp"},
                New Object() {cfgScripNP, "ScripNP"}, New Object() {cfgCSNP, "CSNetPosn"}, New Object() {cfgSCNP, "SCNetPosn"}}
            ' Each pair holds the grid first and its layout name second, and the casts depend on
            ' that order.
            Dim objGrid As New GridSettings.clsGridSettings With {.ParentForm = Me, .GridName = CStr(oGrid(1)), .Grid = CType(oGrid(0), C1.Win.C1FlexGrid.C1FlexGrid), .UserId = gblVar.UserID}
        Next
    End Sub

    ''' <summary>
    ''' Puts records in a grid, a row per record with the values fnRow gives for the columns
    ''' asCols names. Records whose first value is empty or zero (the unused tail of a packet) are
    ''' skipped.
    ''' </summary>
    Private Sub FillGrid(Of T)(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal aData() As T, ByVal bClear As Boolean, ByVal asCols() As String, ByVal fnRow As Func(Of T, Object()))
        Try
            ' Packets arrive off the UI thread. Invoke runs the same call on the UI thread and
            ' waits, so the packets of one download are added in the order they come.
            If cfg.InvokeRequired Then
                cfg.Invoke(New MethodInvoker(Sub() FillGrid(cfg, aData, bClear, asCols, fnRow)))
                Exit Sub
            End If
            cfg.Redraw = False
            ' bClear (the caller's bNew) drops the data rows but keeps the fixed header rows.
            ' Later packets of the same download pass False and are appended below the rows
            ' already there.
            If bClear Then cfg.Rows.Count = cfg.Rows.Fixed
            If aData IsNot Nothing Then
                For Each oRec As T In aData
                    Dim aVal() As Object = fnRow(oRec)
                    Dim sFirst As String = Convert.ToString(aVal(0))
                    ' Convert.ToString turns Nothing into an empty string, so a record with no
                    ' first value is skipped too. The test is on the text, so a numeric first
                    ' value of 0 becomes "0" and is skipped.
                    If sFirst.Trim = "" OrElse sFirst = "0" Then Continue For
                    Dim r As C1.Win.C1FlexGrid.Row = cfg.Rows.Add
                    For i As Integer = 0 To asCols.Length - 1
                        ' Columns and values pair by position: fnRow must give at least
                        ' asCols.Length values, in the same order as asCols.
                        r(asCols(i)) = aVal(i)
                    Next
                    ' The record is kept on the row so that SelRecord, and through it the
                    ' double-click drill-downs, can read its codes back.
                    r.UserData = oRec
                Next
            End If
            cfg.Redraw = True
        Catch ex As Exception
            ' Redraw is restored here too, so a failing record never leaves the grid without
            ' painting.
            cfg.Redraw = True
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The record of the selected row, or Nothing.
    ''' </summary>
    Private Function SelRecord(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid) As Object
        ' Row is -1 when nothing is selected and below Fixed on a header row; both give Nothing.
        If cfg.Row < cfg.Rows.Fixed Then Return Nothing
        Return cfg.Rows(cfg.Row).UserData
    End Function

    ''' <summary>
    ''' These are the exposure columns shared by the dealer-wise and client-wise grids, after their
    ''' three leading columns. The lambdas below list their values in this same order.
    ''' </summary>
    Private Shared ReadOnly m_asExpCols() As String = {"BuyVal", "SellVal", "GrossTrd", "Exposure", "BkdPL", "MTMPL", "OpenMgn", "AddlMgn",
        "MgnOnOpen", "MgnOnPend", "AvlbMgn"}

    Public Sub PopulateCfgDlrwiseExp(ByVal stDlrExp As DlrwiseExp, ByVal bNew As Boolean)
        ' Three leading columns plus the eleven shared ones give fourteen columns, matched by the
        ' fourteen values of the lambda.
        FillGrid(cfgDlrExp, stDlrExp.Data, bNew, New String() {"DealerCode", "DealerName", "Clients"}.Concat(m_asExpCols).ToArray,
                 Function(d As DlrwiseExp_Data) New Object() {d.DealerCode, d.DealerName, d.Clients, d.BuyVal, d.SellVal, d.GrossTrd, d.Exposure,
                                                              d.BkdPL, d.MTMPL, d.OpenMgn, d.AddlMgn, d.MgnOnOpen, d.MgnOnPend, d.AvlbMgn})
    End Sub

    Public Sub PopulateCfgClwiseExp(ByVal stClExp As ClwiseExp, ByVal bNew As Boolean)
        FillGrid(cfgClExp, stClExp.Data, bNew, New String() {"ClientCode", "ClientName", "DealerCode"}.Concat(m_asExpCols).ToArray,
                 Function(d As ClwiseExp_Data) New Object() {d.ClientCode, d.ClientName, d.DealerCode, d.BuyVal, d.SellVal, d.GrossTrd, d.Exposure,
                                                             d.BkdPL, d.MTMPL, d.OpenMgn, d.AddlMgn, d.MgnOnOpen, d.MgnOnPend, d.AvlbMgn})
    End Sub

    Public Sub PopulateCfgScripwiseNetPosn(ByVal stNetPosn As ScripwiseNetPosn, ByVal bNew As Boolean)
        ' The Name column is not in the record; it is looked up from the scrip master by the scrip
        ' code.
        FillGrid(cfgScripNP, stNetPosn.Data, bNew, New String() {"Token", "Name", "OurQty", "ExchQty"},
                 Function(d As ScripwiseNetPosn_Data) New Object() {d.ScripCode, g_objScripMaster.GetSymbol(d.ScripCode, "L"), d.OurQty, d.ExchQty})
    End Sub

    ''' <summary>
    ''' The positions of the client-scrip and scrip-client drill-downs.
    ''' </summary>
    Private Sub FillNetPosn(ByVal cfg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal stNetPosn As AllNetPosn, ByVal bNew As Boolean)
        ' Both drill-down grids use the same twenty-two columns. The record's LTP goes to
        ' CurrentRate, and its BuyRate and SellRate go to the average-rate columns.
        FillGrid(cfg, stNetPosn.Data, bNew, New String() {"Token", "ClientCode", "ClientName", "Name", "Segment", "Category", "HoldQty", "HoldRate",
                 "HoldVal", "BuyQty", "AvgBuyRate", "BuyValue", "SellQty", "AvgSellRate", "SellValue", "NetQty", "CurrentRate", "LiqVal", "GrossTrd",
                 "Exposure", "BookedPL", "MTMPL"},
                 Function(d As AllNetPosn_Data) New Object() {d.ScripCode, d.ClientCode, d.ClientName, d.ScripName, d.Segment, d.Category, d.HoldQty,
                 d.HoldRate, d.HoldVal, d.BuyQty, d.BuyRate, d.BuyVal, d.SellQty, d.SellRate, d.SellVal, d.NetQty, d.LTP, d.LiqVal, d.GrossTrd,
                 d.Exposure, d.BkdPL, d.MTMPL})
    End Sub

    ''' <summary>
    ''' One client's positions (asked for from the client-wise tab).
    ''' </summary>
    Public Sub PopulateCfgCSNetPosn(ByVal stNetPosn As AllNetPosn, ByVal bNew As Boolean)
        FillNetPosn(cfgCSNP, stNetPosn, bNew)
    End Sub

    ''' <summary>
    ''' One scrip's positions across clients (asked for from the scrip-wise tab).
    ''' </summary>
    Public Sub PopulateCfgSCNetPosn(ByVal stNetPosn As AllNetPosn, ByVal bNew As Boolean)
        FillNetPosn(cfgSCNP, stNetPosn, bNew)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        Try
            ' Only the three top-level tabs are refreshed here. A drill-down tab needs a client or
            ' scrip picked by double click, and its rows come back through the Populate methods.
            If tabReps.SelectedTab Is tpgDlrExp Then
                ReqDlrwiseExp()
            ElseIf tabReps.SelectedTab Is tpgClExp Then
                ReqClwiseExp()
            ElseIf tabReps.SelectedTab Is tpgScripNP Then
                ReqScripwiseNetPosn()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmGlobalReps_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' Only the first tab is asked for at load; the client-wise and scrip-wise tabs are
            ' asked for on their first visit.
            ReqDlrwiseExp()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgClExp_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles cfgClExp.DoubleClick
        Try
            If SelRecord(cfgClExp) Is Nothing Then Exit Sub
            ' The row's UserData is the ClwiseExp_Data that FillGrid stored, so the cast holds.
            ' The tab is shown at once and fills when the reply comes.
            ReqCSNetPosn(DirectCast(SelRecord(cfgClExp), ClwiseExp_Data).ClientCode)
            tabReps.SelectedTab = tpgCSNP
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgScripNP_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles cfgScripNP.DoubleClick
        Try
            If SelRecord(cfgScripNP) Is Nothing Then Exit Sub
            ReqSCNetPosn(DirectCast(SelRecord(cfgScripNP), ScripwiseNetPosn_Data).ScripCode)
            tabReps.SelectedTab = tpgSCNP
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tabReps_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tabReps.SelectedIndexChanged
        Try
            ' A tab is asked for only while its grid has no data rows. Once it is filled,
            ' returning to it keeps the old figures until Refresh.
            If tabReps.SelectedTab Is tpgClExp AndAlso cfgClExp.Rows.Count = cfgClExp.Rows.Fixed Then ReqClwiseExp()
            If tabReps.SelectedTab Is tpgScripNP AndAlso cfgScripNP.Rows.Count = cfgScripNP.Rows.Fixed Then ReqScripwiseNetPosn()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
