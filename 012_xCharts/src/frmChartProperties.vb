' Shows a grid of named chart color slots, lets the user pick a new color for each one, and sends
' the edited color set to listeners through the ApplyColor event. The caller sets ChartColor
' before the form loads. Load fills the grid, paints the swatches and keeps a copy as the
' original. Each color pick updates the working set and, when preview is on, pushes it to the
' chart straight away. OK sends the working set if anything changed. Cancel or Escape asks before
' discarding changes and restores the original colors if a preview was shown.
Imports TechStudies.mdlStruct
Imports ClassLibrary.mdlCommon
Imports System.Drawing.Color

Public Class frmChartProperties
    ''' <summary>
    ''' Listeners receive a whole color set, either the working colors or the original ones, not a
    ''' single changed slot.
    ''' </summary>
    Public Event ApplyColor(ByVal ChartColor As stColor)

    ''' <summary>
    ''' Working color set that the form edits; the ChartColor property reads and writes it, and
    ''' SaveColor updates one member per pick.
    ''' </summary>
    Dim m_ChartColor As stColor
    ''' <summary>
    ''' Copy of the colors taken at Load, before any edits; it is re-applied when preview is
    ''' switched off or changes are discarded.
    ''' </summary>
    Dim m_OrgChartColor As stColor
    ''' <summary>
    ''' Becomes True at the first real color change or on Factory Settings, and stays True for the
    ''' rest of the form's life.
    ''' </summary>
    Dim m_bisDirty As Boolean
    ''' <summary>
    ''' True while the chart is showing working colors that have not been confirmed, so closing
    ''' knows whether the original must be sent back.
    ''' </summary>
    Dim m_bPreviewDone As Boolean
    ''' <summary>
    ''' Set only by OK so that FormClosing skips its discard prompt and revert logic.
    ''' </summary>
    Dim bFromCode As Boolean
    ''' <summary>
    ''' Number of fixed header rows in the grid, read at Load; every row constant below is added to
    ''' it to get a grid row.
    ''' </summary>
    Dim m_iFixed As Integer

    'Property Page Row Index
    Const cChartBack As Integer = 0
    ''' <summary>
    ''' These offsets must keep the same order as the label array in PopulateGrid and the branches
    ''' in SaveColor; for example, with one fixed row, cTickUp (3) maps to grid row 4.
    ''' </summary>
    Const cChartText As Integer = 1

    Const cGridLine As Integer = 2
    Const cTickUp As Integer = 3
    Const cTickDown As Integer = 4
    Const cVolUp As Integer = 5
    Const cVolDn As Integer = 6
    Const cBest5Bid As Integer = 7
    Const cBest5Ask As Integer = 8

    Const cAxisLine As Integer = 9
    Const cAxisText As Integer = 10
    Const cCrossHair As Integer = 11
    Const cOAPLine As Integer = 12

    Const cLTPBack As Integer = 13
    Const cLTPFore As Integer = 14
    Const cBidBack As Integer = 15
    Const cBidFore As Integer = 16
    Const cAskBack As Integer = 17
    Const cAskFore As Integer = 18

    ''' <summary>
    ''' Must be set before the form loads, because Load copies it into the original snapshot.
    ''' </summary>
    Public Property ChartColor() As stColor
        Get
            Return m_ChartColor
        End Get
        Set(ByVal Value As stColor)
            m_ChartColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The settings helper is held only in this local variable once it has been given the form, its
    ''' name and the user id.
    ''' </summary>
    Public Sub New(ByVal sUserID As String)
        Dim frmFormSettings As FormSettings.clsFormSettings

        InitializeComponent()

        frmFormSettings = New FormSettings.clsFormSettings
        frmFormSettings.ParentForm = Me
        frmFormSettings.FormName = Me.Name
        frmFormSettings.UserId = sUserID
    End Sub

    ''' <summary>
    ''' Handles OK. It raises ApplyColor only when something changed, then closes with an OK result.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If m_bisDirty Then

                'Raise this event to Apply the Color.
                RaiseEvent ApplyColor(m_ChartColor)
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' Marking the close as coming from code makes FormClosing leave the applied colors
            ' alone instead of reverting them.
            bFromCode = True
            Me.Close()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing here runs FormClosing, which may ask the user to confirm and may revert a previewed
    ''' change.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces every slot at once with the factory set and repaints all swatches, treating the
    ''' reset as a change.
    ''' </summary>
    Private Sub btnFactorySettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFactorySettings.Click
        m_ChartColor = RestoreFactorySettings()
        m_bisDirty = True
        DispColorInUI()

        If chkPreview.Checked Then
            'Raise this event to Apply the Color.
            RaiseEvent ApplyColor(m_ChartColor)
            m_bPreviewDone = True
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a swatch opens the color picker and repaints that cell with the color it
    ''' returns.
    ''' </summary>
    Private Sub cfgColor_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cfgColor.MouseDoubleClick
        Dim htInfo As C1.Win.C1FlexGrid.HitTestInfo
        Dim cr As C1.Win.C1FlexGrid.CellRange
        Dim clrNew As System.Drawing.Color

        Try
            htInfo = cfgColor.HitTest(e.X, e.Y)

            ' Only the PropColor column counts, and only below the header rows, so clicks on
            ' labels or headers do nothing.
            If htInfo.Column = cfgColor.Cols("PropColor").Index _
                                        AndAlso htInfo.Row >= cfgColor.Rows.Fixed Then

                cr = cfgColor.GetCellRange(htInfo.Row, htInfo.Column)

                ' The cell's current back color is the picker's starting color, and the grid row
                ' is passed so the right slot is updated.
                clrNew = GetNewColor(cr.Style.BackColor, htInfo.Row)
                cr.StyleNew.BackColor = clrNew
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turning preview on pushes the working colors to the chart; turning it off restores the
    ''' original colors and clears the preview flag.
    ''' </summary>
    Private Sub chkPreview_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPreview.CheckedChanged
        Try
            If chkPreview.Checked Then

                'Raise this event to Apply the Color.
                RaiseEvent ApplyColor(m_ChartColor)
                m_bPreviewDone = True
            Else

                'Raise this event to Apply the Color.
                RaiseEvent ApplyColor(m_OrgChartColor)
                m_bPreviewDone = False
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes started by OK skip this handler's logic entirely.
    ''' </summary>
    Private Sub frmChartProperties_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim bOK As Boolean

        Try
            If Not bFromCode Then
                bOK = True
                ' The prompt appears only when there are changes, the user started the close, and
                ' the result is Cancel, as the Cancel button sets it; other closes go through
                ' without asking.
                If m_bisDirty AndAlso e.CloseReason = CloseReason.UserClosing AndAlso Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
                    bOK = (MsgBox("Are you sure you want to discard changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Ok)
                End If

                ' If the user confirmed, the original colors are re-sent, but only when a preview
                ' actually changed the chart.
                If bOK Then
                    'reset the Original values back to the chart
                    If m_bisDirty AndAlso m_bPreviewDone Then

                        'Raise this event to Apply the Color.
                        RaiseEvent ApplyColor(m_OrgChartColor)
                    End If

                    e.Cancel = False
                Else
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Escape behaves exactly like the Cancel button, including the discard prompt.
    ''' </summary>
    Private Sub frmChartProperties_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                btnCancel_Click(Me, Nothing)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters here: the fixed-row count is needed by PopulateGrid and DispColorInUI, and
    ''' the original copy is taken only after the grid shows the incoming colors.
    ''' </summary>
    Private Sub frmChartProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_iFixed = cfgColor.Rows.Fixed

            PopulateGrid()

            DispColorInUI()

            m_OrgChartColor = m_ChartColor

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the 19 slot labels into column 1 and names column 2 PropColor, which the double-click
    ''' handler uses to find the swatch column.
    ''' </summary>
    Private Sub PopulateGrid()
        Dim sArInfo() As String
        Dim iRow As Integer

        Try
            sArInfo = New String(18) {"Chart Backcolor", "Chart Forecolor", "Grid Line Color", _
                                    "Tick Up Color", "Tick Down Color", "Volume Up Color", "Volume Down Color", _
                                    "Best 5 Bid Color", "Best 5 Ask Color", _
                                    "Axis Line Color", "Axis Text Color", "Crosshair Line Color", "Open/Average/PrevCl Color", _
                                    "Price Label Backcolor", "Price Label Forecolor", "Bid Label Backcolor", "Bid Label Forecolor", _
                                    "Ask Label Backcolor", "Ask Label Forecolor"}

            ' Shrinking to the header rows first drops any old data rows; the grid is then sized
            ' to 19 data rows, so with one fixed row Rows.Count becomes 20.
            cfgColor.Rows.Count = m_iFixed
            cfgColor.Rows.Count = sArInfo.Length + m_iFixed
            ' The swatch column is found by this name (the designer gives the grid no column info).
            cfgColor.Cols(2).Name = "PropColor"

            'populate property
            For iRow = m_iFixed To cfgColor.Rows.Count - 1
                ' With one fixed row, grid row 1 gets label 0 ("Chart Backcolor") and row 19 gets
                ' label 18.
                cfgColor.Rows(iRow).Item(1) = sArInfo(iRow - m_iFixed)

            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Paints each swatch in column 2 from the working color set, one row per constant offset.
    ''' </summary>
    Private Sub DispColorInUI()
        Try
            cfgColor.GetCellRange(m_iFixed + cChartBack, 2).StyleNew.BackColor = m_ChartColor.ChartBack
            cfgColor.GetCellRange(m_iFixed + cChartText, 2).StyleNew.BackColor = m_ChartColor.ChartText
            cfgColor.GetCellRange(m_iFixed + cGridLine, 2).StyleNew.BackColor = m_ChartColor.GridLine
            cfgColor.GetCellRange(m_iFixed + cTickUp, 2).StyleNew.BackColor = m_ChartColor.TickUp
            cfgColor.GetCellRange(m_iFixed + cTickDown, 2).StyleNew.BackColor = m_ChartColor.TickDown
            cfgColor.GetCellRange(m_iFixed + cVolUp, 2).StyleNew.BackColor = m_ChartColor.VolUp
            cfgColor.GetCellRange(m_iFixed + cVolDn, 2).StyleNew.BackColor = m_ChartColor.VolDn
            cfgColor.GetCellRange(m_iFixed + cBest5Bid, 2).StyleNew.BackColor = m_ChartColor.Best5Bid
            cfgColor.GetCellRange(m_iFixed + cBest5Ask, 2).StyleNew.BackColor = m_ChartColor.Best5Ask
            cfgColor.GetCellRange(m_iFixed + cAxisLine, 2).StyleNew.BackColor = m_ChartColor.AxisLine
            cfgColor.GetCellRange(m_iFixed + cAxisText, 2).StyleNew.BackColor = m_ChartColor.AxisText
            cfgColor.GetCellRange(m_iFixed + cCrossHair, 2).StyleNew.BackColor = m_ChartColor.CrossHair
            cfgColor.GetCellRange(m_iFixed + cOAPLine, 2).StyleNew.BackColor = m_ChartColor.OAPLine

            cfgColor.GetCellRange(m_iFixed + cLTPBack, 2).StyleNew.BackColor = m_ChartColor.LTPBack
            cfgColor.GetCellRange(m_iFixed + cLTPFore, 2).StyleNew.BackColor = m_ChartColor.LTPFore
            cfgColor.GetCellRange(m_iFixed + cBidBack, 2).StyleNew.BackColor = m_ChartColor.BidBack
            cfgColor.GetCellRange(m_iFixed + cBidFore, 2).StyleNew.BackColor = m_ChartColor.BidFore
            cfgColor.GetCellRange(m_iFixed + cAskBack, 2).StyleNew.BackColor = m_ChartColor.AskBack
            cfgColor.GetCellRange(m_iFixed + cAskFore, 2).StyleNew.BackColor = m_ChartColor.AskFore

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the color dialog starting from the old color, stores the result in the working set,
    ''' previews it if preview is on, and returns it for the swatch.
    ''' </summary>
    Private Function GetNewColor(ByVal clrOld As System.Drawing.Color, ByVal iRow As Integer) As System.Drawing.Color
        Dim clrNew As System.Drawing.Color

        Try

            clrNew = clrOld

            With CDlgColor
                .Color = clrOld
                .ShowDialog()
                clrNew = .Color
            End With

            ' Dirty is sticky, so picking the same color again, for example red over red, leaves
            ' an earlier True unchanged.
            If Not m_bisDirty Then
                m_bisDirty = (clrNew <> clrOld)
            End If

            ' The grid row is turned back into a slot offset; for example, grid row 4 with one
            ' fixed row becomes 3 (cTickUp). The slot is written even when the color did not
            ' change.
            SaveColor(iRow - m_iFixed, clrNew)

            If m_bisDirty AndAlso chkPreview.Checked Then
                'Raise this event to Apply the Color.
                RaiseEvent ApplyColor(m_ChartColor)
                m_bPreviewDone = True
            End If

            ' OK stays enabled once anything has changed or been previewed.
            btnOK.Enabled = m_bisDirty Or m_bPreviewDone

            Return clrNew

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps a slot offset to the matching member of the working set; an offset outside 0 to 18
    ''' matches no branch and changes nothing.
    ''' </summary>
    Private Sub SaveColor(ByVal iRow As Integer, ByVal clrNew As System.Drawing.Color)
        Try

            If iRow = cChartBack Then
                m_ChartColor.ChartBack = clrNew
            ElseIf iRow = cChartText Then
                m_ChartColor.ChartText = clrNew
            ElseIf iRow = cGridLine Then
                m_ChartColor.GridLine = clrNew
            ElseIf iRow = cTickUp Then
                m_ChartColor.TickUp = clrNew
            ElseIf iRow = cTickDown Then
                m_ChartColor.TickDown = clrNew
            ElseIf iRow = cVolUp Then
                m_ChartColor.VolUp = clrNew
            ElseIf iRow = cVolDn Then
                m_ChartColor.VolDn = clrNew
            ElseIf iRow = cBest5Bid Then
                m_ChartColor.Best5Bid = clrNew
            ElseIf iRow = cBest5Ask Then
                m_ChartColor.Best5Ask = clrNew

            ElseIf iRow = cAxisLine Then
                m_ChartColor.AxisLine = clrNew
            ElseIf iRow = cAxisText Then
                m_ChartColor.AxisText = clrNew
            ElseIf iRow = cCrossHair Then
                m_ChartColor.CrossHair = clrNew

            ElseIf iRow = cOAPLine Then
                m_ChartColor.OAPLine = clrNew

            ElseIf iRow = cLTPBack Then
                m_ChartColor.LTPBack = clrNew
            ElseIf iRow = cLTPFore Then
                m_ChartColor.LTPFore = clrNew
            ElseIf iRow = cBidBack Then
                m_ChartColor.BidBack = clrNew
            ElseIf iRow = cBidFore Then
                m_ChartColor.BidFore = clrNew
            ElseIf iRow = cAskBack Then
                m_ChartColor.AskBack = clrNew
            ElseIf iRow = cAskFore Then
                m_ChartColor.AskFore = clrNew
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
