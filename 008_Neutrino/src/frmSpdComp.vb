' Shows a grid where each row holds an underlying name and up to four rates (Spot, Near, Next,
' Far), each rate column paired with a column holding its token. Add2Grid replaces all rows from a
' DataTable. UpdateMW and UpdIndex then find the cell for an incoming token through PosnInGrid and
' write the new rate, coloured up, down or equal by GetCellStyle. Clicks and the public Open*Wnd
' methods turn the chosen rate column into its token column with GetTokenCol and open a chart or
' market depth window for that token. Loading the form starts the data request with ReqSpdComp and
' closing it calls ReqSpdCompStop, while styles and grid options are set only when the grid
' settings object raises AfterFormLoad.
Imports C1.Win.C1FlexGrid
Imports TechStudies
Imports TechStudies.mdlStruct
Imports GalneVex
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon
Imports Neutrino.mdlCommon1

Public Class frmSpdComp : Inherits Form

    ''' <summary>
    ''' Each rate column X has a token column named XToken; GetTokenCol and PosnInGrid depend on
    ''' this pairing of names.
    ''' </summary>
    Const cSPOTTOKEN As String = "SpotToken"
    Const cNEARTOKEN As String = "NearToken"
    Const cNEXTTOKEN As String = "NextToken"
    Const cFARTOKEN As String = "FarToken"
    Const cUNDERLYING As String = "Underlying"
    Const cSPOT As String = "Spot"
    Const cNEAR As String = "Near"
    Const cNEXT As String = "Next"
    Const cFAR As String = "Far"

    ''' <summary>
    ''' These delegates let the public methods call themselves again on the form's thread when they
    ''' are called from another thread.
    ''' </summary>
    Private Delegate Sub dgUpdIndex(ByVal stInd As Index)

    Private Delegate Function dgUpdateMW(ByVal stMW As MktWatch) As Boolean
    Private Delegate Sub dgAdd2Grid(ByVal dt As DataTable)
    Private Delegate Sub dgOpenChartWnd(ByVal ChartPeriod As eChartPeriod)
    Private Delegate Sub dgOpenMktDepthWnd()

    Public Sub New(ByVal rect As Rectangle)

        InitializeComponent()


        Dim objFS As New FormSettings.clsFormSettings

        With objFS
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            ' The border size (outer Size minus ClientSize) is taken off so the outer size matches
            ' rect. For example, rect 400x300 with a form of 416x339 and a client area of 400x300
            ' gives a border of 16x39 and a ClientSize of 384x261.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
        End With

        ' A black colour scheme switches the form to a dark grey background with light text.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

        m_objGS = New GridSettings.clsGridSettings
        With m_objGS
            .ParentForm = Me
            .GridName = "SpdComp"
            .Grid = cfgSpdComp
            .UserId = gblVar.UserID
            ' Style and grid setup waits for this event because it uses the Up, Down and Equal
            ' styles that m_objGS supplies.
            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
        End With
    End Sub

    Private m_objGS As GridSettings.clsGridSettings
    ''' <summary>
    ''' Modifier key flags are set in KeyDown and cleared after each open in OpenMD_Chart. Only the
    ''' Ctrl flag is read, and it is passed to mdlChart.OpenChart.
    ''' </summary>
    Private m_bAltPressed As Boolean
    Private m_bCtrlPressed As Boolean
    Private m_bShiftPressed As Boolean
    ''' <summary>
    ''' These are currency versions of the up, down and equal styles with four decimals. They stay
    ''' Nothing until SetUpCurrStyles runs from AfterFormLoad.
    ''' </summary>
    Private m_UpStyleCurr As CellStyle
    Private m_DnStyleCurr As CellStyle
    Private m_EqStyleCurr As CellStyle

    Public ReadOnly Property HotToken() As UInteger
        Get
            ' Reads the token paired with the selected rate column. If a non-rate column is
            ' selected, GetTokenCol returns 0, so column 0 is read.
            Return Conv2UInt(cfgSpdComp(cfgSpdComp.Row, GetTokenCol(cfgSpdComp.Col)))
        End Get
    End Property

    Public ReadOnly Property HotLastRate() As Single
        Get
            ' Reads the selected cell itself, which is a rate only when a rate column is selected.
            Return Conv2Sng(cfgSpdComp(cfgSpdComp.Row, cfgSpdComp.Col))
        End Get
    End Property

    Public ReadOnly Property HotUnderlying() As String
        Get
            Return Conv2Str(cfgSpdComp(cfgSpdComp.Row, cUNDERLYING))
        End Get
    End Property

    Private Sub cfgSpdComp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgSpdComp.Click

        Try
            ' Click gives no position, so the screen mouse position is converted to grid
            ' coordinates for the hit test.
            Dim mouseLocation As Point = CType(sender, C1FlexGrid).PointToClient(System.Windows.Forms.Control.MousePosition)
            Dim htt As HitTestInfo = cfgSpdComp.HitTest(mouseLocation)

            ' Clicks on fixed header rows or columns are ignored.
            If htt.Row >= cfgSpdComp.Rows.Fixed AndAlso htt.Column >= cfgSpdComp.Cols.Fixed Then
                OpenMD_Chart(OpenWindowOption.Click, htt.Row, GetTokenCol(htt.Column))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgSpdComp_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgSpdComp.DoubleClick

        Try
            ' The event args are cast to MouseEventArgs to get the position; if the cast fails,
            ' the exception is caught and logged.
            Dim ME1 As System.Windows.Forms.MouseEventArgs = CType(e, System.Windows.Forms.MouseEventArgs)
            Dim htt As HitTestInfo = cfgSpdComp.HitTest(ME1.X, ME1.Y)

            If htt.Row >= cfgSpdComp.Rows.Fixed AndAlso htt.Column >= cfgSpdComp.Cols.Fixed Then
                OpenMD_Chart(OpenWindowOption.DoubleClick, htt.Row, GetTokenCol(htt.Column))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmSpdComp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stops the data request started in Load.
        ReqSpdCompStop()
    End Sub

    Private Sub frmSpdComp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try
            ' Stores the current modifier state so that the next click can use it.
            m_bAltPressed = e.Alt : m_bShiftPressed = e.Shift : m_bCtrlPressed = e.Control
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmSpdComp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReqSpdComp()
    End Sub

    Private Sub AfterFormLoad()
        Try
            ' Both calls need m_objGS to have finished loading, which is why they run from
            ' AfterFormLoad and not from the constructor.
            SetUpCurrStyles()
            SetUpGrid()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SetUpGrid()

        Try
            With cfgSpdComp
                .AllowAddNew = False : .AllowEditing = False : .AllowDelete = False
                .AllowSorting = AllowSortingEnum.SingleColumn
                .AutoSearch = AutoSearchEnum.FromCursor
                .ExtendLastCol = False
                .FocusRect = FocusRectEnum.Light
                .SelectionMode = SelectionModeEnum.Row
                ' Alpha &H80 makes the row highlight semi-transparent over the cell colours.
                .Styles.Highlight.BackColor = Color.FromArgb(&H80, &HFF, &HD6, &HAA)
                .ShowCellLabels = True
                .ShowCursor = True
                ApplyAmtFormat()
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ApplyAmtFormat()

        Try
            ' Only the four rate columns get the user's amount format; currency cells instead use
            ' the "#.0000" format of the styles set in SetUpCurrStyles.
            For Each sCol As String In New String() {cSPOT, cNEAR, cNEXT, cFAR}
                cfgSpdComp.Cols.Item(sCol).Format = gblPref.AmtFormat
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SetUpCurrStyles()
        Try
            ' Each currency style starts as a copy of the matching grid settings style and then
            ' gets a four-decimal format.
            m_UpStyleCurr = cfgSpdComp.Styles.Add("UpStyleCurr", m_objGS.UpStyle)
            m_UpStyleCurr.Format = "#.0000"
            m_DnStyleCurr = cfgSpdComp.Styles.Add("DnStyleCurr", m_objGS.DnStyle)
            m_DnStyleCurr.Format = "#.0000"
            m_EqStyleCurr = cfgSpdComp.Styles.Add("EqStyleCurr", m_objGS.EqStyle)
            m_EqStyleCurr.Format = "#.0000"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a rate column index to its token column index. Any other column, or an exception,
    ''' leaves the function's default return value of 0.
    ''' </summary>
    Private Function GetTokenCol(ByVal iRateCol As Integer) As Integer

        Try
            If iRateCol = cfgSpdComp.Cols.Item(cSPOT).Index Then
                GetTokenCol = cfgSpdComp.Cols.Item(cSPOTTOKEN).Index
            End If
            If iRateCol = cfgSpdComp.Cols.Item(cNEAR).Index Then
                GetTokenCol = cfgSpdComp.Cols.Item(cNEARTOKEN).Index
            End If
            If iRateCol = cfgSpdComp.Cols.Item(cNEXT).Index Then
                GetTokenCol = cfgSpdComp.Cols.Item(cNEXTTOKEN).Index
            End If
            If iRateCol = cfgSpdComp.Cols.Item(cFAR).Index Then
                GetTokenCol = cfgSpdComp.Cols.Item(cFARTOKEN).Index
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Searches the token columns in the order Spot, Near, Next, Far and returns the row and the
    ''' paired rate column of the first match. It returns {-1, -1} when nothing matches or an error
    ''' occurs. A token found in more than one column, or in more than one row, updates only the
    ''' first cell found.
    ''' </summary>
    Private Function PosnInGrid(ByVal iToken As UInteger) As Integer()
        Dim iRow As Integer
        Try
            iRow = cfgSpdComp.FindRow(Conv2Int(iToken), 0, cfgSpdComp.Cols.Item(cSPOTTOKEN).Index, False)
            If iRow = -1 Then
                iRow = cfgSpdComp.FindRow(Conv2Int(iToken), 0, cfgSpdComp.Cols.Item(cNEARTOKEN).Index, False)
                If iRow = -1 Then
                    iRow = cfgSpdComp.FindRow(Conv2Int(iToken), 0, cfgSpdComp.Cols.Item(cNEXTTOKEN).Index, False)
                    If iRow = -1 Then
                        iRow = cfgSpdComp.FindRow(Conv2Int(iToken), 0, cfgSpdComp.Cols.Item(cFARTOKEN).Index, False)
                        If iRow <> -1 Then
                            Return New Integer() {iRow, cfgSpdComp.Cols.Item(cFAR).Index}
                        End If
                    Else
                        Return New Integer() {iRow, cfgSpdComp.Cols.Item(cNEXT).Index}
                    End If
                Else
                    Return New Integer() {iRow, cfgSpdComp.Cols.Item(cNEAR).Index}
                End If
            Else
                Return New Integer() {iRow, cfgSpdComp.Cols.Item(cSPOT).Index}
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New Integer() {-1, -1}

    End Function

    ''' <summary>
    ''' Compares old and new values to choose a direction style, using the four-decimal variant only
    ''' for the NSECurr segment. For example, old 10.50 and new 10.75 give UpStyle, or m_UpStyleCurr
    ''' for NSECurr.
    ''' </summary>
    Private Function GetCellStyle(ByVal OldValue As Double, ByVal NewValue As Double, Optional ByVal Seg As ExchSegment = ExchSegment.None) As CellStyle

        Dim bCurr As Boolean
        Select Case Seg
            Case ExchSegment.NSECurr : bCurr = True
        End Select

        If NewValue > OldValue Then
            If bCurr Then Return m_UpStyleCurr Else Return m_objGS.UpStyle
        ElseIf NewValue < OldValue Then
            If bCurr Then Return m_DnStyleCurr Else Return m_objGS.DnStyle
        Else
            If bCurr Then Return m_EqStyleCurr Else Return m_objGS.EqStyle
        End If
    End Function

    ''' <summary>
    ''' The user preferences decide which windows a single or double click opens. When both
    ''' preferences match the action, one click opens both the chart and the market depth window.
    ''' </summary>
    Private Sub OpenMD_Chart(ByVal MouseAction As OpenWindowOption, ByVal iRow As Integer, ByVal iCol As Integer)

        Try
            If iRow = -1 Then Exit Sub

            If (MouseAction = OpenWindowOption.Click AndAlso gblPref.OpenChartOn = eOpenOn.SingleClick) OrElse _
             (MouseAction = OpenWindowOption.DoubleClick AndAlso gblPref.OpenChartOn = eOpenOn.DoubleClick) Then
                OpenChart(iRow, iCol)
            End If

            If (MouseAction = OpenWindowOption.Click AndAlso gblPref.OpenMktDepthOn = eOpenOn.SingleClick) OrElse _
             (MouseAction = OpenWindowOption.DoubleClick AndAlso gblPref.OpenMktDepthOn = eOpenOn.DoubleClick) Then
                OpenMarketDepth(iRow, iCol)
            End If

            ' The modifiers are cleared here so that a key held during this click does not affect
            ' a later one.
            m_bAltPressed = False : m_bCtrlPressed = False : m_bShiftPressed = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenMarketDepth(ByVal iRow As Integer, ByVal iCol As Integer)

        Try
            Dim Token As UInteger = 0
            ' A header row gives token 0; otherwise the cell is read as the token directly.
            If iRow >= cfgSpdComp.Rows.Fixed Then Token = CUInt(cfgSpdComp(iRow, iCol))
            ' Only the token is passed; the quote and placement arguments are new, empty values.
            mdlCommon1.OpenMarketDepth(Token, New MktWatch, New Rectangle)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenChart(ByVal iRow As Integer, ByVal iCol As Integer, Optional ByVal ChartPeriod As eChartPeriod = eChartPeriod.IntraDay)

        Try
            Dim Token As UInteger = Conv2UInt(cfgSpdComp(iRow, iCol))
            ' A zero token means the cell has no instrument, because Add2Grid leaves both cells of
            ' a pair empty when the token is 0.
            If Token = 0 Then Exit Sub

            Dim CI As New ChartInfo
            ' The Ctrl flag from the last KeyDown and the row's underlying name go to the chart
            ' module together with the token.
            mdlChart.OpenChart(m_bCtrlPressed, Token, Conv2Str(cfgSpdComp(iRow, cUNDERLYING)), CI, New Rectangle, ChartPeriod, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub Add2Grid(ByVal dt As DataTable)
        Try
            ' A call from another thread is re-invoked on the form's thread with the same table,
            ' and the method then returns.
            If Me.InvokeRequired Then Me.Invoke(New dgAdd2Grid(AddressOf Add2Grid), New Object() {dt}) : Exit Sub

            Dim objR As DataRow
            Dim objGR As C1.Win.C1FlexGrid.Row
            Dim i, iCnt As Integer, iToken As UInteger

            ' The row count is cut back to the fixed rows and then grown, which removes all old
            ' data rows so each call replaces the whole contents. For example, with 1 fixed row
            ' and 5 table rows the count becomes 6 and table row i lands on grid row i+1.
            iCnt = cfgSpdComp.Rows.Fixed
            cfgSpdComp.Rows.Count = iCnt
            cfgSpdComp.Rows.Count = iCnt + dt.Rows.Count

            For i = 0 To dt.Rows.Count - 1
                objR = dt.Rows.Item(i)
                objGR = cfgSpdComp.Rows.Item(i + iCnt)
                iToken = Conv2UInt(objR.Item(cSPOTTOKEN))
                ' A zero token leaves the token and rate cells of that pair empty, so live updates
                ' never match it and charts skip it.
                If iToken <> 0 Then
                    objGR.Item(cSPOTTOKEN) = iToken
                    objGR.Item(cSPOT) = Conv2Sng(objR.Item(cSPOT))
                End If
                iToken = Conv2UInt(objR.Item(cNEARTOKEN))
                If iToken <> 0 Then
                    objGR.Item(cNEARTOKEN) = iToken
                    objGR.Item(cNEAR) = Conv2Sng(objR.Item(cNEAR))
                End If
                iToken = Conv2UInt(objR.Item(cNEXTTOKEN))
                If iToken <> 0 Then
                    objGR.Item(cNEXTTOKEN) = iToken
                    objGR.Item(cNEXT) = Conv2Sng(objR.Item(cNEXT))
                End If
                iToken = Conv2UInt(objR.Item(cFARTOKEN))
                If iToken <> 0 Then
                    objGR.Item(cFARTOKEN) = iToken
                    objGR.Item(cFAR) = Conv2Sng(objR.Item(cFAR))
                End If
                ' The underlying label comes from the table's "Name" column.
                objGR.Item(cUNDERLYING) = objR.Item("Name")
            Next i

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function UpdateMW(ByVal stMW As MktWatch) As Boolean

        Try
            If Me.InvokeRequired Then
                ' Market watch ticks can arrive off the UI thread; the result of the call is
                ' returned to the caller.
                Return CBool(Me.Invoke(New dgUpdateMW(AddressOf UpdateMW), New Object() {stMW}))
            End If

            Dim aiPosn() As Integer = PosnInGrid(stMW.Token)

            ' A token that is not in any token column is ignored.
            If aiPosn(0) <> -1 Then
                UpdateNDisplay(aiPosn(0), aiPosn(1), stMW.LastRate, stMW.Segment)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Sub UpdIndex(ByVal stInd As Index)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdIndex(AddressOf UpdIndex), New Object() {stInd}) : Exit Sub
            Else

                ' An index code plus 199999 gives the token searched in the token columns, so for
                ' example IndexCode 1 matches token 200000.
                Dim aiPosn() As Integer = PosnInGrid(CUInt(CInt(stInd.IndexCode) + 199999))

                If aiPosn(0) <> -1 Then
                    UpdateNDisplay(aiPosn(0), aiPosn(1), stInd.IndexValue, 0)
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A cell that already holds a nonzero value is overwritten and coloured by the direction of
    ''' the change. A zero or empty cell is treated as the first value and goes to Display, so it
    ''' gets no up or down colour. For example, old 0 and new 101.5 goes to Display, while old 101.5
    ''' and new 101.0 gets DnStyle.
    ''' </summary>
    Private Sub UpdateNDisplay(ByVal iRow As Integer, ByVal iCol As Integer, _
        ByVal sngNewValue As Single, ByVal Seg As ExchSegment)

        Try
            Dim sngOldValue As Single = Conv2Sng(cfgSpdComp(iRow, iCol))
            If sngOldValue <> 0 Then
                cfgSpdComp(iRow, iCol) = sngNewValue
                If iCol <> -1 Then cfgSpdComp.SetCellStyle(iRow, iCol, GetCellStyle(sngOldValue, sngNewValue, Seg))
            Else
                Display(iRow, iCol, sngNewValue, Seg)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub Display(ByVal iRow As Integer, ByVal iCol As Integer, ByVal sngNewValue As Single, ByVal Seg As ExchSegment)
        Try
            cfgSpdComp(iRow, iCol) = sngNewValue
            Dim bCurr As Boolean
            Select Case Seg
                Case ExchSegment.NSECurr : bCurr = True
            End Select
            ' Only currency cells get a style here, the four-decimal equal style; other segments
            ' keep the cell's current style.
            If bCurr Then cfgSpdComp.SetCellStyle(iRow, iCol, m_EqStyleCurr)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenMktDepthWnd()
        Try
            If Me.InvokeRequired Then Me.Invoke(New dgOpenMktDepthWnd(AddressOf OpenMktDepthWnd)) : Exit Sub

            ' Works on the current selection, with the selected rate column mapped to its token
            ' column first.
            OpenMarketDepth(cfgSpdComp.Row, GetTokenCol(cfgSpdComp.Col))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenChartWnd(Optional ByVal ChartPeriod As eChartPeriod = eChartPeriod.IntraDay)
        Try
            If Me.InvokeRequired Then Me.Invoke(New dgOpenChartWnd(AddressOf OpenChartWnd), New Object() {ChartPeriod}) : Exit Sub

            ' Same as a click on the selected cell, but the caller chooses the chart period.
            OpenChart(cfgSpdComp.Row, GetTokenCol(cfgSpdComp.Col), ChartPeriod)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
