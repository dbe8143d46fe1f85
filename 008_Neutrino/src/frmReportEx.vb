' Holds the report form's start-up, show and client-code logic for its order, spread-order, trade,
' net-position and exercise grids. AfterFormLoad prepares defaults, client trees and grid styles,
' while the Shown and VisibleChanged handlers load or re-filter the grid that matches m_RepType. A
' client code can arrive through the text box, the combo, the tree view or xtbClientCode. Each
' path writes gblVar.ClientCode and calls ClientCodeChanged, and most then re-run the four
' ApplyFilter2 methods and ShowWithBOD. When m_sQryClCd is non-empty, default filling and the book
' loads and resets on Shown and VisibleChanged are skipped. The m_bFromCode flag is raised while
' code sets a selection, so cmb_SelectedIndexChanged ignores that change.
Option Explicit On

Imports Neutrino.ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports Neutrino.ClassLibrary
Imports Neutrino.CollectionMgmt
Imports Neutrino.GalneVex
Imports System.ComponentModel
Imports Neutrino.AudioButtons.clsAudioButtons
Imports C1.Win.C1FlexGrid

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Methods"
    ''' <summary>
    ''' Runs once the form has loaded. Without a query client code it refills defaults, builds the
    ''' all-clients and active-clients trees and shows the active list. In both cases it checks
    ''' every segment, then sets grid styles, context-menu renderers, selection modes and panel
    ''' visibility.
    ''' </summary>
    Private Sub AfterFormLoad()

        Try
            If m_sQryClCd = String.Empty Then
                ' The instrument text, the typed client code and the token are saved here and
                ' restored after FillDefaultValues, so values set before load survive the refill.
                Dim iToken As UInt32 = m_iToken
                Dim strInst As String = cmbInstSymbol.Text
                Dim sSentCode As String = txtClientCode.Text
                m_objFS.FillDefaultValues(Me)
                ccbSegment.CheckAll()

                cmbInstSymbol.Text = strInst
                ' A client code typed before load is kept; an empty box falls back to
                ' InitialClientCode.
                If sSentCode <> String.Empty Then
                    txtClientCode.Text = sSentCode
                Else
                    txtClientCode.Text = InitialClientCode()
                End If
                m_iToken = iToken

                ' VB array bounds are inclusive, so an upper bound of Count - 1 holds exactly
                ' Count codes; with Count = 0 the bound is -1 and the array is empty.
                Dim acsAllClientCodes(m_acsClientCodes.Count - 1) As String
                m_acsClientCodes.CopyTo(acsAllClientCodes, 0)
                m_tvwAllClients = New TreeView
                ' Array2Node turns each code string into one TreeNode, giving one node per client
                ' code in the collection.
                m_tvwAllClients.Nodes.AddRange(Array.ConvertAll(Of String, TreeNode)(acsAllClientCodes, AddressOf mdlCommon1.Array2Node))

                m_tvwActvClients = New TreeView
                m_tvwActvClients.Nodes.AddRange(Array.ConvertAll(Of String, TreeNode)(g_aActvClients, AddressOf mdlCommon1.Array2Node))

                ' The active-clients tree is shown first, so its menu item is disabled and only
                ' the all-clients item can be chosen.
                tvwClients = m_tvwActvClients

                Me.cmnuActiveClients.Enabled = False
                Me.cmnuAllClients.Enabled = True
            Else
                ccbSegment.CheckAll()

            End If

            SetUpCurrStyles()

            cmbStatus.SelectedItem = "Pending"
            Me.cfgOrders.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            Me.cfgTrades.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)

            Me.cfgNetPosn.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)
            Me.cfgExerBook.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)


            ' ListBox mode selects whole rows and lets several rows be selected at once in the
            ' order and trade grids.
            cfgOrders.SelectionMode = SelectionModeEnum.ListBox
            cfgTrades.SelectionMode = SelectionModeEnum.ListBox
            ' The condition is true only when NewCode is absent. The column is added and hidden
            ' once, and later runs just hide the existing column, so it never appears twice.
            If Not cfgNetPosn.Cols.IndexOf("NewCode") <> -1 Then
                Dim c1 = cfgNetPosn.Cols.Add
                c1.Name = "NewCode"
                c1.Caption = "NewCode"
                c1.Visible = False
            Else
                Dim c1 = cfgNetPosn.Cols("NewCode")
                c1.Visible = False
            End If


            ' The trade-detail panel shows only for the Orders or Trades report types, not for
            ' Both.
            pnlTrdDet.Visible = (m_RepType = eRepType.Orders Or m_RepType = eRepType.Trades)


            txtClientCode.Focus()
            ' The intraday-only box is the inverse of the preference: AlwaysShowNpWithBOD = True
            ' leaves it unchecked.
            chkIntradayOnly.Checked = Not (gblPref.AlwaysShowNpWithBOD)
            pnlTrdBtns.Visible = (m_RepType = eRepType.Trades Or m_RepType = eRepType.Both)

            ' btnTrdModf is hidden for every client type. Trade buttons stay visible only for
            ' branch offices on Trades or Both reports.
            If gblVar.ClientType = gblVar.eClientType.BranchOffice Then
                btnTrdModf.Visible = False
            Else
                pnlTrdBtns.Visible = False
                btnTrdModf.Visible = False
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a grid style named EqStyleCurr that copies EqStyle, then takes its colours and font
    ''' from the grid's content style. The result is kept in the shared m_EqStyleCurr field, so the
    ''' grid configured last owns it.
    ''' </summary>
    Private Sub SetUpCurrStyles4grid(ByRef grid As C1FlexGrid, ByVal objGridSettings As GridSettings.clsGridSettings)


        Try
            m_EqStyleCurr = grid.Styles.Add("EqStyleCurr", objGridSettings.EqStyle)
            m_EqStyleCurr.BackColor = objGridSettings.Content.BackColor
            m_EqStyleCurr.Font = objGridSettings.Content.Font
            m_EqStyleCurr.ForeColor = objGridSettings.Content.ForeColor

            ' Fixes four decimals: 12.5 shows as 12.5000, and 0.5 as .5000, because # does not
            ' force a leading zero.
            m_EqStyleCurr.Format = "#.0000"



        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the orders grid gets the currency style, using the order grid settings in m_objGS_O.
    ''' </summary>
    Private Sub SetUpCurrStyles()

        Try

            SetUpCurrStyles4grid(cfgOrders, m_objGS_O)


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgPopClientCodes(ByVal state As Object)
    ''' <summary>
    ''' May be called off the UI thread, so it re-invokes itself through the delegate on the form's
    ''' thread; state is passed along but not read. For every report type except NetPosn it rebuilds
    ''' the client-code autocomplete list.
    ''' </summary>
    Private Sub PopulateClientCodes(ByVal state As Object)
        If Me.InvokeRequired = True Then
            Me.Invoke(New dgPopClientCodes(AddressOf PopulateClientCodes), New Object() {state})
        Else
            If m_RepType <> eRepType.NetPosn Then
                Dim sClCd(g_acsAllClientCodes.Count - 1) As String


                g_acsAllClientCodes.CopyTo(sClCd, 0)


                Dim acs As New AutoCompleteStringCollection
                ' The list order is the all-clients entry (only when FetchBooks is All), then OWN
                ' for branch offices, then every known client code.
                If gblPref.FetchBooks = eFetchBooks.All Then
                    acs.Add(cALLCLIENTS)
                End If
                If gblVar.ClientType = gblVar.eClientType.BranchOffice Then acs.Add("OWN")
                acs.AddRange(sClCd)
                txtClientCode.AutoCompleteCustomSource = acs
                ' The global codes are synced from the text box only when the list has at least
                ' one entry; an empty list leaves them unchanged.
                If acs.Count > 0 Then
                    gblVar.ClientCode = txtClientCode.Text
                    gblVar.ClCdInOrdBk = gblVar.ClientCode
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Each block handles one report type, and Both runs the orders and trades blocks. A block
    ''' focuses its grid and sets control visibility. Without a query code it shows a downloading
    ''' message while the book is still populating, or else displays all of its records.
    ''' </summary>
    Private Sub frmReport_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            If Me.Visible Then

                If (m_RepType = eRepType.Orders Or m_RepType = eRepType.Both) Then

                    Me.cfgOrders.Focus()
                    SetControlsVisibility(cfgOrders)

                    If m_sQryClCd = String.Empty Then
                        If g_objOrderBook.Populating Then
                            ShowMsgOB("Downloading Order Book.....")
                        Else
                            DisplayOrdBook(g_objOrderBook.GetAllOrders)
                        End If
                    End If
                End If


                If m_RepType = eRepType.SpreadOrders Then

                    Me.cfgSpdOrders.Focus()
                    SetControlsVisibility(cfgSpdOrders)

                    If m_sQryClCd = String.Empty Then
                        If g_objSpdOrderBook.Populating Then
                            ShowMsgOB("Downloading Spread Order Book.....")
                        Else
                            DisplaySPDOrdBook(g_objSpdOrderBook.GetAllOrders)
                        End If
                    End If
                End If

                If (m_RepType = eRepType.Trades Or m_RepType = eRepType.Both) Then
                    Me.cfgTrades.Focus()
                    SetControlsVisibility(cfgTrades)

                    If m_sQryClCd = String.Empty Then
                        If g_objTradeBook.Populating Then
                            ShowMsgTB("Downloading Trade Book.....")
                        Else
                            DisplayTrdBook(g_objTradeBook.GetAllTrades)
                        End If
                    End If
                End If

                If (m_RepType = eRepType.NetPosn Or m_RepType = eRepType.All) Then
                    Me.ccbSegment.Focus()

                    SetControlsVisibility(cfgNetPosn)
                    If m_sQryClCd = String.Empty Then
                        If g_objNetPosn.Populating Then
                            ShowMsgNP("Downloading Net Position.....")
                        Else
                            DisplayNetPosn(g_objNetPosn.GetAllNetPosn())
                            ' The intraday box is reset from the preference only after the net
                            ' position is displayed, not while it is downloading.
                            chkIntradayOnly.Checked = Not (gblPref.AlwaysShowNpWithBOD)
                        End If
                    End If
                End If


                ' The exercise book is displayed without checking m_sQryClCd or a populating
                ' state.
                If m_RepType = eRepType.Exercise Then
                    Me.cfgExerBook.Focus()

                    SetControlsVisibility(cfgExerBook)

                    DisplayExerBook(g_objExerciseBook.GetAllRecs)

                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Each time the form becomes visible without a query code, it resets the client code from
    ''' InitialClientCode and re-applies the filters for the report type. The ElseIf chain means
    ''' Both takes only the orders branch.
    ''' </summary>
    Private Sub frmReport_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            If m_sQryClCd <> String.Empty Then Exit Sub
            Me.MinimumSize = New System.Drawing.Size(500, 200)
            If Me.Visible Then

                Dim strClCd As String = InitialClientCode()
                If (m_RepType = eRepType.Orders Or m_RepType = eRepType.Both) Then
                    txtClientCode.Text = strClCd
                    ShowClName(strClCd)
                    ' Orders reopen filtered to Pending, with the first buy/sell and product
                    ' entries selected.
                    cmbStatus.SelectedItem = "Pending"
                    cmbBuySell.SelectedIndex = 0
                    cmbProdType.SelectedIndex = 0
                    ApplyFilter2OrdersGrid()
                    Me.cfgOrders.Focus()

                ElseIf (m_RepType = eRepType.Trades Or m_RepType = eRepType.Both) Then
                    txtClientCode.Text = strClCd
                    ShowClName(strClCd)


                    ApplyFilter2TradesGrid()
                    Me.cfgTrades.Focus()


                ElseIf (m_RepType = eRepType.NetPosn Or m_RepType = eRepType.All) Then
                    ' The net-position combo uses the all-option entry in place of the all-clients
                    ' code.
                    If strClCd = cALLCLIENTS Then strClCd = cALLOPT
                    If strClCd <> String.Empty Then
                        ' m_bFromCode makes cmb_SelectedIndexChanged return early while the
                        ' selection is set. FindString gives -1 when no item starts with the code,
                        ' and the check below then writes the code as plain text.
                        m_bFromCode = True
                        cmbClientCode.SelectedIndex = cmbClientCode.FindString(strClCd)
                        m_bFromCode = False
                    End If
                    If cmbClientCode.SelectedIndex = -1 Then cmbClientCode.Text = strClCd

                    ShowClName(strClCd)
                    ApplyFilter2NetPosnGrid()

                    ' The flag is raised around the checkbox change as well, and ShowWithBOD is
                    ' then called directly with the new state.
                    m_bFromCode = True
                    chkIntradayOnly.Checked = Not (gblPref.AlwaysShowNpWithBOD)
                    m_bFromCode = False
                    ShowWithBOD(chkIntradayOnly.Checked)

                End If


            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub


#Region "Client Code Selection"

    ''' <summary>
    ''' A tree selection upper-cases the node text into both global client codes and mirrors it in
    ''' xtbClientCode before ClientCodeChanged runs.
    ''' </summary>
    Private Sub tvwClients_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwClients.AfterSelect

        Try
            Dim tvNode As TreeNode = tvwClients.SelectedNode


            gblVar.ClientCode = tvNode.Text.ToUpper
            gblVar.ClCdInOrdBk = tvNode.Text.ToUpper


            xtbClientCode.Text = gblVar.ClientCode
            ClientCodeChanged(Me)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub xtbValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles xtbClientCode.Validating
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub xtbClientCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles xtbClientCode.Validated

        Try
            Dim strCode As String = xtbClientCode.Text.Trim
            ' The trimmed text is compared before upper-casing, so a change of case alone still
            ' counts as a change and fires ClientCodeChanged. An empty box (hidden unless a client
            ' code is given to it) leaves the global client code unchanged.
            If strCode <> String.Empty AndAlso gblVar.ClientCode <> strCode Then
                gblVar.ClientCode = strCode.ToUpper
                gblVar.ClCdInOrdBk = strCode.ToUpper
                ClientCodeChanged(Me)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub xtbClientCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles xtbClientCode.Validating

        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    Private Sub txtClientCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtClientCode.KeyDown
        Try
            ' Sets the keyboard flag on every key press in the client code text box.
            m_bKeyBoard = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A segment change re-filters all four grids and re-applies the BOD display; the time edits
    ''' and the shared combo handler run the same sequence.
    ''' </summary>
    Private Sub ccbSegment_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ccbSegment.EditValueChanged
        Try

            ApplyFilter2NetPosnGrid()
            ApplyFilter2TradesGrid()
            ApplyFilter2OrdersGrid()
            ApplyFilter2SPDOrdersGrid()
            ShowWithBOD(chkIntradayOnly.Checked)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by four combos and ignored while m_bFromCode is set. After the sender-specific step,
    ''' every sender re-filters all four grids.
    ''' </summary>
    Private Sub cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInstSymbol.SelectedIndexChanged, cmbClientCode.SelectedIndexChanged, cmbBuySell.SelectedIndexChanged, cmbProdType.SelectedIndexChanged
        Try
            If m_bFromCode Then Exit Sub

            If sender Is cmbInstSymbol Then
                If cmbInstSymbol.SelectedItem IsNot Nothing Then

                    ' The all-option entry sets token 0; any other item must be a clsValDescPair
                    ' whose Value converts to UInt32. An item with Value "1234" gives a token of
                    ' 1234.
                    If cmbInstSymbol.SelectedItem.ToString = cALLOPT Then
                        m_iToken = 0UI
                    Else
                        m_iToken = CType(CType(cmbInstSymbol.SelectedItem, clsValDescPair).Value, UInt32)
                    End If
                End If

            ElseIf sender Is cmbClientCode Then
                Dim strCode As String = String.Empty
                Dim obj As Object = cmbClientCode.SelectedItem
                If obj IsNot Nothing Then


                    ' An item that is neither a clsValDescPair nor a String leaves strCode empty.
                    If TypeOf obj Is clsValDescPair Then
                        strCode = CType(obj, clsValDescPair).Value
                    End If
                    If TypeOf obj Is String Then
                        strCode = Conv2Str(obj)
                    End If
                End If
                ShowClName(strCode)


                ' The all-clients and all-option entries leave gblVar.ClientCode unchanged, but
                ' ClientCodeChanged still runs.
                If strCode <> cALLCLIENTS AndAlso strCode <> cALLOPT Then

                    gblVar.ClientCode = strCode
                End If
                ClientCodeChanged(Me)

                'Ticker Rights Logic
                If gBrokerRights.GetAllClientsDataForBooks = False Then ReqOrdTrdBook(True, "cmbClientCode_SelectIndexChanged")

            End If

            ApplyFilter2NetPosnGrid()
            ApplyFilter2TradesGrid()
            ApplyFilter2OrdersGrid()
            ApplyFilter2SPDOrdersGrid()
            ShowWithBOD(chkIntradayOnly.Checked)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tmeFrom_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmeFrom.EditValueChanged, tmeTo.EditValueChanged
        Try

            ApplyFilter2NetPosnGrid()
            ApplyFilter2TradesGrid()
            ApplyFilter2OrdersGrid()
            ApplyFilter2SPDOrdersGrid()
            ShowWithBOD(chkIntradayOnly.Checked)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Private Sub cmb_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbInstSymbol.KeyUp, cmbProdType.KeyUp, cmbBuySell.KeyUp, txtClientCode.KeyUp

        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInstSymbol.Leave, cmbBuySell.Leave, cmbProdType.Leave, txtClientCode.Leave
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Private Sub cmbClientCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClientCode.SelectedIndexChanged
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the client name for the selected item, or for the typed text when nothing is selected,
    ''' and re-filters only the net-position grid.
    ''' </summary>
    Private Sub cmbClientCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClientCode.Validated
        Try
            Dim strSelection As String = ""
            If (Not (IsNothing(cmbClientCode.SelectedItem))) Then
                strSelection = Conv2Str(cmbClientCode.SelectedItem)
            Else
                strSelection = cmbClientCode.Text
            End If
            ShowClName(strSelection)
            ApplyFilter2NetPosnGrid()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbClientCode_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmbClientCode.Validating
        Try
            Dim strClientCode As String = cmbClientCode.Text.ToUpper
            If (Not (IsNothing(cmbClientCode.SelectedItem))) Then
                strClientCode = cmbClientCode.Text
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the raw box text differs from the global code. Because the global is stored
    ''' upper-cased, typing "abc" while it holds "ABC" still runs the update.
    ''' </summary>
    Private Sub txtClientCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClientCode.Validated
        Try
            Dim strCurrCode As String = txtClientCode.Text

            If gblVar.ClientCode <> strCurrCode Then

                Dim strTempClientCode As String = strCurrCode
                'Check if the client code had a |
                If strTempClientCode.IndexOf("|") <> -1 Then
                    ' Only the part before the first pipe is used, so " ab12|Some Name" becomes
                    ' "ab12" and is stored as "AB12".
                    strTempClientCode = Split(txtClientCode.Text.Trim(), "|")(0)
                End If
                ' An empty box leaves the global code unchanged, yet the filters, BOD display and
                ' dealing-user request below still run.
                If strCurrCode <> "" Then
                    gblVar.ClientCode = strTempClientCode.ToUpper
                    ClientCodeChanged(Me)
                    If gBrokerRights.GetAllClientsDataForBooks = False Then ReqOrdTrdBook(True, "txtClientCode_Validated") 'Ticker Rights Logic

                End If


                ApplyFilter2NetPosnGrid()
                ApplyFilter2TradesGrid()
                ApplyFilter2OrdersGrid()
                ApplyFilter2SPDOrdersGrid()
                ShowWithBOD(chkIntradayOnly.Checked)

                'For DU Request orders for ClientCode to show own client code orders
                If gblVar.ClientType = gblVar.eClientType.DealingUser Then ReqOrdTrdBook(True, "txtClientCode_Validated")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The client name is refreshed only while this form is the visible active MDI child. Otherwise
    ''' Cancel is forced to False so focus can leave the box.
    ''' </summary>
    Private Sub txtClientCode_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtClientCode.Validating
        Try
            If Me.Equals(g_objMDINeutrino.ActiveMdiChild) AndAlso Me.Visible Then

                Dim strClientCode As String = txtClientCode.Text
                If Not e.Cancel Then
                    ShowClName(strClientCode)
                Else

                End If
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup is by the upper-cased code, so "ab12" and "AB12" find the same name; a code with no
    ''' entry clears the label.
    ''' </summary>
    Private Sub ShowClName(ByVal sClCd As String)
        Try
            'Check if client code passed has a client code name associated with it in
            'g_htClients dictionary
            If (g_htClients.ContainsKey(sClCd.ToUpper) = True) Then
                lblClient.Text = g_htClients(sClCd.ToUpper)
            Else
                lblClient.Text = String.Empty
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Starts from the trimmed global code and uses the all-clients code when that is empty and
    ''' FetchBooks is All. The three listed client types then always take ClCdForOrder instead.
    ''' Other types are forced to all clients, also written back to the global, when DispBooks is
    ''' All. Nothing or an exception yields an empty string.
    ''' </summary>
    Private Function InitialClientCode() As String
        Dim strClCd As String
        Try

            strClCd = ClassLibrary.mdlCommon.Conv2Str(gblVar.ClientCode).Trim
            If strClCd = String.Empty AndAlso gblPref.FetchBooks = eFetchBooks.All Then
                strClCd = cALLCLIENTS
            End If

            If gblVar.ClientType = 1 OrElse gblVar.ClientType = 4 OrElse gblVar.ClientType = 51 Then

                strClCd = gblVar.ClCdForOrder

            Else

                If gblPref.DispBooks = eDefDispBooks.All Then
                    strClCd = cALLCLIENTS
                    gblVar.ClientCode = strClCd
                End If
            End If


            If strClCd Is Nothing Then strClCd = String.Empty

            Return strClCd
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try


    End Function

    ''' <summary>
    ''' Status matching is exact and case-sensitive. Placed, Partly Executed, Modified, StopLoss
    ''' Triggered and Pending allow the action. Unconfirmed is allowed only for a cancel whose EOI
    ''' is empty or "0", and any other status, including "pending", returns False.
    ''' </summary>
    Private Function CanModifyCancel(ByVal sStatus As String, ByVal Seg As ExchSegment, ByVal bAtMkt As Boolean, ByVal bCancel As Boolean, ByVal sEOI As String) As Boolean
        Try
            If sStatus = "Placed" OrElse sStatus = "Partly Executed" OrElse sStatus = "Modified" Then

                Return True
            ElseIf sStatus = "Placed" OrElse sStatus = "StopLoss Triggered" OrElse sStatus = "Pending" Then
                Return True
            ElseIf sStatus = "Unconfirmed" AndAlso bCancel AndAlso (sEOI = String.Empty OrElse sEOI = "0") Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

End Class
