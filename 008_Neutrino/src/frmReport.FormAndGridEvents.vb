' Event handlers for the report form's grids, context menus and form lifecycle. Selecting an order
' row recomputes btnModify.Enabled first, and btnCancel is then derived from that value.
' Right-clicking moves the grid cursor to the cell under the mouse, and the context-menu items and
' keyboard shortcuts reuse the Modify, Cancel and Square Off routines. Load decides which grids,
' splitters and filters are shown from m_RepType, fills the filter combos and sets up the
' client-code box. Closing normally hides the form instead of disposing it. Every handler catches
' its own exceptions and passes them to ErrorLog, so a failure never reaches the UI thread.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors

Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices.Marshal
Imports GalneVex.Custom
Imports GalneVex.DB
Imports System.ComponentModel.TypeDescriptor
Imports ClassLibrary
Imports ClassLibrary.mdlCommon

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Form & Control Events "

    ''' <summary>
    ''' Recomputes the Modify and Cancel button state each time the order-grid cursor moves. If the
    ''' segment cell is empty, btnModify keeps whatever state the last evaluated row gave it, and
    ''' btnCancel is derived from that retained value.
    ''' </summary>
    Private Sub cfgOrders_AfterRowColChange(ByVal sender As System.Object, _
        ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles cfgOrders.AfterRowColChange

        Try
            Dim objCR As CellRange = e.NewRange, _
                objRow As Row

            ' Rows below Rows.Fixed are header rows, so selecting a header leaves the buttons and
            ' colours unchanged.
            If objCR.r1 >= cfgOrders.Rows.Fixed Then
                objRow = cfgOrders.Rows.Item(e.NewRange.r1)

                ' A hidden row leaves both buttons as they were.
                If objRow.Visible Then
                    Dim sStatus As String = Conv2Str(objRow(cStatus)), sEOI As String = Conv2Str(objRow(cExchangeOrderID)), _
                        bOBO As Boolean, objSegment As ExchSegment

                    If Not IsNothing(objRow(cSegment)) Then
                        objSegment = GetSegment(objRow(cSegment).ToString)
                        ' The at-market flag is true only when the cell text is exactly "Y"; any
                        ' other value, including an empty string, counts as false.
                        bOBO = (objRow(cAtMarket).ToString = "Y")
                        '-- Check if modifiable / cancellable
                        btnModify.Enabled = CanModifyCancel(sStatus, objSegment, bOBO, False, sEOI)
                    End If

                    ' The row's UserData is expected to carry the OrderRequest; its AppID feeds
                    ' the back-colour choice together with the buy/sell value.
                    Dim objOR As OrderRequest = CType(objRow.UserData, OrderRequest)
                    If Not objRow(cBuySell) Is Nothing Then SetBackColor(cfgOrders, objRow(cBuySell).ToString, objRow.Index, objOR.AppID)

                    ' Cancel is allowed whenever Modify is, and also for an unconfirmed order that
                    ' has no exchange order ID yet. For example, with Modify disabled, status
                    ' "Unconfirmed" and EOI "0" or "" gives True, but status "Unconfirmed" with
                    ' any other EOI gives False.
                    btnCancel.Enabled = ((btnModify.Enabled OrElse (sStatus = "Unconfirmed" AndAlso (sEOI = String.Empty OrElse sEOI = "0"))) AndAlso objRow.Visible)
                End If
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Right-clicking moves the cursor to the clicked cell so that context-menu actions target that
    ''' row. When more than one row is selected, the handler returns early so the multi-row
    ''' selection is not collapsed.
    ''' </summary>
    Private Sub cfgOrders_MouseDown(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgOrders.MouseDown

        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If NoOfRowsSelected(cfgOrders) > 1 Then Exit Sub
                Dim objHitTest As HitTestInfo = cfgOrders.HitTest(e.X, e.Y)
                cfgOrders.Row = objHitTest.Row
                cfgOrders.Col = objHitTest.Column
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Double-clicking a data cell opens the order/trade child window for that row's exchange order
    ''' ID. The EventArgs is cast to MouseEventArgs to get the click position for the hit test.
    ''' </summary>
    Private Sub cfgOrders_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgOrders.DoubleClick

        Try
            Dim objHitTestInfo As HitTestInfo = cfgOrders.HitTest(CType(e, System.Windows.Forms.MouseEventArgs).X, CType(e, System.Windows.Forms.MouseEventArgs).Y), _
                sEOI As String

            If objHitTestInfo.Row >= cfgOrders.Rows.Fixed AndAlso objHitTestInfo.Column >= cfgOrders.Cols.Fixed Then

                sEOI = Conv2Str(cfgOrders.Item(objHitTestInfo.Row, cExchangeOrderID))

                ' Rows without an exchange order ID have nothing to look up, so no window is
                ' opened.
                If sEOI = String.Empty Then Exit Sub

                '--Child window
                If Not g_ofrmOTByEOI Is Nothing AndAlso Not g_ofrmOTByEOI.IsDisposed() Then g_ofrmOTByEOI.Close()
                g_ofrmOTByEOI = New frmOrdTrdByEOI(New System.Drawing.Rectangle(0, 0, 0, 0))
                ' TopLevel must be False before Parent is set, otherwise a form cannot be placed
                ' inside another control; the window is hosted inside this form.
                g_ofrmOTByEOI.TopLevel = False
                g_ofrmOTByEOI.Parent = Me
                g_ofrmOTByEOI.EOI = sEOI
                g_ofrmOTByEOI.BringToFront()
                g_ofrmOTByEOI.Show()
                ' The request goes out once the window that shows the reply exists.
                ReqOrdTrdByEOI(sEOI)
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Shift+F2 triggers Modify and Delete triggers Cancel. Because they go through PerformClick, a
    ''' disabled button does not raise its Click.
    ''' </summary>
    Private Sub cfgOrders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgOrders.KeyDown

        Try
            If e.KeyCode = Keys.F2 AndAlso e.Shift Then
                btnModify.PerformClick()
            ElseIf e.KeyCode = Keys.Delete Then
                btnCancel.PerformClick()
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Recolours the trade row that has just become current, using its buy/sell value and the
    ''' Orders row type.
    ''' </summary>
    Private Sub cfgTrades_AfterRowColChange(ByVal sender As System.Object, _
        ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles cfgTrades.AfterRowColChange

        Try
            Dim objCR As CellRange = e.NewRange, _
                objRow As Row

            If objCR.r1 >= cfgOrders.Rows.Fixed Then
                objRow = cfgTrades.Rows.Item(e.NewRange.r1)

                If Not objRow(cBuySell) Is Nothing Then SetBackColor(cfgTrades, objRow(cBuySell).ToString, _
                    objRow.Index, TradesRowType.Orders)
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Same right-click cursor move as the order grid, skipped when several rows are selected.
    ''' </summary>
    Private Sub cfgTrades_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgTrades.MouseDown

        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If NoOfRowsSelected(cfgTrades) > 1 Then Exit Sub
                Dim objHitTest As HitTestInfo = cfgTrades.HitTest(e.X, e.Y)
                cfgTrades.Row = objHitTest.Row
                cfgTrades.Col = objHitTest.Column
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Same Modify/Cancel derivation as the order grid. Status and EOI are read before the segment
    ''' check, there is no visibility check before computing, and no row recolouring is done.
    ''' </summary>
    Private Sub cfgSpdOrders_AfterRowColChange(ByVal sender As System.Object, _
        ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles cfgSpdOrders.AfterRowColChange

        Try
            Dim objCR As CellRange = e.NewRange, _
                objRow As Row, sStatus As String, sEOI As String, bOBO As Boolean, objSegment As ExchSegment

            If objCR.r1 >= cfgSpdOrders.Rows.Fixed Then
                objRow = cfgSpdOrders.Rows.Item(e.NewRange.r1)

                sStatus = Conv2Str(objRow(cStatus)) : sEOI = Conv2Str(objRow(cExchangeOrderID))

                If Not IsNothing(objRow(cSegment)) Then
                    objSegment = GetSegment(objRow(cSegment).ToString)
                    bOBO = (objRow(cAtMarket).ToString = "Y")
                    '-- Check if modifiable / cancellable
                    btnModify.Enabled = CanModifyCancel(sStatus, objSegment, bOBO, False, sEOI)
                End If

                ' Example: an unconfirmed spread order with an empty EOI and Modify disabled still
                ' gets Cancel enabled, provided the row is visible.
                btnCancel.Enabled = ((btnModify.Enabled OrElse (sStatus = "Unconfirmed" AndAlso (sEOI = String.Empty OrElse sEOI = "0"))) AndAlso objRow.Visible)
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Same Shift+F2 / Delete shortcuts as the order grid, routed through the buttons.
    ''' </summary>
    Private Sub cfgSpdOrders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgSpdOrders.KeyDown

        Try
            If e.KeyCode = Keys.F2 AndAlso e.Shift Then
                btnModify.PerformClick()
            ElseIf e.KeyCode = Keys.Delete Then
                btnCancel.PerformClick()
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Ctrl+Alt+Shift+L writes a snapshot of the whole net-position grid, header rows included, to
    ''' a text file. The snapshot starts with a timestamp line, followed by one line per row with
    ''' every column value followed by a comma, so columns "A","B" produce "A,B,".
    ''' </summary>
    Private Sub cfgNetPosn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgNetPosn.KeyDown

        Try
            If (e.Alt AndAlso e.Control AndAlso e.Shift) And e.KeyCode = Keys.L Then
                Dim sbLogger As New System.Text.StringBuilder, objFileIO As clsFileIO, sLogFile As String, objRowItem As Row, xGrdColumn As C1.Win.C1FlexGrid.Column
                sbLogger.AppendLine(Now.ToString("dd-MMM-yy HH:mm:ss.fff"))

                '-- Log data
                For Each objRowItem In cfgNetPosn.Rows
                    '-- Log columns
                    For Each xGrdColumn In cfgNetPosn.Cols
                        sbLogger.Append(Conv2Str(objRowItem(xGrdColumn.Name))).Append(",")
                    Next
                    sbLogger.AppendLine()
                Next
                ' Two blank lines close the snapshot block.
                sbLogger.AppendLine().AppendLine()

                '-- Log to file
                objFileIO = New clsFileIO
                ' The file goes in a folder named after the user ID under the startup path, with
                ' one name per calendar day (NetPosn plus the yyMMdd date).
                sLogFile = Application.StartupPath & "\" & gblVar.UserID & "\NetPosn" & Now.ToString("yyMMdd") & ".txt"
                objFileIO.WriteToFile(sLogFile, sbLogger.ToString(), False)

                MsgBox("Log generated")
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Right-click moves the cursor to the clicked cell; unlike the order and trade grids, this
    ''' happens even when several rows are selected.
    ''' </summary>
    Private Sub cfgNetPosn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgNetPosn.MouseDown

        Try
            If e.Button = MouseButtons.Right Then
                Dim objHitTest As HitTestInfo = cfgNetPosn.HitTest(e.X, e.Y)
                cfgNetPosn.Row = objHitTest.Row
                cfgNetPosn.Col = objHitTest.Column
            ElseIf e.Button = MouseButtons.Left Then
                Dim objHitTest As HitTestInfo = cfgNetPosn.HitTest(e.X, e.Y)
            End If
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Shared by four grids. MouseHoverCell carries no coordinates, so the current screen mouse
    ''' position is converted to grid client coordinates. Cell labels are shown only while hovering
    ''' over data rows, never over header rows.
    ''' </summary>
    Private Sub cfg_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgNetPosn.MouseHoverCell, _
        cfgTrades.MouseHoverCell, cfgOrders.MouseHoverCell, cfgExerBook.MouseHoverCell

        Dim objC1FlexGrid As C1FlexGrid, objHitTest As HitTestInfo

        Try
            objC1FlexGrid = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)

            With objC1FlexGrid
                objHitTest = .HitTest(.PointToClient(Control.MousePosition))
                .ShowCellLabels = (objHitTest.Row >= .Rows.Fixed)
            End With

        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Points tvwClients at the all-clients tree and leaves only the other menu choice enabled, so
    ''' the two items always act as a toggle.
    ''' </summary>
    Private Sub cmnuAllClients_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuAllClients.Click

        Try
            tvwClients = m_tvwAllClients
            cmnuActiveClients.Enabled = True : cmnuAllClients.Enabled = False
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Mirror of the all-clients choice: switches to the active-clients tree and re-enables the
    ''' all-clients item.
    ''' </summary>
    Private Sub cmnuActiveClients_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuActiveClients.Click

        Try
            tvwClients = m_tvwActvClients
            cmnuActiveClients.Enabled = False : cmnuAllClients.Enabled = True
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    Private Sub cmnuChgProd_NP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuChgProd_NP.Click

        Try
            ChgProdNetPosn()
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Goes through the button, so a disabled Square Off button does not run.
    ''' </summary>
    Private Sub cmnuSqOff_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuSqOff.Click

        Try
            btnSquareOff.PerformClick()
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    Private Sub cmnuChgProd_T_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuChgProd_T.Click

        Try
            ChgProdTrdBk()
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Calls the Click handler directly rather than PerformClick, so it runs even when btnModify is
    ''' disabled.
    ''' </summary>
    Private Sub cmnuModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuModify.Click

        Try
            btnModify_Click(btnModify, New System.EventArgs)
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Like Modify, this bypasses btnCancel's Enabled state by calling the handler directly.
    ''' </summary>
    Private Sub cmnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuCancel.Click

        Try
            btnCancel_Click(btnCancel, New System.EventArgs)
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    Private Sub cmnuChgProd_O_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuChgProd_O.Click

        Try
            ChgProdOrdBk()
        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    ''' <summary>
    ''' Unless m_bCloseOnExit is set, the close is cancelled and the form is only hidden, so it can
    ''' be shown again with its grids intact. Default values are saved in both cases.
    ''' </summary>
    Private Sub frmReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            If m_bCloseOnExit = False Then
                Me.Hide()
                e.Cancel = True
            End If

            m_objFS.SaveDefaultValues(Me)

        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub
    Private Sub frmReport_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Minus keys are marked handled only while the client-code text box is the active
            ' control.
            If (e.KeyCode = Keys.OemMinus OrElse e.KeyCode = Keys.Subtract) AndAlso Me.ActiveControl.Equals(txtClientCode) Then
                e.Handled = True
            End If

            ' Records whether Ctrl was held on the most recent key press; it is overwritten on
            ' every KeyDown.
            m_bCTRLPressed = e.Control
        Catch objException As Exception
            ErrorLog(objException)
        End Try
    End Sub
    Private Sub frmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sClientCode As String
        Dim iSelIndex As Integer
        Dim sToken As String
        Dim asClients As String()
        Dim objACSColl As Windows.Forms.AutoCompleteStringCollection
        Dim sClCode As String

        Try
            tvwClients.Visible = False
            Splitter0.Visible = False
            ' In the all-in-one report, the net-position, trade and order grids share the form
            ' with splitters. In a single-report mode, only that report's grid is shown.
            cfgNetPosn.Visible = (m_RepType = eRepType.eRT_All OrElse m_RepType = eRepType.eRT_NetPositn)
            cfgTrades.Visible = (m_RepType = eRepType.eRT_All OrElse m_RepType = eRepType.eRT_Trades)
            cfgOrders.Visible = (m_RepType = eRepType.eRT_All OrElse m_RepType = eRepType.eRT_Orders)
            cfgExerBook.Visible = (m_RepType = eRepType.eRT_ExBook)
            cfgSpdOrders.Visible = (m_RepType = eRepType.eRT_SpdOrdrs)

            Splitter1.Visible = (m_RepType = eRepType.eRT_All)
            Splitter2.Visible = Splitter1.Visible
            ' Without splitters, the net-position and trade grids are docked to fill the form.
            If cfgNetPosn.Visible And Splitter1.Visible = False Then cfgNetPosn.Dock = DockStyle.Fill
            If cfgTrades.Visible And Splitter1.Visible = False Then cfgTrades.Dock = DockStyle.Fill

            chkAllOrders.Visible = (m_RepType = eRepType.eRT_All)
            chkAllTrades.Visible = chkAllOrders.Visible
            lblClientCode.Visible = False : xtbClientCode.Visible = lblClientCode.Visible

            ' Client-code priority: an explicit query code wins. Otherwise, for trader and
            ' maker-report users with an empty box, the user's own code is used, or cALLCLIENTS
            ' when the autocomplete list already contains it.
            If m_sQryClCd <> "" Then
                xtbClientCode.Text = m_sQryClCd
            Else '-- If query is not for a particular client
                '-- Client code can only be read from gblVar
                If (gblVar.ClientType = eClientType.eCT_TRD OrElse gblVar.ClientType = eClientType.eCT_MKR_REPORT) AndAlso _
                   xtbClientCode.Text = String.Empty Then
                    sClientCode = Conv2Str(gblVar.ClientCode)
                    '-- Use cALLCLIENTS if it is available in the list
                    If txtClientCode.AutoCompleteCustomSource.IndexOf(cALLCLIENTS) <> -1 Then
                        sClientCode = cALLCLIENTS
                    End If
                    xtbClientCode.Text = sClientCode
                End If
            End If

            ' Every list takes its --ALL-- first: a selection fills the grid, and its rows add their values.
            PopCcbSegment() : PopStatus() : PopBuySell(cALLOPT) : PopProductType(cALLOPT)
            cmbInstSymbol.Sorted = True
            PopInstrument("0", cALLOPT, ExchSegment.None)
            cmbStatus.SelectedIndex = 0 : cmbBuySell.SelectedIndex = 0 : cmbProdType.SelectedIndex = 0
            ' The time filter defaults to the whole of today, from 00:00 to 23:59.
            tmeFrom.Time = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
            tmeTo.Time = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 0)

            ' With no requested token, the first instrument entry is selected.
            If m_iToken = 0 Then cmbInstSymbol.SelectedIndex = 0

            ' A requested token is matched numerically against each item's Value, and the first
            ' match is selected. For example, m_iToken 1234 with item values "0" and "1234"
            ' selects index 1. If nothing matches, the earlier selection stands. The net-position
            ' report always falls back to index 0.
            If m_iToken <> 0 And m_RepType <> eRepType.eRT_NetPositn Then
                For iSelIndex = 0 To cmbInstSymbol.Items.Count - 1
                    sToken = CType(cmbInstSymbol.Items.Item(iSelIndex), ClassLibrary.clsValDescPair).Value.ToString
                    If Conv2Dbl(sToken) = m_iToken Then
                        cmbInstSymbol.SelectedIndex = iSelIndex
                        Exit For
                    End If
                Next
            Else
                If cmbInstSymbol.Items.Count > 0 Then
                    cmbInstSymbol.SelectedIndex = 0
                End If
            End If

            ' The intraday checkbox belongs to the net-position grid, and the time range controls
            ' belong to the trade grid, so each follows its grid's visibility.
            chkIntradayOnly.Visible = cfgNetPosn.Visible() : lblTime.Visible = cfgTrades.Visible()
            tmeFrom.Visible = cfgTrades.Visible() : tmeTo.Visible = cfgTrades.Visible()

            With txtClientCode

                ' Autocomplete is rebuilt only when no query client is given and the report is not
                ' net-position. The list puts cALLOPT first (unless the global list already has
                ' it), then "OWN" for maker-report users, then every known client code.
                If m_sQryClCd = String.Empty Then
                    If g_acsAllClientCodes.Count > 0 Then
                        If m_RepType <> eRepType.eRT_NetPositn Then
                            ReDim asClients(g_acsAllClientCodes.Count - 1)
                            g_acsAllClientCodes.CopyTo(asClients, 0)
                            objACSColl = New Windows.Forms.AutoCompleteStringCollection
                            '-- Add cALLOPT only if not already added
                            If Array.IndexOf(asClients, cALLOPT) = -1 Then
                                objACSColl.Add(cALLOPT)
                            End If
                            If gblVar.ClientType = eClientType.eCT_MKR_REPORT Then
                                objACSColl.Add("OWN")
                            End If
                            objACSColl.AddRange(asClients)
                            .AutoCompleteCustomSource = objACSColl
                        End If
                    Else
                        ' With no global client codes, the box is filled with the user's own code,
                        ' or with ClCdForOrder for the three operator-style client types.
                        sClCode = gblVar.ClientCode
                        If gblVar.ClientType = eClientType.eCT_RES OrElse gblVar.ClientType = eClientType.eCT_Structured _
                            OrElse gblVar.ClientType = eClientType.eCT_ARBOperator Then sClCode = gblVar.ClCdForOrder
                        .Text = sClCode
                    End If
                Else
                    .Text = m_sQryClCd
                End If
            End With

        Catch objException As Exception
            ErrorLog(objException)
        End Try

    End Sub

#End Region

End Class
