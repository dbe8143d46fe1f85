' Shows a small read-only window listing the values of the bar under the chart's mouse pointer:
' the date, the price at the pointer, open, high, low, close, weighted average and volume, then
' one row for each indicator line. Callers set DataAtMouse, Indicators and ChartProp, then call
' DispData with a bar index. ChartProp colours are applied in Load, so they must be set before the
' form is shown. DispData counts the rows it will need, sizes the grid, fills the fixed rows, then
' fills the indicator rows and resizes the form to fit.
Option Explicit On

Imports TechStudies
Imports C1.Win.C1FlexGrid

Public Class frmDataWnd
    Private m_DataAtMouse As mdlStruct.DataAtMouse
    Private m_htInds As Hashtable

    Private m_ChartProp As mdlStruct.stColor
    ''' <summary>
    ''' Row indexes of the fixed block. Rows 0 to 8 always come before any indicator rows, which
    ''' start at row 9.
    ''' </summary>
    Private Const cDT As Integer = 0
    Private Const cMOUSEAT As Integer = 1
    Private Const cPRICE As Integer = 2
    Private Const cOPEN As Integer = 3
    Private Const cHIGH As Integer = 4
    Private Const cLOW As Integer = 5
    Private Const cCLOSE As Integer = 6
    Private Const cWAVG As Integer = 7
    Private Const cVOL As Integer = 8
    ''' <summary>
    ''' Load replaces this with "#0.00", so prices appear without thousands separators.
    ''' Moving-average and multi-line values use their own "#,##0.00" format instead.
    ''' </summary>
    Private m_AmtFormat As String = "#,##0.00"
    Public Sub New(ByVal sUserID As String)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        'Add any initialization after the InitializeComponent() call.
        Dim mdiSettings As New FormSettings.clsFormSettings
        With mdiSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = sUserID
        End With
    End Sub

    Public Property DataAtMouse() As mdlStruct.DataAtMouse
        Get
            Return m_DataAtMouse
        End Get
        Set(ByVal Value As mdlStruct.DataAtMouse)
            m_DataAtMouse = Value
        End Set
    End Property


    ''' <summary>
    ''' Each value is read as an mdlCommon.Indicator in DispData. The table is enumerated twice
    ''' there, once to count rows and once to fill them, and both passes must see the same entries
    ''' in the same order.
    ''' </summary>
    Public WriteOnly Property Indicators() As Hashtable
        Set(ByVal Value As Hashtable)
            m_htInds = Value
        End Set
    End Property

    Public WriteOnly Property ChartProp() As mdlStruct.stColor
        Set(ByVal Value As mdlStruct.stColor)
            m_ChartProp = Value
        End Set
    End Property

    Private Sub frmDataWnd_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            With cfgDataWnd
                .AllowMerging = AllowMergingEnum.Spill
                .AllowAddNew = False
                .AllowDelete = False
                .AllowEditing = False
                .AllowSorting = AllowSortingEnum.None
                ' This height of 14 must match the 14 per row that DispData uses to size the form.
                .Rows.DefaultSize = 14
                .Styles.Normal.Border.Width = 0
                .Styles.Normal.BackColor = m_ChartProp.ChartBack
                .Styles.Normal.ForeColor = m_ChartProp.ChartText

                m_AmtFormat = "#0.00"
                DirectCast(.Cols(1), RowCol).Format = m_AmtFormat
            End With
        Catch ex As System.Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgDispData(ByVal iElem As Integer)

    Public Sub DispData(ByVal iElem As Integer)
        Try
            ' Calls from another thread are re-run on the UI thread through Invoke, which waits
            ' until the display has finished.
            If Me.InvokeRequired Then
                Dim d As New dgDispData(AddressOf Me.DispData)
                Me.Invoke(d, New Object() {iElem})
            Else
                cfgDataWnd.Redraw = False
                ' Nine fixed rows, 0 to 8. Volume_By_Price adds one row, a single-line indicator
                ' adds one plus one for its moving average, and a multi-line indicator adds its
                ' line count. For example, 9 + RSI with a moving average (2) + a three-line study
                ' (3) gives 14 rows.
                Dim iRowCount As Integer = 1 + 8
                Dim dictEntryKey As DictionaryEntry
                Dim ind As mdlCommon.Indicator
                Dim dictEntryInd As DictionaryEntry
                For Each dictEntryInd In m_htInds
                    dictEntryKey = dictEntryInd
                    ind = dictEntryKey.Value
                    If ind.Study = mdlBusLogic.eStudies.Volume_By_Price Then
                        iRowCount += 1
                    Else
                        If ind.DrawInd.HasData Then
                            iRowCount += 1
                            If ind.DrawMA.HasData Then
                                iRowCount += 1
                            End If
                        ElseIf ind.DrawInds.HasData Then
                            iRowCount += ind.DrawInds.Lines
                        End If
                    End If
                Next
                ' This count must match the rows written below. Volume_By_Price reserves a row
                ' even when no entry matches, which leaves that row blank.
                cfgDataWnd.Rows.Count = iRowCount

                ' Row 0 holds only the date, and Spill merging lets the text run into the empty
                ' second column.
                cfgDataWnd(cDT, 0) = m_DataAtMouse.Tick.dt.ToString("dd-MMM-yy HH:mm:ss")
                cfgDataWnd(cMOUSEAT, 0) = "Mouse at"
                cfgDataWnd(cMOUSEAT, 1) = m_DataAtMouse.PriceAtPosn.ToString(m_AmtFormat)

                cfgDataWnd(cPRICE, 0) = "Price"
                DisplayRow(cOPEN, "  Open", m_DataAtMouse.Tick.Open.ToString(m_AmtFormat), m_ChartProp.ChartText)
                DisplayRow(cHIGH, "  High", m_DataAtMouse.Tick.High.ToString(m_AmtFormat), m_ChartProp.TickUp)
                DisplayRow(cLOW, "  Low", m_DataAtMouse.Tick.Low.ToString(m_AmtFormat), m_ChartProp.TickDown)
                DisplayRow(cCLOSE, "  Close", m_DataAtMouse.Tick.Close.ToString(m_AmtFormat), m_ChartProp.LTPFore)
                DisplayRow(cWAVG, "  WAvg", m_DataAtMouse.ATP.ToString(m_AmtFormat), m_ChartProp.OAPLine)
                DisplayRow(cVOL, "  Vol", mdlCommon.FormatVol(m_DataAtMouse.Tick.Vol), m_ChartProp.VolUp)

                Dim sStudy As String
                ' Indicator rows follow the fixed block, in the same enumeration order as the
                ' counting loop.
                Dim iRowNumber As Integer = 9
                For Each dictEntryInd In m_htInds
                    dictEntryKey = dictEntryInd
                    ind = dictEntryKey.Value
                    sStudy = ind.ParamDefn
                    If ind.Study = mdlBusLogic.eStudies.Volume_By_Price Then
                        Dim iCol1 As Integer = 1
                        Dim i As Integer
                        ' Row 0 of Data is compared with iElem, starting at column 1. The value
                        ' shown is row 1 of the column just before the first entry greater than
                        ' iElem. For example, with entries 10 and 20 in columns 1 and 2 and iElem
                        ' 15, it shows Data(1, 1).
                        For i = iCol1 To ind.DrawInds.Data.GetUpperBound(1)
                            If iElem < ind.DrawInds.Data(0, i) Then
                                DisplayRow(iRowNumber, sStudy, ind.DrawInds.Data(1, i - 1).ToString(m_AmtFormat), ind.DrawInds.LineProp(0).UpClr)
                                iRowNumber += 1
                                Exit For
                            End If
                        Next

                    Else
                        If ind.DrawInd.HasData Then
                            ' On_Balance_Volume values are formatted as volume, and the other
                            ' single-line studies as amounts.
                            If ind.Study = mdlBusLogic.eStudies.On_Balance_Volume Then
                                DisplayRow(iRowNumber, sStudy, mdlCommon.FormatVol(ind.DrawInd.OBV(iElem)), ind.DrawInd.LineProp.UpClr)
                            Else
                                DisplayRow(iRowNumber, sStudy, ind.DrawInd.Data(iElem).ToString(m_AmtFormat), ind.DrawInd.LineProp.UpClr)
                            End If
                            iRowNumber += 1
                            If ind.DrawMA.HasData Then
                                ' The label comes from the study enum name rather than ParamDefn.
                                DisplayRow(iRowNumber, " " & ind.Study.ToString & "-MovAvg", ind.DrawMA.Data(iElem).ToString("#,##0.00"), ind.DrawMA.LineProp.UpClr)
                                iRowNumber += 1
                            End If
                        ElseIf ind.DrawInds.HasData Then
                            Dim j As Integer
                            For j = 0 To ind.DrawInds.Lines - 1
                                ' Cornsilk is used when there are fewer LineProp entries than
                                ' lines.
                                Dim clr As Color = Color.Cornsilk
                                If ind.DrawInds.LineProp.Length > j Then
                                    clr = ind.DrawInds.LineProp(j).UpClr
                                End If

                                Dim bDI As Boolean = False
                                If sStudy.StartsWith("ADX(") Then
                                    Select Case j
                                        Case 0, 2
                                            bDI = True
                                    End Select
                                End If
                                If bDI Then
                                    DisplayRow(iRowNumber, IIf(j = 0, "DI+", "DI-").ToString, ind.DrawInds.Data(iElem, j).ToString("#,##0.00"), clr)

                                Else
                                    DisplayRow(iRowNumber, ind.ParamDefn & " " & j, ind.DrawInds.Data(iElem, j).ToString("#,##0.00"), clr)
                                End If
                                iRowNumber += 1
                            Next
                        End If
                    End If
                Next
                cfgDataWnd.Redraw = True
                ' The client area is rows × 14, and the border and title height (Height minus
                ' client height) plus 2 pixels is added on top. For example, 14 rows with 30
                ' pixels of frame gives 196 + 32 = 228.
                Me.Height = (iRowCount * 14) + (Me.Height - Me.ClientRectangle.Height + 2)

            End If
        Catch ex As Exception
            ' Redraw is turned back on so that a failure part-way through does not leave the grid
            ' frozen.
            cfgDataWnd.Redraw = True
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Colours both cells of the row through a new cell style, then writes the label and the value.
    ''' Errors are logged here, so DispData carries on with the rows after it.
    ''' </summary>
    Private Sub DisplayRow(ByVal iRow As Integer, ByVal sCol1 As String, ByVal sCol2 As String, ByVal clr As Color)
        Try
            cfgDataWnd.GetCellRange(iRow, 0, iRow, 1).StyleNew.ForeColor = clr
            cfgDataWnd(iRow, 0) = sCol1
            cfgDataWnd(iRow, 1) = sCol2
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub
End Class
