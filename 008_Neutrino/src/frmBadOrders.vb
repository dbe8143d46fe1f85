' Shows rejected orders in a DevExpress grid and lets the user export them or keep a per-user grid
' layout. PopulateBadOrders binds a whole table: it adds expiry and option-type columns from the
' scrip master, turns product-type numbers into enum names, rebuilds the grid columns and restores
' any saved layout. PopulateBadOrder then appends one row per rejected order to that same bound
' table, so the full table must be bound first with the column names it writes. Both populate
' methods move themselves onto the UI thread with Invoke. The context menu captures the grid's
' table into m_dt, which the Excel and CSV exports read; the layout items write and delete the
' same XML file that PopulateBadOrders restores from.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data
Imports GalneVex
Imports ClassLibrary.mdlCommon
Imports System.Drawing.Color
Imports Microsoft.VisualBasic
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu

Public Class frmBadOrders
#Region "Variables Declaration"
    ''' <summary>
    ''' Receives this form, its name, the user and the start position in the constructor. Its
    ''' AfterFormLoad event is wired to the handler of the same name.
    ''' </summary>
    Private m_objFS As FormSettings.clsFormSettings
    ''' <summary>
    ''' Column names for the bound DataTable. Rate, TrgrPr and LastExchTime are also looked up in
    ''' the grid for formatting, so each name must match the table's column exactly.
    ''' </summary>
    Const cCLCD As String = "ClCd"
    Const cORDREQCD As String = "OrdReqCd"
    Const cDLRCD As String = "DlrCd"
    Const cSEG As String = "Seg"
    Const cSCRIPCD As String = "ScripCd"
    Const cSCRIPNAME As String = "ScripName"
    Const cBS As String = "BS"
    Const cQTY As String = "Qty"
    Const cATMKT As String = "AtMkt"
    Const cRATE As String = "Rate"
    Const cWITHSL As String = "WithSL"
    Const cTRGRPR As String = "TrgrPr"
    Const cSLTRGRD As String = "SLTrgrd"
    Const cTRDQTY As String = "TrdQty"
    Const cATP As String = "ATP"
    Const cBOI As String = "BOI"
    Const cEOI As String = "EOI"
    Const cLASTEXCHTIME As String = "LastExchTime"
    Const cSTATUS As String = "Status"
    Const cPENDQTY As String = "PendQty"
    Const cREMARKS As String = "Remarks"

    Const cEXPIRY As String = "Expiry"
    Const cOPTTYPE As String = "OptType"

#End Region

#Region "Global Declarations"

    ''' <summary>
    ''' Set from the grid's data source each time the context menu opens. The export handlers read
    ''' it and are wired only to that menu in this class.
    ''' </summary>
    Private m_dt As DataTable
