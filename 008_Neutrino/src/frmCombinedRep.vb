' Shows a grid report built from an array of per-client records, one row per record and one column
' for each public name constant at the end of the class. The constructor places and sizes the
' window and picks dark colours. DispData builds a table in three steps: CreateDT makes the empty
' columns, PopulateDt fills the rows, and SetUpGrid sets widths on the bound grid. DispData and
' DispProg can be called from any thread, because each one re-invokes itself on the UI thread
' before touching the form.
Imports GalneVex

Public Class frmCombinedRep
    Private m_objFS As New FormSettings.clsFormSettings
    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        ' An empty size leaves the form's own size as it is. Otherwise the border and title
        ' overhead (Size minus ClientSize) is taken off, so the outer window matches rect. For
        ' example, rect 800x600 with form 300x200 and client 284x161 gives overhead 16x39 and
        ' ClientSize 784x561.
        If Not (rect.Size.IsEmpty) Then
            m_objFS.ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
        End If
        ' Colours are compared with ToArgb because Color equality also compares the colour's name,
        ' so an unnamed black would not match Color.Black.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
        AddHandler m_objFS.AfterFormLoad, New FormSettings.clsSettings.AfterFormLoadEventHandler(AddressOf AfterFormLoad)
    End Sub

    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        Try
            ' Any exception is logged here, so a failed refresh leaves the current grid as it is.
            ReqCombRep()
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub
    Private Sub AfterFormLoad()

    End Sub

    Private Function CreateDT() As DataTable
        Dim dt As New DataTable
        Try
            ' The name and type pairs run from index 0 to 39. Their order fixes the DataTable
            ' column order, and SetUpGrid sets widths by position, so reordering entries here
            ' shifts which width each column gets.
            Dim cdef As Object(,) = New Object(39, 1) {
            {cBBranchName, GetType(String)}, {cBBranchCode, GetType(String)},
            {cBAccCode, GetType(String)}, {cBAccName, GetType(String)},
            {cBFamilyName, GetType(String)}, {cBGroupCode, GetType(String)},
            {cBRMCode, GetType(String)}, {cBCLCat, GetType(String)},
            {cBCashLedger, GetType(Double)}, {cBFNOLedger, GetType(Double)},
            {cBTotalLedger, GetType(Double)}, {cBCashHolding, GetType(Double)},
            {cACollateral, GetType(Double)}, {cADPHolding, GetType(Double)},
            {cBTotalHolding, GetType(Double)}, {cBCurrCashExp, GetType(Double)},
            {cBFNOM2MBkdPL, GetType(Double)}, {cBTotalCurrExp, GetType(Double)},
            {cBspanMgn, GetType(Double)}, {cBExposure, GetType(Double)},
            {cBtotalReq, GetType(Double)}, {cBPremiumDrCr, GetType(Double)},
            {cBOptionM2M, GetType(Double)}, {cBExpenses, GetType(Double)},
            {cBFinalLedBal, GetType(Double)},
            {cBActRisk, GetType(Double)},
            {cBActRiskN, GetType(Double)},
            {cBPRisk, GetType(Double)},
            {cBCollValue, GetType(Double)},
            {cAUnClearChq, GetType(Double)}, {cBODRMSLmt, GetType(Double)},
            {cBIncDecMargin, GetType(Double)},
            {cBAvaliableMgn, GetType(Double)},
            {cDeliverySellVal, GetType(Double)},
            {cACashM2M, GetType(Double)}, {cAdjst, GetType(Double)},
            {cNBFCLedger, GetType(Double)}, {cNBFCColl, GetType(Double)},
            {cGreaterDebit, GetType(Double)}, {cTotHoldingAHC, GetType(Double)}}
            Dim i As Integer
            Dim ColumnDEF As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
            For i = 0 To cdef.GetUpperBound(0)
                ColumnDEF = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
                ColumnDEF.Name = cdef(i, 0)
                ColumnDEF.FieldName = cdef(i, 0)
                ColumnDEF.Caption = cdef(i, 0)
                ' Text columns take string values, and every figure column takes Double values
                ' that PopulateDt rounds to two decimals.
                dt.Columns.Add(New DataColumn(cdef(i, 0), cdef(i, 1)))
            Next i
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
        ' If an exception occurs partway, it is logged and the columns added so far are still
        ' returned.
        Return dt
    End Function
    Private Sub SetUpGrid()
        Try
            gdvCombRep.OptionsView.ColumnAutoWidth = False
            gdvCombRep.OptionsView.ShowAutoFilterRow = True
            gdvCombRep.OptionsView.ShowGroupPanel = False
            ' The widths follow table column order, starting with 200 for the first column,
            ' BranchName.
            Dim intColWidth As Integer() = New Integer() { _
                                                          200, _
                                                            75, 75, 120, 120, 75, 75, 45, _
                                                            90, 90, 90, 90, 90, 90, 90, 90, 90, _
                                                            90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90}
            For i As Integer = 0 To intColWidth.Length - 1
                gdvCombRep.Columns.Item(i).Width = intColWidth(i)
                ' The first four columns are pinned at the left edge, so the name and code columns
                ' stay visible while scrolling sideways.
                If i < 4 Then gdvCombRep.Columns.Item(i).Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
            Next
            grdCombRep.UseEmbeddedNavigator = True
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub
    Private Function PopulateDt(ByVal dt As DataTable, ByVal aCR() As mdlHawkeye.NFNOSegment) As DataTable
        Try
            ' The divisor of 1 means each figure is only rounded, not scaled. Math.Round rounds to
            ' even at midpoints, so 0.125 becomes 0.12 and 1234.567 becomes 1234.57.
            Dim divisor As Integer = 1
            Dim dr As DataRow
            For i As Integer = 0 To aCR.Length - 1
                ' The row is added to the table first and then filled. If an exception is thrown
                ' partway, such as Trim on a Nothing string, the loop stops after logging, and the
                ' rows already added, including the partly filled one, stay in the table.
                dr = dt.Rows.Add()
                dr.Item(cBBranchCode) = aCR(i).BranchCode.Trim
                dr.Item(cBBranchName) = aCR(i).BranchName.Trim
                dr.Item(cBFamilyName) = aCR(i).FamilyCode.Trim
                dr.Item(cBGroupCode) = aCR(i).GroupCode.Trim
                dr.Item(cBRMCode) = aCR(i).RMCode.Trim
                dr.Item(cBAccCode) = aCR(i).ClientCode.Trim
                dr.Item(cBAccName) = aCR(i).ClientName.Trim
                dr.Item(cBCLCat) = aCR(i).Category.Trim
                dr.Item(cBCashLedger) = Math.Round(aCR(i).CashLedBal / divisor, 2)
                dr.Item(cBFNOLedger) = Math.Round(aCR(i).FNOLedBal / divisor, 2)
                dr.Item(cBTotalLedger) = Math.Round(aCR(i).Ledger / divisor, 2)
                dr.Item(cBCashHolding) = Math.Round(aCR(i).CashHolding / divisor, 2)
                dr.Item(cACollateral) = Math.Round(aCR(i).CollValue / divisor, 2)
                dr.Item(cADPHolding) = Math.Round(aCR(i).DPHolding / divisor, 2)
                dr.Item(cBTotalHolding) = Math.Round(aCR(i).Holding / divisor, 2)
                ' Column names and record fields do not always match by name: CurrCashExp comes
                ' from FNObkdPL and TotalCurrExp from pTotalreq. This assignment list is the only
                ' link between them.
                dr.Item(cBCurrCashExp) = Math.Round(aCR(i).FNObkdPL / divisor, 2)
                dr.Item(cBFNOM2MBkdPL) = Math.Round(aCR(i).FNOM2M / divisor, 2)
                dr.Item(cBTotalCurrExp) = Math.Round(aCR(i).pTotalreq / divisor, 2)
                dr.Item(cBspanMgn) = Math.Round(aCR(i).Span / divisor, 2)
                dr.Item(cBExposure) = Math.Round(aCR(i).Exposure / divisor, 2)
                dr.Item(cBtotalReq) = Math.Round((aCR(i).TotalReq) / divisor, 2)
                dr.Item(cBPremiumDrCr) = Math.Round(aCR(i).PremiumDrCr / divisor, 2)
                dr.Item(cBOptionM2M) = Math.Round(aCR(i).OptionM2M / divisor, 2)
                dr.Item(cBExpenses) = Math.Round(aCR(i).Expenses / divisor, 2)
                dr.Item(cBFinalLedBal) = Math.Round(aCR(i).FinalLedgerBal / divisor, 2)
                dr.Item(cBPRisk) = Math.Round(aCR(i).PRisk / divisor, 2)
                ' Actual risk goes into one of two columns by sign, and the other is set to 0. For
                ' example, 250.4 gives Actual Risk 250.4 and Negative 0, while -500.456 gives
                ' Actual Risk 0 and Negative -500.46 with its sign kept.
                If aCR(i).ActRisk >= 0 Then
                    dr.Item(cBActRisk) = Math.Round(aCR(i).ActRisk / divisor, 2)
                    dr.Item(cBActRiskN) = 0
                Else
                    dr.Item(cBActRisk) = 0
                    dr.Item(cBActRiskN) = Math.Round(aCR(i).ActRisk / divisor, 2)
                End If
                ' CollValue is filled from ReqColl, not from CollValue. The record's CollValue
                ' field goes to the Collateral column above.
                dr.Item(cBCollValue) = Math.Round(aCR(i).ReqColl / divisor, 2)
                dr.Item(cAUnClearChq) = Math.Round(aCR(i).UnClrChq / divisor, 2)
                dr.Item(cBODRMSLmt) = Math.Round(aCR(i).BODRMSLmt / divisor, 2)
                ' CreateDT defines all of these columns, so these checks pass for its tables. They
                ' only skip a value when the table passed in lacks that column.
                If dt.Columns.Contains(cBIncDecMargin) Then
                    dr.Item(cBIncDecMargin) = Math.Round(aCR(i).IncrDecMargin / divisor, 2)
                End If
                If dt.Columns.Contains(cBAvaliableMgn) Then
                    ' Available Margin is filled from the FNOM2MbkdPL field, and Delivery Sell
                    ' Value below from pExposure.
                    dr.Item(cBAvaliableMgn) = Math.Round(aCR(i).FNOM2MbkdPL / divisor, 2)
                End If
                If dt.Columns.Contains(cDeliverySellVal) Then
                    dr.Item(cDeliverySellVal) = Math.Round(aCR(i).pExposure / divisor, 2)
                End If
                If dt.Columns.Contains(cACashM2M) Then
                    dr.Item(cACashM2M) = Math.Round(aCR(i).CashMTM / divisor, 2)
                End If
                If dt.Columns.Contains(cAdjst) Then
                    dr.Item(cAdjst) = Math.Round(aCR(i).Adjst / divisor, 2)
                End If
                If dt.Columns.Contains(cNBFCLedger) Then
                    dr.Item(cNBFCLedger) = Math.Round(aCR(i).NBFCLedger / divisor, 2)
                End If
                If dt.Columns.Contains(cNBFCColl) Then
                    dr.Item(cNBFCColl) = Math.Round(aCR(i).NBFCColl / divisor, 2)
                End If
                If dt.Columns.Contains(cGreaterDebit) Then
                    dr.Item(cGreaterDebit) = Math.Round(aCR(i).GreaterDebit / divisor, 2)
                End If
                If dt.Columns.Contains(cTotHoldingAHC) Then
                    dr.Item(cTotHoldingAHC) = Math.Round(aCR(i).TotHoldingAHC / divisor, 2)
                End If
            Next
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
        Return dt
    End Function
    Public Sub DispData(ByVal aCR() As mdlHawkeye.NFNOSegment)
        Try
            ' When called off the UI thread, this blocks on Invoke until the same method has run
            ' on the UI thread with the same array.
            If Me.InvokeRequired Then
                Dim d As New dgDispData(AddressOf DispData)
                Me.Invoke(d, New Object() {aCR})
            Else
                ' Resetting the title removes any packet count that DispProg put there.
                Me.Text = "Combined Report "
                ' Each call builds a new table and replaces the grid's previous data source, so
                ' data from earlier calls is not kept.
                Dim dt As DataTable = CreateDT()
                dt = PopulateDt(dt, aCR)
                grdCombRep.DataSource = dt
                ' Grid setup runs after binding because it reaches columns by index, and those
                ' columns must already be on the grid.
                SetUpGrid()
            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgDispData(ByVal aCR() As mdlHawkeye.NFNOSegment)

    Public Sub DispProg(ByVal iPkts As Integer)
        Try
            ' This uses the same thread hand-off as DispData, so background code can report
            ' progress directly.
            If Me.InvokeRequired Then
                Dim d As New dgDispProg(AddressOf DispProg)
                Me.Invoke(d, New Object() {iPkts})
            Else
                ' For example, iPkts = 3 shows "Combined Report 3 packets left" until DispData
                ' resets the title.
                Me.Text = "Combined Report " & iPkts & " packets left"
            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgDispProg(ByVal iPkts As Integer)

    ''' <summary>
    ''' These strings are used as the DataTable column names, grid field names and captions. Several
    ''' contain spaces or symbols, so any code that looks up a column must use these constants
    ''' rather than a typed name.
    ''' </summary>
    Public Const cBBranchName As String = "BranchName"
    Public Const cBBranchCode As String = "BranchCode"
    Public Const cBAccCode As String = "AccountCode"
    Public Const cBAccName As String = "AccountName"
    Public Const cBFamilyName As String = "FamilyName"
    Public Const cBGroupCode As String = "GroupCode"
    Public Const cBRMCode As String = "RMCode"
    Public Const cBCLCat As String = "Category"
    Public Const cBCashLedger As String = "CashLedger"
    Public Const cBFNOLedger As String = "FNOLedger"
    Public Const cBTotalLedger As String = "TotalLedger"
    Public Const cBCashHolding As String = "CashHolding"
    Public Const cACollateral As String = "Collateral"
    Public Const cADPHolding As String = "DP Holding"
    Public Const cBTotalHolding As String = "TotalHolding"
    Public Const cBCurrCashExp As String = "CurrCashExp"
    Public Const cBFNOM2MBkdPL As String = "FNOM2M+BkdPL"
    Public Const cBTotalCurrExp As String = "TotalCurrExp"
    Public Const cBspanMgn As String = "SPANMgn"
    Public Const cBExposure As String = "Exposure"
    Public Const cBtotalReq As String = "TotalReq"
    Public Const cBPremiumDrCr As String = "PremiumDr/Cr"
    Public Const cBOptionM2M As String = "OptionM2M"
    Public Const cBExpenses As String = "Expenses"
    Public Const cBFinalLedBal As String = "FinalLedBal"
    Public Const cBActRisk As String = "Actual Risk"
    Public Const cBActRiskN As String = "Actual Risk Negative"
    Public Const cBPRisk As String = "Projected Risk"
    Public Const cBCollValue As String = "CollValue"
    Public Const cAUnClearChq As String = "UnClearChq"
    Public Const cBODRMSLmt As String = "BOD RMS Limit"
    Public Const cBIncDecMargin As String = "IncDecMargin"
    Public Const cBAvaliableMgn As String = "Available Margin"
    Public Const cDeliverySellVal As String = "Delivery Sell Value"
    Public Const cACashM2M As String = "Cash M2M"
    Public Const cAdjst As String = "Adjst"
    Public Const cNBFCLedger As String = "NBFCLedger"
    Public Const cNBFCColl As String = "NBFCColl"
    Public Const cGreaterDebit As String = "GreaterDebit"
    Public Const cTotHoldingAHC As String = "TotHoldingAHC"
End Class
