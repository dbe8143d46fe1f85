' Lists search results in a grid and lets the user pick one row by double-clicking it. PopGrid
' fills the grid, and can be called from any thread. A double-click closes the form with
' DialogResult OK, and the caller then reads Ind and lst, which both come from the grid's current
' row. Each row holds an Ind cell and a Group cell, and each cell carries an extra object in its
' UserData.
Imports System.Windows.Forms
Imports ClassLibrary.mdlCommon
Imports GalneVex.mdlStruct
Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column keys used both to write cells in PopGrid and to read them back in Ind and lst, so
    ''' they must match the grid's column names.
    ''' </summary>
    Private Const cIND As String = "Ind"
    Private Const cGROUP As String = "Group"

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Settings helpers are tied to this form and its results grid. The grid is registered
        ' under the fixed name "SearchResults".
        Dim lfrm As FormSettings.clsFormSettings = New FormSettings.clsFormSettings
        lfrm.ParentForm = Me
        lfrm.FormName = Me.Name

        Dim lg As GridSettings.clsGridSettings = New GridSettings.clsGridSettings
        lg.ParentForm = Me
        lg.Grid = Me.cfgResults
        lg.GridName = "SearchResults"
    End Sub
    Public ReadOnly Property Ind() As String
        Get
            Return cfgResults.Item(cfgResults.Row, cIND).ToString
        End Get
    End Property
    Public ReadOnly Property lst() As ListBox
        Get
            ' Returns the object stored in the Group cell's UserData by PopGrid, which is aInds(3,
            ' row). The Ind cell's UserData, aInds(1, row), is not read here.
            Return cfgResults.GetCellRange(cfgResults.Row, cfgResults.Cols(cGROUP).Index).UserData
        End Get
    End Property
    Private Sub cfgResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgResults.DoubleClick
        Try
            ' Setting DialogResult before closing lets a ShowDialog caller see OK and read the
            ' selected row.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub PopGrid(ByVal aInds(,) As Object)
        Dim lRow As C1.Win.C1FlexGrid.Row
        Dim lCelRange As C1.Win.C1FlexGrid.CellRange
        Try
            ' When called off the UI thread, the call is marshalled through dgPopGrid, and the
            ' re-entered call takes the Else branch.
            If Me.InvokeRequired Then
                Dim dlg As New dgPopGrid(AddressOf PopGrid)
                Me.Invoke(dlg, New Object() {aInds})
            Else
                With cfgResults
                    ' Shrinking to the fixed rows first clears every earlier data row before the
                    ' new count is set.
                    .Rows.Count = .Rows.Fixed
                    ' The second dimension indexes results. For example, with upper bound 2 and
                    ' one fixed row, the count becomes 4 and data goes into rows 1 to 3.
                    .Rows.Count = aInds.GetUpperBound(1) + .Rows.Fixed + 1
                    For ctr As Integer = 0 To aInds.GetUpperBound(1)
                        lRow = .Rows(ctr + .Rows.Fixed)
                        ' The first index selects the field: 0 is the Ind value, 1 the Ind
                        ' UserData, 2 the Group value and 3 the Group UserData.
                        lRow.Item(cIND) = aInds(0, ctr)
                        lCelRange = .GetCellRange(lRow.Index, .Cols(cIND).Index)
                        lCelRange.UserData = aInds(1, ctr)
                        lRow.Item(cGROUP) = aInds(2, ctr)
                        lCelRange = .GetCellRange(lRow.Index, .Cols(cGROUP).Index)
                        lCelRange.UserData = aInds(3, ctr)
                    Next
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgPopGrid(ByVal aInds(,) As Object)
End Class