#End Region
    ''' <summary>
    ''' m_objFS is created before InitializeComponent and is then given the form and the requested
    ''' bounds. An empty rect size leaves the client size unset.
    ''' </summary>
    Public Sub New(ByVal rect As System.Drawing.Rectangle)
        m_objFS = New FormSettings.clsFormSettings()
        InitializeComponent()
        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        If Not rect.Size.IsEmpty Then
            ' Subtracting the form's border and caption size turns the requested outer size into a
            ' client size. For example, with a 816x639 form and an 800x600 client, the chrome is
            ' 16x39, so a rect of 800x600 gives a client of 784x561.
            m_objFS.ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))

        End If
        ' ToArgb compares only the colour value, so a named Black and an ARGB black both select
        ' the dark 90,90,90 scheme.
        If gBrokerRights.ColorScheme.ToArgb = Black.ToArgb Then
            Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
            Me.ForeColor = System.Drawing.Color.LightSteelBlue
        End If
        AddHandler m_objFS.AfterFormLoad, AddressOf AfterFormLoad
    End Sub
    Private Sub AfterFormLoad()

    End Sub
    Private Sub grdcfgBadOrds_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdBadOrds.DoubleClick
        Try
            Dim CellValue As String
            Dim cell As GridColumn
            ' The mouse position is converted to grid coordinates so the hit test tells whether
            ' the double click landed on a row rather than a header or empty space.
            Dim p As Point = Me.grdBadOrds.PointToClient(Control.MousePosition)
            Dim info As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Me.gdvBadOrds.CalcHitInfo(p)

            If (info.InRow OrElse info.InRowCell) Then
                ' Only the first column of the focused row is read, because the loop exits after
                ' one pass. Its trimmed text goes to ModifyMargin with 1, and only while the main
                ' window exists and is not disposed.
                For Each cell In gdvBadOrds.Columns
                    CellValue = gdvBadOrds.GetRowCellValue(gdvBadOrds.FocusedRowHandle, cell)
                    If (Not g_objMDINeutrino Is Nothing AndAlso Not g_objMDINeutrino.IsDisposed) Then g_objMDINeutrino.ModifyMargin(CellValue.Trim(), 1)
                    Exit For
                Next

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Sub gdvBadOrds_PopupMenuShowing(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles gdvBadOrds.PopupMenuShowing
        Try

            Dim saveitem As DXMenuItem
            Dim menu As DXPopupMenu = e.Menu

            Dim resetitem As DXMenuItem
            Dim csvfileitem As DXMenuItem
            Dim xlsitem As DXSubMenuItem = New DXSubMenuItem("Save As ")
            Dim gridsetitem As DXSubMenuItem = New DXSubMenuItem("Gridsettings")
            menu.Items.Add(xlsitem)
            menu.Items.Add(gridsetitem)
            ' The grid's data source is cast to a DataTable here, so the exports always see the
            ' currently bound table.
            m_dt = grdBadOrds.DataSource
            ' The table name becomes the start of every export file name.
            m_dt.TableName = "BadOrders"
            Dim excelitem As DXMenuItem = New DXMenuItem(" Excel File ", New EventHandler(AddressOf OnXlsFileClick))
            csvfileitem = New DXMenuItem(" CSV File ", New EventHandler(AddressOf OnCsvFileClick))
            saveitem = New DXMenuItem(" Save ", New EventHandler(AddressOf SaveBadOrdersSett))
            resetitem = New DXMenuItem(" Reset ", New EventHandler(AddressOf ResetBadOrdersSett))
            xlsitem.Items.Add(excelitem)
            xlsitem.Items.Add(csvfileitem)
            gridsetitem.Items.Add(saveitem)
            gridsetitem.Items.Add(resetitem)

        Catch ex As Exception
            ErrorLog(ex)

        End Try

    End Sub
     
    Private Function CreateDT() As DataTable
        Dim dt As DataTable = New DataTable()
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dt
    End Function
    Private Sub SetUpGrid(ByVal dt As DataTable)

        Try
            Me.gdvBadOrds.OptionsView.ShowGroupPanel = False
            Me.grdBadOrds.DataSource = dt
            ' Widths are applied by column position, so the bound table needs at least as many
            ' columns as this array has entries. Otherwise the index error is logged and the later
            ' widths are skipped.
            Dim ColWidths As Integer() = _
            {200, 75, 75, 120, 120, 75, 75, 45, 90, 90, 90, 90, _
             90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, _
             90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90, 90}
            For n As Integer = 0 To ColWidths.Length - 1
                gdvBadOrds.Columns(n).Width = ColWidths(n)
                ' setting the column width
            Next
            Me.grdBadOrds.UseEmbeddedNavigator = True


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Function PopulateDt(ByVal dt As DataTable, ByVal aCR() As GalneVex.mdlHawkeye.NFNOSegment) As DataTable
        Dim nRow As Integer = 1


        Try

            For nPosCd As Integer = 0 To aCR.Length - 1
                Dim row As DataRow = dt.Rows.Add()
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return dt
    End Function
    Public Sub OnXlsFileClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim dt As DataTable

            Dim Filename As String = "", FilePath As String
            ' Exports are written under the application folder, and the folder is created on first
            ' use.
            If Not System.IO.Directory.Exists(Application.StartupPath & "\Exports") Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\Exports")
            End If
            ' The file name is the table name plus an underscore and an eight-digit year-month-day
            ' stamp. A second Excel export on the same day replaces the first, because
            ' DataTableToExcel deletes an existing file.
            FilePath = Application.StartupPath + "\Exports\" + m_dt.TableName + Now.ToString("_yyyyMMdd") + ".xlsx"
            ' A copy is exported, so rows added by PopulateBadOrder during the export do not
            ' change the table being written.
            dt = m_dt.Copy()
            DataTableToExcel(dt, FilePath, True)
            MsgBox("File created successfully")
            ' Starting a folder path opens it in the shell so the user can see the new file.
            Process.Start(Application.StartupPath + "\Exports")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub OnCsvFileClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim dt As DataTable
            Dim file As clsFileIO
            Dim Filename As String = "", FilePath As String, str As String
            If Not System.IO.Directory.Exists(Application.StartupPath & "\Exports") Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\Exports")
            End If
            FilePath = Application.StartupPath + "\Exports\" + m_dt.TableName + Now.ToString("_yyyyMMdd") + ".csv"
            dt = m_dt.Copy()
            file = New clsFileIO()
            ' Writes no header row and no trailing separator, with values quoted by CsvField where
            ' needed.
            str = GenerateFile(dt, ",", False, False, False)
            file.WriteToFile(FilePath, str, True)

            MsgBox("File created successfully")
            Process.Start(Application.StartupPath + "\Exports")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
   
    End Sub
    Private Sub SaveBadOrdersSett(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim path As String
        Try
            ' The layout file is per user. PopulateBadOrders restores from the same path whenever
            ' it binds a table.
            path = Application.StartupPath & "\" & gblVar.UserID & "\" & "BadOrders" & ".xml"
            Me.grdBadOrds.MainView.SaveLayoutToXml(path)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub ResetBadOrdersSett(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim path As String
        Try
            ' Deleting the file does not change the layout on screen. The default layout only
            ' returns on the next PopulateBadOrders call, which then finds no file to restore.
            path = Application.StartupPath & "\" & gblVar.UserID & "\" & "BadOrders" & ".xml"
            If System.IO.File.Exists(path) Then
                System.IO.File.Delete(path)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub DataTableToExcel(ByVal dt As DataTable, ByVal sPath As String, ByVal bHeader As Boolean)
        Me.Cursor = Cursors.WaitCursor
        Try

            ' All cell values are gathered into one 2-D array so Excel receives them in a single
            ' Range assignment instead of one call per cell.
            Dim values(dt.Rows.Count - 1, dt.Columns.Count - 1) As Object
            For rowcount As Integer = 0 To dt.Rows.Count - 1

                Dim sourceRow As DataRow = dt.Rows(rowcount)
                For columncount As Integer = 0 To dt.Columns.Count - 1
                    values(rowcount, columncount) = sourceRow(columncount)
                Next
            Next
            Dim Excelsheet, Activesheet, CellStart, CellEnd As Object
            Dim FNameList As String = sPath
            Dim objApp As New Microsoft.Office.Interop.Excel.ApplicationClass()
            Excelsheet = Nothing
            Activesheet = Nothing

            Excelsheet = objApp.Workbooks.Add
            Activesheet = Excelsheet.ActiveSheet

            ' Every column is formatted as text before values arrive, so Excel keeps values such
            ' as codes with leading zeros as written.
            Activesheet.Columns.NumberFormat = "@"
            CellStart = Activesheet.Cells(1, 1)
            ' The data range covers rows 1 to the row count before the header exists. For 3 rows
            ' and 5 columns it is A1:E3.
            CellEnd = Activesheet.Cells(dt.Rows.Count, dt.Columns.Count)
            Dim oCells As Microsoft.Office.Interop.Excel.Range = Activesheet.Range(CellStart, CellEnd)
            ' Inserting a row above shifts the stored range down by one. In the same example it
            ' becomes A2:E4, so the data lands beneath the header written next.
            Activesheet.Range("A1", Type.Missing).EntireRow.Insert()
            Dim i As Integer
            i = 0
            For Each column As System.Data.DataColumn In dt.Columns
                i = i + 1
                Activesheet.Cells(1, i) = column.ColumnName
            Next
            ' One assignment fills the whole shifted range from the array.
            oCells.Value = values
            Activesheet.Columns.AutoFit()

            Dim path As String = sPath

            ' Any earlier file at the same path is removed so SaveAs never meets an existing file
            ' of that name.
            If System.IO.File.Exists(path) Then
                System.IO.File.Delete(path)
            End If

            Excelsheet.SaveAs(path, , , , , , 1)
            ' The workbook is closed and Excel quits after every successful save.
            Excelsheet.Close()
            objApp.Quit()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' A value that contains the separator, a quote or a line break is wrapped in quotes, with inner
    ''' quotes doubled. A row of A, B, C gives "A,B,C," plus CRLF when bAddSepAtEnd is set, and "A,B,C" plus
    ''' CRLF when it is not. A table with no columns fails on index -1, and any error returns an
    ''' empty string.
    ''' </summary>
    Public Function GenerateFile(ByVal dt As DataTable, Optional ByVal sSeperator As String = ",", Optional ByVal bWriteHeader As Boolean = False, Optional ByVal isLogFile As Boolean = False, Optional ByVal bAddSepAtEnd As Boolean = True) As String
        Dim str As String
        Dim sb As New System.Text.StringBuilder()
        Try


            Dim Cols As Integer
            Cols = dt.Columns.Count
            ' Header names are written unquoted and always end with a line break, whatever
            ' bAddSepAtEnd says.
            If bWriteHeader = True Then
                For m As Integer = 0 To Cols - 2
                    sb.Append(dt.Columns(m).ColumnName + sSeperator)
                Next
                sb.Append(dt.Columns(Cols - 1).ColumnName + vbCrLf)
            End If
            For n As Integer = 0 To dt.Rows.Count - 1
                For m As Integer = 0 To Cols - 2

                    sb.Append(CsvField(dt.Rows(n)(m).ToString(), sSeperator) + sSeperator)
                Next
                ' Only the last field of each row depends on bAddSepAtEnd. The other fields always
                ' carry a trailing separator.
                If bAddSepAtEnd Then
                    sb.Append(CsvField(dt.Rows(n)(Cols - 1).ToString(), sSeperator) + sSeperator + vbCrLf)
                Else
                    sb.Append(CsvField(dt.Rows(n)(Cols - 1).ToString(), sSeperator) + vbCrLf)
                End If


            Next
            str = sb.ToString
        Catch ex As Exception
            ErrorLog(ex)
            str = ""
        End Try

        Return str
    End Function

    Private Function CsvField(ByVal s As String, ByVal sSep As String) As String
        ' The empty-separator check matters because Contains("") is true for every string, which
        ' would quote every field. For example, He said "hi" becomes "He said ""hi""".
        If (sSep <> "" AndAlso s.Contains(sSep)) OrElse s.Contains("""") OrElse s.Contains(vbCr) OrElse s.Contains(vbLf) Then
            Return """" & s.Replace("""", """""") & """"
        End If
        Return s
    End Function

    Public Sub PopulateBadOrders(ByVal dt As DataTable)
        Try

            ' Called from another thread, the method re-enters itself on the UI thread through the
            ' delegate and does nothing else there.
            If (Me.InvokeRequired) Then
                Dim d As New dgPopulateBadOrders(AddressOf PopulateBadOrders)
                Me.Invoke(d, New Object() {dt})
            Else
                Dim nDate As Integer
                ' The table must not already have these two columns. A second pass over the same
                ' table would throw on the duplicate name and only log the error.
                dt.Columns.Add(cEXPIRY, GetType(String))
                dt.Columns.Add(cOPTTYPE, GetType(String))
                For n As Integer = 0 To dt.Rows.Count - 1
                    Dim dr As DataRow = dt.Rows(n)
                    ' Rows are matched to the scrip master by their ScripCode. A missing entry
                    ' leaves Expiry and OptType empty.
                    Dim ScripData() As DataRow = g_objScripMaster.GetScripData(Conv2UInt(dr("ScripCode")))
                    If Not IsNothing(ScripData) AndAlso ScripData.Length > 0 Then
                        nDate = Conv2Int(ScripData(0)(cEXPIRY))
                        ' Expiry is held as a seconds count. Zero means there is no expiry and
                        ' leaves the cell empty; any other value is shown in the ddMMMyy form.
                        If nDate <> 0 Then
                            dr(cEXPIRY) = secs2dt(nDate).ToString("ddMMMyy")
                        End If
                        dr(cOPTTYPE) = ScripData(0)("CPType")
                    End If
                    ' The stored number is replaced by the matching eProdType member name. This
                    ' changes the column's content from numbers to text.
                    dr("ProdType") = CType(Conv2Int(dr("ProdType")), GalneVex.Custom.eProdType).ToString

                Next

                ' Clearing and repopulating the columns makes the grid take the new table's
                ' schema, including the two added columns.
                Me.gdvBadOrds.Columns.Clear()
                Me.gdvBadOrds.PopulateColumns(New System.Object())
                Me.grdBadOrds.ShowOnlyPredefinedDetails = False
                grdBadOrds.DataSource = dt
                Me.grdBadOrds.RefreshDataSource()
                Me.gdvBadOrds.OptionsView.ShowAutoFilterRow = True
                Me.gdvBadOrds.OptionsBehavior.Editable = False

                Me.gdvBadOrds.OptionsView.ColumnAutoWidth = False
                Me.gdvBadOrds.BestFitColumns()
                Me.grdBadOrds.UseEmbeddedNavigator = True
                ' Price columns that exist show two decimals with grouping, so 1234.5 displays as
                ' 1,234.50.
                Dim aColNames() As String = {cRATE, cTRGRPR, "AvgTrdPrice"}

                For n As Integer = 0 To aColNames.Length - 1
                    If dt.Columns.Contains(aColNames(n)) Then
                        gdvBadOrds.Columns(aColNames(n)).DisplayFormat.FormatType = FormatType.Custom
                        gdvBadOrds.Columns(aColNames(n)).DisplayFormat.FormatString = "#,##0.00"
                    End If
                Next
                If dt.Columns.Contains(cLASTEXCHTIME) Then
                    gdvBadOrds.Columns(cLASTEXCHTIME).DisplayFormat.FormatType = FormatType.Custom
                    gdvBadOrds.Columns(cLASTEXCHTIME).DisplayFormat.FormatString = "dd-MMM-yy HH:mm:ss"
                    gdvBadOrds.Columns(cLASTEXCHTIME).Width = 105
                End If

                ' The saved layout is applied last, so it overrides the default widths and formats
                ' set above. ForceInitialize is called first so the view exists before the XML is
                ' applied.
                If File.Exists(Application.StartupPath & "\" & gblVar.UserID & "\" & "BadOrders" & ".xml") Then
                    Me.grdBadOrds.ForceInitialize()
                    Me.grdBadOrds.MainView.RestoreLayoutFromXml(Application.StartupPath & "\" & gblVar.UserID & "\" & "BadOrders" & ".xml")
                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Signature matches PopulateBadOrders so Invoke can re-enter it on the UI thread.
    ''' </summary>
    Private Delegate Sub dgPopulateBadOrders(ByVal dt As DataTable)
    Public Sub PopulateBadOrder(ByVal stBD As GalneVex.Custom.BadOrder)

        Try


            ' Called from another thread, the method marshals the order to the UI thread through
            ' the delegate.
            If Me.InvokeRequired Then
                Dim D As New dgPopulateBadOrder(AddressOf PopulateBadOrder)
                Me.Invoke(D, stBD)
            Else

                Dim dr As DataRow
                Dim dt As DataTable
                ' Only the order's ClientCode is checked, against both the client list and the
                ' dealer list. Orders matching neither are dropped without a row.
                If Array.IndexOf(g_aClientCodes, stBD.OrdReq.ClientCode) <> -1 OrElse Array.IndexOf(g_aDealerCodes, stBD.OrdReq.ClientCode) <> -1 Then
                    dt = grdBadOrds.DataSource

                    ' The row is added straight to the table bound to the grid. That table must
                    ' already have every column written below, or the assignment throws and the
                    ' error is logged.
                    dr = dt.Rows.Add()

                    dr("ClientCode") = stBD.OrdReq.ClientCode
                    dr("OrdReqCode") = stBD.OrdReq.OrderRequesterCode
                    dr("App") = stBD.OrdReq.AppID.ToString
                    dr("ScripCode") = stBD.OrdReq.Token
                    dr(cSCRIPNAME) = stBD.OrdReq.ScripName
                    dr("Segment") = GalneVex.Custom.GetExch(stBD.OrdReq.Segment) & GalneVex.Custom.GetExchType(stBD.OrdReq.Segment)
                    dr("Category") = ""

                    ' Every order type other than SELL is shown as B.
                    Dim chBS As Char = "B"
                    If (stBD.OrdReq.OrderType = GalneVex.Custom.eOrderType.SELL) Then chBS = "S"

                    dr(cBS) = chBS
                    dr(cQTY) = stBD.OrdReq.Qty
                    If (stBD.OrdReq.AtMarket) Then
                        dr(cATMKT) = "Y"
                    Else
                        dr(cATMKT) = "N"
                    End If
                    dr(cRATE) = stBD.OrdReq.LimitPrice
                    If (stBD.OrdReq.StopLoss) Then
                        dr(cWITHSL) = "Y"
                    Else
                        dr(cWITHSL) = "N"
                    End If
                    dr(cTRGRPR) = stBD.OrdReq.TriggerPrice
                    dr(cSLTRGRD) = "N"
                    dr(cTRDQTY) = stBD.OrdReq.TrdQty
                    dr("AvgTrdPrice") = 0
                    dr("BrokerOrderID") = stBD.OrdReq.BrokerOrderID
                    dr("ExchOrderID") = stBD.OrdReq.ExchOrderID
                    Dim t As Integer = stBD.ExchRej._ExchOrderTime
                    ' An order with no exchange time and no exchange order ID is treated as a
                    ' broker rejection, taking its time and message from OrdRej. Any other order
                    ' is shown as an exchange rejection using ExchRej.
                    If t = 0 AndAlso stBD.OrdReq.ExchOrderID = 0 Then
                        dr(cLASTEXCHTIME) = stBD.OrdRej.BrokerOrderTime
                        dr(cSTATUS) = "Rejected by Broker"
                        dr(cREMARKS) = stBD.OrdRej.Msg
                    Else
                        dr(cLASTEXCHTIME) = stBD.ExchRej.ExchOrderTime
                        dr(cSTATUS) = "Rejected by Exchange"
                        dr(cREMARKS) = stBD.ExchRej.Msg
                    End If
                    dr(cPENDQTY) = stBD.OrdReq.PendQty
                    ' Unlike PopulateBadOrders, ProdType is stored here as given, without turning
                    ' it into an eProdType name.
                    dr("ProdType") = stBD.OrdReq.ProdType

                    ' AcceptChanges marks the new row as unchanged before the view is refreshed to
                    ' show it.
                    dt.AcceptChanges()
                    Me.gdvBadOrds.RefreshData()
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Signature matches PopulateBadOrder so Invoke can pass the order to the UI thread.
    ''' </summary>
    Private Delegate Sub dgPopulateBadOrder(ByVal stBD As Custom.BadOrder)


End Class
