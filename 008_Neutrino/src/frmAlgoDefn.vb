' Edits a trading-condition definition as grid rows, each holding opening brackets, a criterion
' object with its text, closing brackets and an AND/OR/NOT operator. Tpg2al flattens the grid into
' a token list and PopTpg rebuilds the grid from one, with one list per tab page kept in m_aAlgo
' by tab index. Switching tabs stores the page being left and redraws the grid for the page being
' entered. Load and save move the whole array of lists through a clsSL store keyed by name in a
' per-user AlgoDefn.dat file. Criteria are edited in a modeless frmAlgoCrit window, whose
' FormClosed event writes the result back to the row remembered in m_iCurrRow.
Imports xCharts.mdlCommon
Imports ClassLibrary.mdlCommon

Public Class frmAlgoDefn
    ''' <summary>
    ''' One token list per tab page, indexed by tabAlgo's page index; the upper bound 5 gives six
    ''' slots, and each slot stays Nothing until a list is stored or loaded into it.
    ''' </summary>
    Dim m_aAlgo(5) As System.Collections.ArrayList 'AlgoDefn for Long,Short entry,TP,SL
    Dim m_iCurrRow As Integer
    Dim m_bNewRow As Boolean
    ''' <summary>
    ''' Set by Tpg2al when the page's brackets and operators fail to evaluate; tabAlgo_Deselecting
    ''' reads it to keep the user on that page.
    ''' </summary>
    Dim m_bTpgInvalid As Boolean
    Dim m_sAlgoName As String = String.Empty
    ''' <summary>
    ''' WithEvents is what lets m_ofrmAlgoCrit_FormClosed receive the criteria window's close and
    ''' copy its result into the grid.
    ''' </summary>
    Dim WithEvents m_ofrmAlgoCrit As frmAlgoCrit
    Dim m_objSL As CollectionMgmt.clsSL
    ''' <summary>
    ''' Grid column indexes: column 0 holds the criterion object itself, column 2 its display text,
    ''' and columns 1, 3 and 4 hold bracket and operator strings.
    ''' </summary>
    Dim cALGO As Integer = 0
    Dim cOPENBRKT As Integer = 1
    Dim cALGOTEXT As Integer = 2
    Dim cCLOSBRKT As Integer = 3
    Dim cOPER As Integer = 4

    Public Property AlgoName() As String
        Set(ByVal value As String)
            ' Assigning the current name again does not reload, so unsaved grid edits survive it.
            If m_sAlgoName <> value Then
                m_sAlgoName = value
                If m_objSL Is Nothing Then m_objSL = New CollectionMgmt.clsSL(Application.StartupPath & "\" & gblVar.UserID & "\AlgoDefn.dat", "")
                ' Array.Clone copies only the array of slots, so storing a new list into a slot
                ' here does not change the stored array, but the lists themselves are shared with
                ' the store.
                m_aAlgo = CType(m_objSL.GetValue(m_sAlgoName), ArrayList()).Clone()
                PopTpg(m_aAlgo(tabAlgo.SelectedIndex))
            End If
        End Set
        Get
            Return m_sAlgoName
        End Get
    End Property
    Public Property AlgoDefn() As System.Collections.ArrayList()
        Get
            ' Returns the live array rather than a copy, so callers see and can change the form's
            ' own per-page lists.
            Return m_aAlgo
        End Get
        Set(ByVal value As System.Collections.ArrayList())
            m_aAlgo = value
        End Set
    End Property
    Private Sub btnOpenBrkt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenBrkt.Click
        Dim iCurrRow As Integer = cfgAlgo.Row

        ' Row is -1 when nothing is selected; a new row is appended so the bracket has somewhere
        ' to go.
        If Not iCurrRow > -1 Then
            cfgAlgo.Rows.Count += 1
            iCurrRow = cfgAlgo.Rows.Count - 1
        End If

        ' Brackets accumulate as characters, so two clicks give "((" and Tpg2al later emits one
        ' open token per character.
        cfgAlgo(iCurrRow, cOPENBRKT) = Conv2Str(cfgAlgo(iCurrRow, cOPENBRKT)) & "("

    End Sub
    Private Sub btnCloseBrkt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseBrkt.Click
        Dim iCurrRow As Integer = cfgAlgo.Row

        If iCurrRow >= 0 Then
            cfgAlgo(iCurrRow, cCLOSBRKT) = Conv2Str(cfgAlgo(iCurrRow, cCLOSBRKT)) & ")"
        Else
            MsgBox("No row selected")
        End If

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub btnAND_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAND.Click
        Dim iCurrRow As Integer = cfgAlgo.Row

        If iCurrRow >= 0 Then
            cfgAlgo(iCurrRow, cOPER) = "AND"
        Else
            MsgBox("No row selected")
        End If


    End Sub
    Private Sub btnOR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOR.Click
        Dim iCurrRow As Integer = cfgAlgo.Row

        If iCurrRow >= 0 Then
            cfgAlgo(iCurrRow, cOPER) = "OR"
        Else
            MsgBox("No row selected")
        End If

    End Sub
    Private Sub btnNOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNot.Click
        Dim iCurrRow As Integer = cfgAlgo.Row

        If iCurrRow >= 0 Then
            cfgAlgo(iCurrRow, cOPER) = "NOT"
        Else
            MsgBox("No row selected")
        End If

    End Sub

    Private Sub btnAlgoC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                                            btnPrAlgoC.Click, lblPrice.Click, _
                                                            btnMAAlgoC.Click, lblMA.Click, _
                                                            btnBandAlgoC.Click, lblBands.Click, _
                                                            btnIndAlgoC.Click, lblInd.Click, _
                                                            btnBOAlgoC.Click, lblBO.Click
        ' Shared handler for each criterion button and its label: the sender decides the criterion
        ' type, and the criteria window is reused unless it was closed and disposed.
        Try
            If m_ofrmAlgoCrit Is Nothing OrElse m_ofrmAlgoCrit.IsDisposed = True Then
                m_ofrmAlgoCrit = New frmAlgoCrit()
            ElseIf m_ofrmAlgoCrit.isDirty Then
                Dim mbr As MsgBoxResult = MsgBoxResult.Yes
                mbr = MsgBox("Discard unsaved changes to previous Algo Criteria?", MsgBoxStyle.YesNo)
                If mbr = MsgBoxResult.No Then Exit Sub
            End If
            ' Clearing the window's criterion makes it open blank for a new entry rather than
            ' showing the last one edited.
            m_ofrmAlgoCrit.Algo = Nothing

            Dim IndChkType As eIndChkType
            If sender.Equals(btnPrAlgoC) OrElse sender.Equals(lblPrice) Then
                IndChkType = eIndChkType.PriceCrossover
            ElseIf sender.Equals(btnMAAlgoC) OrElse sender.Equals(lblMA) Then
                IndChkType = eIndChkType.MovingAverageCrossover
            ElseIf sender.Equals(btnBandAlgoC) OrElse sender.Equals(lblBands) Then
                IndChkType = eIndChkType.BandsSingal
            ElseIf sender.Equals(btnIndAlgoC) OrElse sender.Equals(lblInd) Then
                IndChkType = eIndChkType.OtherIndSignal
            ElseIf sender.Equals(btnBOAlgoC) OrElse sender.Equals(lblBO) Then
                IndChkType = eIndChkType.BreakOut
            End If

            Dim stAlgo As New Algo()
            ' With no row selected, a new row is appended and selected so the criterion has a
            ' target.
            If cfgAlgo.Row < 0 Then
                cfgAlgo.Rows.Count += 1
                cfgAlgo.Row = cfgAlgo.Rows.Count - 1
            End If

            If cfgAlgo(cfgAlgo.Row, cALGO) IsNot Nothing Then
                stAlgo = CType(cfgAlgo(cfgAlgo.Row, cALGO), Algo)
            End If

            ' A row that already holds a criterion is not overwritten: a new row is appended and
            ' flagged so that cancelling the window removes it again, while an empty selected row
            ' is filled in place and kept on cancel.
            If stAlgo.IndChkType <> eIndChkType.None Then
                cfgAlgo.Rows.Count += 1
                m_iCurrRow = cfgAlgo.Rows.Count - 1
                cfgAlgo.Row = m_iCurrRow
                m_bNewRow = True
            Else
                m_iCurrRow = cfgAlgo.Row
                m_bNewRow = False
            End If

            OpenAlgoCritWnd(IndChkType)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Try
            ' Six Nothing slots, one per page, and an empty name, so a later save stores under the
            ' empty name until AlgoName or Load sets one.
            m_aAlgo = New System.Collections.ArrayList(5) {}
            m_sAlgoName = ""
            PopTpg(New System.Collections.ArrayList)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Try
            If m_objSL Is Nothing Then m_objSL = New CollectionMgmt.clsSL(Application.StartupPath & "\" & gblVar.UserID & "\AlgoDefn.dat", "")
            m_objSL.DialogTitle = "Defined Algos"
            m_objSL.ColumnName = "Algo Name"
            m_objSL.LoadList()
            ' An empty SelectedKey is taken as no choice, leaving the current definition
            ' untouched.
            If m_objSL.SelectedKey <> String.Empty Then
                m_aAlgo = CType(m_objSL.GetValue(m_objSL.SelectedKey), ArrayList()).Clone()
                m_sAlgoName = m_objSL.SelectedKey
                PopTpg(m_aAlgo(tabAlgo.SelectedIndex))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' Only the visible page is re-read from the grid; the other pages are saved as they
            ' were last stored on a tab switch or load.
            Dim alAlgoDefn As System.Collections.ArrayList = Tpg2al()
            ' An empty list comes back both for an empty grid and for one that failed to evaluate,
            ' so neither case is written to the store.
            If alAlgoDefn.Count > 0 Then
                m_aAlgo(tabAlgo.SelectedIndex) = alAlgoDefn
                If m_objSL Is Nothing Then m_objSL = New CollectionMgmt.clsSL(Application.StartupPath & "\" & gblVar.UserID & "\AlgoDefn.dat", "")
                m_objSL.DialogTitle = "Defined Algos"
                m_objSL.ColumnName = "Algo Name"
                ' The list keeps a copy, so later edits of this definition leave the saved one alone.
                m_objSL.SaveList(m_aAlgo.Clone(), m_sAlgoName, True)
                m_objSL.Save2File()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgAlgo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgAlgo.DoubleClick
        Try
            ' HitTest on the current mouse position finds the row double-clicked, which may differ
            ' from the selected row.
            Dim ht As C1.Win.C1FlexGrid.HitTestInfo = cfgAlgo.HitTest(cfgAlgo.PointToClient(System.Windows.Forms.Control.MousePosition))
            Dim stAlgo As New Algo()
            If cfgAlgo(ht.Row, cALGO) IsNot Nothing Then
                stAlgo = CType(cfgAlgo(ht.Row, cALGO), Algo)
            End If

            ' Only rows holding a criterion reopen the window, loaded with that criterion;
            ' m_bNewRow is cleared so cancelling keeps the row.
            If stAlgo.IndChkType <> eIndChkType.None Then
                If m_ofrmAlgoCrit Is Nothing OrElse m_ofrmAlgoCrit.IsDisposed = True Then _
                    m_ofrmAlgoCrit = New frmAlgoCrit()
                m_ofrmAlgoCrit.Algo = stAlgo
                m_iCurrRow = ht.Row
                m_bNewRow = False
                OpenAlgoCritWnd(stAlgo.IndChkType)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Sub cfgAlgo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgAlgo.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                ' Delete on the text column removes the whole row, asking first only when the row
                ' holds a criterion; Delete on the operator column only blanks the operator.
                If cfgAlgo.Col = cfgAlgo.Cols(cALGOTEXT).Index Then
                    Dim stAlgo As New Algo()
                    If cfgAlgo(cfgAlgo.Row, cALGO) IsNot Nothing Then
                        stAlgo = CType(cfgAlgo(cfgAlgo.Row, cALGO), Algo)
                    End If
                    Dim Res As MsgBoxResult = MsgBoxResult.Yes
                    If stAlgo.IndChkType <> eIndChkType.None Then _
                        Res = MsgBox("Delete current row?", MsgBoxStyle.YesNo)
                    If Res = MsgBoxResult.Yes Then cfgAlgo.Rows.Remove(cfgAlgo.Row)

                ElseIf cfgAlgo.Col = cfgAlgo.Cols(cOPER).Index Then
                    cfgAlgo(cfgAlgo.Row, cfgAlgo.Col) = ""
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Sub frmAlgoDefn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A definition opened by name (AlgoName) has drawn its rows already.
            If m_sAlgoName = String.Empty Then cfgAlgo.Rows.Count = 1
            ' Bracket cells remain editable by typing, while criterion text and operators can only
            ' be set through the criteria window and the operator buttons.
            cfgAlgo.AllowEditing = True
            cfgAlgo.AllowAddNew = False
            cfgAlgo.Cols(cALGOTEXT).AllowEditing = False
            cfgAlgo.Cols(cOPER).AllowEditing = False
            pnlTPSL.Visible = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub tabAlgo_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabAlgo.Deselecting
        Try
            ' Deselecting fires before Selecting, so the leaving page is stored before the grid is
            ' repainted with the new one. A failed check keeps the user on the leaving page.
            Dim al As System.Collections.ArrayList = Tpg2al()
            If m_bTpgInvalid Then
                e.Cancel = True
            Else
                ' TabPageIndex here is the index of the page being left, so its list is stored
                ' before Selecting redraws the grid.
                m_aAlgo(e.TabPageIndex) = al
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tabAlgo_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabAlgo.Selecting
        Try
            ' TabPageIndex here is the page being entered; its stored list is drawn into the
            ' emptied grid.
            PopTpg(m_aAlgo(e.TabPageIndex))
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Sub m_ofrmAlgoCrit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_ofrmAlgoCrit.FormClosed

        Try
            ' OK writes the criterion and its text into the row chosen when the window was opened;
            ' Cancel removes that row only when it was appended for this edit.
            If m_ofrmAlgoCrit.dlgRes = Windows.Forms.DialogResult.OK Then
                cfgAlgo(m_iCurrRow, cALGO) = m_ofrmAlgoCrit.Algo
                cfgAlgo(m_iCurrRow, cALGOTEXT) = m_ofrmAlgoCrit.AlgoText
            ElseIf m_ofrmAlgoCrit.dlgRes = Windows.Forms.DialogResult.Cancel AndAlso m_bNewRow = True Then
                cfgAlgo.Rows.Remove(m_iCurrRow)
                m_bNewRow = False
                m_iCurrRow = cfgAlgo.Row
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenAlgoCritWnd(ByVal IndChkType As eIndChkType)
        Try
            With m_ofrmAlgoCrit
                ' Owner keeps the window above this form; Show returns at once, so the result only
                ' arrives through the FormClosed handler.
                .Owner = Me
                .ShowInTaskbar = False
                .IndChkType = IndChkType
                Me.BringToFront()
                .Show()
            End With

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the grid from a token list: an open bracket or criterion starts a new row unless an
    ''' open bracket has already started one that is still waiting for its criterion. Example: ( A
    ''' AND ( B OR C ) ) gives rows "(" A AND, "(" B OR, and C "))".
    ''' </summary>
    Private Sub PopTpg(ByVal al As System.Collections.ArrayList)

        Try
            pnlTPSL.Visible = False
            ' Dropping to zero rows clears all old cell values, and one blank row remains for an
            ' empty list; the first token then sets the count to 1 again, reusing that row.
            cfgAlgo.Rows.Count = 0
            cfgAlgo.Rows.Count = 1
            Dim iCurrRow As Integer = 0
            Dim bNewOpCycle As Boolean, bCloseBrkt As Boolean
            If al.Count > 0 Then
                For i As Integer = 0 To al.Count - 1
                    If TypeOf al(i) Is eTokenType AndAlso CType(al(i), eTokenType) = eTokenType.eTokOpenBrkt Then 'Open Brkt
                        ' bNewOpCycle is True right after an open bracket, so further brackets and
                        ' the following criterion share that row.
                        If bNewOpCycle = False Then
                            iCurrRow += 1
                            cfgAlgo.Rows.Count = iCurrRow
                            cfgAlgo(iCurrRow - 1, cOPENBRKT) = "("
                        Else
                            cfgAlgo(iCurrRow - 1, cOPENBRKT) = cfgAlgo(iCurrRow - 1, cOPENBRKT).ToString & "("
                        End If
                        bNewOpCycle = True : bCloseBrkt = False
                    ElseIf TypeOf al(i) Is Algo Then 'Algo Node
                        If bNewOpCycle = False Then
                            iCurrRow += 1
                            cfgAlgo.Rows.Count = iCurrRow
                        End If
                        cfgAlgo(iCurrRow - 1, cALGO) = al(i)
                        cfgAlgo(iCurrRow - 1, cALGOTEXT) = CType(al(i), Algo).Text
                        bNewOpCycle = False : bCloseBrkt = False

                    ElseIf TypeOf al(i) Is eTokenType AndAlso CType(al(i), eTokenType) = eTokenType.eTokCloseBrkt Then 'Close Brkt
                        ' Closing brackets and operators always attach to the last row written,
                        ' never starting a new one.
                        cfgAlgo(iCurrRow - 1, cCLOSBRKT) = Conv2Str(cfgAlgo(iCurrRow - 1, cCLOSBRKT)) & ")"
                        bNewOpCycle = False : bCloseBrkt = True

                    ElseIf TypeOf al(i) Is eTokenType AndAlso CType(al(i), eTokenType) = eTokenType.eTokAND Then 'AND
                        cfgAlgo(iCurrRow - 1, cOPER) = "AND"
                        bNewOpCycle = False : bCloseBrkt = False
                    ElseIf TypeOf al(i) Is eTokenType AndAlso CType(al(i), eTokenType) = eTokenType.eTokOR Then 'OR
                        cfgAlgo(iCurrRow - 1, cOPER) = "OR"
                        bNewOpCycle = False : bCloseBrkt = False
                    ElseIf TypeOf al(i) Is eTokenType AndAlso CType(al(i), eTokenType) = eTokenType.operator_not Then 'NOT
                        cfgAlgo(iCurrRow - 1, cOPER) = "NOT"
                        bNewOpCycle = False : bCloseBrkt = False
                    End If
                Next

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Function GetAlgoText(ByVal stAlgo As Algo) As String

        Try
            Return ""
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Walks the rows top to bottom, emitting per row its open-bracket tokens, its criterion, its
    ''' close-bracket tokens, then its operator, while building a parallel string with each
    ''' criterion as " True ". The rows "(" A AND and B ")" give the string "( True  AND  True )",
    ''' which clsBooleanEval checks; only whether Eval throws decides validity.
    ''' </summary>
    Private Function Tpg2al() As System.Collections.ArrayList
        Try
            m_bTpgInvalid = False
            Dim alAlgo As New System.Collections.ArrayList()

            Dim s As String = String.Empty
            For Each r As C1.Win.C1FlexGrid.Row In cfgAlgo.Rows
                ' Conv2Str lets an empty cell count as length 0; each character typed in a bracket
                ' cell becomes one bracket token and is also added to the string that gets
                ' checked.
                If Conv2Str(r(cOPENBRKT)).Length > 0 Then
                    For i As Integer = 1 To r(cOPENBRKT).ToString.Length
                        alAlgo.Add(eTokenType.eTokOpenBrkt)
                    Next
                    s &= r(cOPENBRKT).ToString
                End If
                If r(cALGO) IsNot Nothing Then
                    alAlgo.Add(r(cALGO))
                    s &= " True "
                End If
                If Conv2Str(r(cCLOSBRKT)).Length > 0 Then
                    For i As Integer = 1 To r(cCLOSBRKT).ToString.Length
                        alAlgo.Add(eTokenType.eTokCloseBrkt)
                    Next
                    s &= r(cCLOSBRKT).ToString
                End If
                If Conv2Str(r(cOPER)).Length > 0 Then
                    ' Operator matching ignores case, and any text other than and or not is taken
                    ' as OR.
                    If r(cOPER).ToString.ToLower = "and" Then
                        alAlgo.Add(eTokenType.eTokAND)
                        s &= " AND "
                    ElseIf r(cOPER).ToString.ToLower = "not" Then
                        alAlgo.Add(eTokenType.operator_not)
                        s &= " NOT "
                    Else
                        alAlgo.Add(eTokenType.eTokOR)
                        s &= " OR "
                    End If
                End If
            Next
            ' An empty grid is valid and skips evaluation, giving an empty list with m_bTpgInvalid
            ' left False.
            If alAlgo.Count = 0 Then Return alAlgo
            Dim bExpr As clsBooleanEval, br As Boolean
            Try
                bExpr = New clsBooleanEval
                br = bExpr.Eval(s)
            Catch ex As Exception
                ' Marks the page invalid and returns an empty list, so Deselecting cancels the tab
                ' change and Save writes nothing.
                m_bTpgInvalid = True
                MsgBox("AND/OR condition or Brackets not given properly. Please check")
                Return New System.Collections.ArrayList
            End Try

            Return alAlgo
        Catch ex As Exception
            ' An unexpected error also returns an empty list but leaves m_bTpgInvalid False, so a
            ' tab switch stores that empty list for the page.
            ErrorLog(ex)
            Return New System.Collections.ArrayList
        End Try

    End Function

End Class
