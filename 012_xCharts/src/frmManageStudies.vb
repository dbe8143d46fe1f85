' A dialog for reviewing and changing the chart's studies (indicators), held in a Hashtable keyed
' by integer ID that the caller supplies through htInds and reads back afterwards. On load, each
' study is listed with its parameter definition. Remove deletes the checked studies, then
' renumbers the rest and shifts their sub-charts down. Edit opens the options form modally and,
' when it closes with OK, rewrites the selected study and raises DrawInd so the listener can
' redraw it.
Imports ClassLibrary.mdlCommon

Public Class frmManageStudies

    Public Event DrawInd(ByVal htInds As Hashtable, ByVal iIndID As Integer)
    'htInds is passed by REFERENCE!

    Private m_htInds As New Hashtable
    Property htInds() As Hashtable
        Get
            Return m_htInds
        End Get
        Set(ByVal Value As Hashtable)
            m_htInds = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared but not read or written by any method here.
    ''' </summary>
    Private alStudies As New ArrayList
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            'update chk'd items in listbox - THIS listbox!
            'remove checked items from the hashtable
            Dim alSubCharts As New ArrayList
            For Each curItem As ClassLibrary.clsValDescPair In lstStudies.CheckedItems
                ' The sub-chart is recorded before the entry is removed, because the renumbering
                ' loop below needs it.
                alSubCharts.Add(CType(m_htInds(CInt(curItem.Value)), Indicator).SubChart)
                m_htInds.Remove(CInt(curItem.Value))
            Next

            'Push through IDs to keep them sequential!
            Dim htTmp As Hashtable = CType(m_htInds.Clone, Hashtable)
            ' The same Hashtable object is cleared and refilled rather than replaced, so a caller
            ' holding the reference sees the renumbered IDs.
            m_htInds.Clear()
            ' New IDs start at 0. For example, keys 0,1,2,3 with 1 removed become 0,1,2.
            Dim iSubChartID As Integer = 0
            ' Keys are walked in sorted order, so the new sequential IDs keep the studies' old order.
            Dim alKeys As New ArrayList(htTmp.Keys)
            alKeys.Sort()
            For Each oKey As Object In alKeys
                Dim curItem As Indicator = CType(htTmp(oKey), Indicator)
                ' Sub-charts above a removed one move down by one, as the Delete key does.
                Dim iSubChart As Integer = curItem.SubChart
                For Each iRemoved As Integer In alSubCharts
                    If iRemoved <> -1 AndAlso iSubChart > iRemoved Then curItem.SubChart -= 1
                Next
                m_htInds.Add(iSubChartID, curItem)
                iSubChartID += 1
            Next

            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        'Copied from Chart form
        'Launch options using control passed ByReference and Params
        Try
            ' Relies on a selected list item; with none, the cast gives Nothing and the exception
            ' goes to ErrorLog.
            Dim iIndID As Integer = CType(lstStudies.SelectedItem, ClassLibrary.clsValDescPair).Value
            Dim CurInd As Indicator = CType(m_htInds(iIndID), Indicator)

            Dim OptForm As New xCharts.frmOptions
            OptForm.Ctls = CurInd.Options.Ctls
            OptForm.xtbProps = CurInd.Options.xtbProps
            OptForm.Text = "Options for " & CurInd.Options.IndName
            OptForm.Params = CurInd.Params
            OptForm.LPs = CurInd.aLP

            ' The edited values are applied only in OnOptFormClosed, which finds the study again
            ' through the list's current selection.
            AddHandler OptForm.FormClosed, AddressOf OnOptFormClosed


            OptForm.Editing = True
            OptForm.MdiParent = MdiParent
            OptForm.ShowInTaskbar = False
            OptForm.InitPosn = New Point(Me.Left + Me.Width, Me.Top)
            OptForm.BringToFront()
            ' ShowDialog blocks, so the selection cannot change before OnOptFormClosed runs.
            OptForm.ShowDialog()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnOptFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        'Rewrite the indicator in the hash table based on the options Form Settings
        Try
            Dim clsSelItem As ClassLibrary.clsValDescPair = CType(lstStudies.SelectedItem, ClassLibrary.clsValDescPair)
            Dim iIndID As Integer = clsSelItem.Value
            Dim CurInd As Indicator = CType(m_htInds(iIndID), Indicator)

            Dim OptForm As frmOptions = CType(sender, frmOptions)

            If OptForm.dlgRes = Windows.Forms.DialogResult.OK Then
                ' SubChart and IndScale are saved first because assigning OptForm.Params replaces
                ' them. The study's placement is kept while its other parameters change.
                Dim SubChartID As Integer = CurInd.Params.SubChart
                Dim bIsIndScale As Boolean = CurInd.Params.IndScale
                CurInd.Params = OptForm.Params
                CurInd.Params.SubChart = SubChartID
                CurInd.Params.IndScale = bIsIndScale
                CurInd.aLP = OptForm.LPs
                ' Other properties and the parameter definition are rebuilt from the new Params,
                ' and the list entry's text is updated to match.
                CurInd = PopulateOthProp(CurInd)
                CurInd.ParamDefn = GetParamDefn(CurInd)
                clsSelItem.Description = CurInd.ParamDefn
                lstStudies.Refresh()


                'write indicator into the HashTable passed ByRef
                m_htInds(iIndID) = CurInd

                'There's some weird refresh issue with the CheckedListBox...
                lstStudies.SelectedItem = clsSelItem

                ' The whole table and the edited ID are passed so the handler can redraw just that
                ' study.
                RaiseEvent DrawInd(m_htInds, iIndID)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmManageStudies_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' An empty table closes the form straight away, with nothing listed.
            If m_htInds.Count > 0 Then

                For Each kvEntry As DictionaryEntry In m_htInds
                    Dim curItem As Indicator = CType(kvEntry.Value, Indicator)
                    ' Appending "" keeps a Nothing ParamDefn from reaching the description.
                    Dim cvp As New ClassLibrary.clsValDescPair(kvEntry.Key, curItem.ParamDefn & "")
                    lstStudies.Items.Add(cvp)
                Next
                CenterOnOwner(Me)
            Else
                Me.Close()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
