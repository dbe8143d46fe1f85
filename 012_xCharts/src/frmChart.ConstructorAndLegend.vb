Imports TechStudies.mdlStruct
Imports DrawingObjects
Imports ClassLibrary.mdlCommon

Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes a chart window for one instrument. An empty rect leaves the placement to Windows;
    ''' otherwise the window opens on it. Ticks, period and type are set by the caller afterwards.
    ''' </summary>
    Public Sub New(ByVal sUserID As String, ByVal iToken As UInteger, ByVal rect As Rectangle)
        MyBase.New()

        ' Set before InitializeComponent, whose sizing already raises Resize.
        m_sUserID = sUserID
        m_Ticks = New TickData() {}
        m_Ticks2Plot = New TickData() {}
        IncrTickData = New TickData() {}
        ReDim m_aChTypeInfo(3)
        m_htInds = New Hashtable
        m_DrawObjs = New clsDrawObjColl
        m_StudiesDrawObjs = New clsDrawObjColl
        m_VolDrawObjs = New clsDrawObjColl
        m_objChStgs = New clsChartSettings
        m_dlgSaveFileAs = New SaveFileDialog
        m_ChartLog = New ClassLibrary.clsWriteLog(Application.StartupPath & "\Logs\ChartLog.txt")
        m_iSelInd = -1
        m_iSnapThreshold = 5

        InitializeComponent()

        ' A new token also makes the strategy and the drawing canvas.
        Token = iToken
        If Not rect.IsEmpty Then
            StartPosition = FormStartPosition.Manual
            Bounds = rect
        End If

        ' The group buttons get their menus in Tag before the saved period checks its item.
        CreateIcons()
        AfterFormLoad()
    End Sub

    ''' <summary>
    ''' Writes the legend of the price-chart studies (codes up to 100) along the top of the price
    ''' chart, each "ParamDefn;" in its line colour, and keeps each one's TextRect so that hovering,
    ''' clicking and double-clicking the legend find the study.
    ''' </summary>
    Private Sub DispMABollDet()
        Try
            If m_grChart Is Nothing OrElse m_htInds Is Nothing Then Exit Sub
            Dim sngX As Single = m_Padding.Left
            If LeftAxis.Visible Then sngX += LeftAxis.Width
            Dim htTmp As Hashtable = CType(m_htInds.Clone(), Hashtable)
            For Each objEnt As DictionaryEntry In htTmp
                Dim objInd As Indicator = CType(objEnt.Value, Indicator)
                If objInd.Study <= 100 Then
                    Dim clr As Color = m_ChartColor.ChartText
                    If objInd.DrawInd.HasData Then
                        clr = objInd.DrawInd.LineProp.UpClr
                    ElseIf objInd.DrawInds.HasData AndAlso objInd.DrawInds.LineProp IsNot Nothing AndAlso objInd.DrawInds.LineProp.Length > 0 Then
                        clr = objInd.DrawInds.LineProp(0).UpClr
                    End If
                    Dim sText As String = objInd.ParamDefn & ";"
                    Dim szText As SizeF = m_grChart.MeasureString(sText, Me.Font)
                    objInd.TextRect = New RectangleF(sngX, m_Padding.Top, szText.Width, szText.Height)
                    Using brBack As New SolidBrush(m_ChartColor.ChartBack), brText As New SolidBrush(clr)
                        m_grChart.FillRectangle(brBack, objInd.TextRect)
                        m_grChart.DrawString(sText, Me.Font, brText, objInd.TextRect)
                    End Using
                    m_htInds(objEnt.Key) = objInd
                    sngX += szText.Width
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
