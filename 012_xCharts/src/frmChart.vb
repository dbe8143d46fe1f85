' Holds the chart form's designer-side declarations: a Dispose override that releases the
' components container, the toolbar and context-menu items, and three events that pass buy, sell
' and scrip-change requests out of the form. The rest is private state for the chart: tick and
' plot-point arrays, drawing-object collections, crosshairs, mouse and key flags, the range of
' data points to plot, chart type and period settings, and off-screen bitmaps with their Graphics
' objects.
Imports System.Math
Imports TechStudies
Imports System.ComponentModel
Imports DrawingObjects
Imports GalneVex
Imports C1.Win.C1FlexGrid
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmChart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container exists only when the designer has added components that need
        ' it, so it is checked for Nothing. When disposing is False the call comes from the
        ' finalizer, and managed objects must not be touched then.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases, so the form's own handle and child controls are still
        ' released when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these items WithEvents lets Handles clauses bind to them, and assigning a new
    ''' instance to the field moves those handlers onto it.
    ''' </summary>
    Friend WithEvents tsbDataWnd As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblCrossHairLeftDetails As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsOpt_VolInChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsDrawObj As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmChgForeColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmChgFillColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmJapCndlChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_ChgScrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOpt_Sep1 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Code that holds this form subscribes to these events; the delegate types fix the arguments
    ''' each event passes when it is raised.
    ''' </summary>
    Public Event PlaceBuyOrd As PlaceBuyOrdEventHandler
    Public Event PlaceSellOrd As PlaceSellOrdEventHandler
    Public Event ChangeScrip As ChangeScripEventHandler

    ''' <summary>
    ''' Arrays declared this way start as Nothing, so reading Length or UBound before they are
    ''' assigned throws.
    ''' </summary>
    Private m_Ticks2Plot() As TickData
    Private IncrTickData() As TickData
    Private m_PlotPoints() As PlotPoint

    ''' <summary>
    ''' A Dim field at class level is Private. The three collections match the three crosshairs
    ''' declared below for the main chart, volume and studies areas.
    ''' </summary>
    Dim m_DrawObjs As clsDrawObjColl
    Dim m_StudiesDrawObjs As clsDrawObjColl
    Dim m_VolDrawObjs As clsDrawObjColl

    Private m_bDrawing As Boolean                                   'Flagged when creating a new object
    Private m_bDragging As Boolean                                  'Flagged when moving an object
    Private m_bSizing As Boolean            'Flagged when resizing a selected object
    ''' <summary>
    ''' The four grab-handle flags record which edge of the selected object the mouse hit, so a
    ''' resize can tell which side to move.
    ''' </summary>
    Private m_bLeftGbH As Boolean                                   'Left grabhandle hit flag
    Private m_bRiteGbH As Boolean                                   'Right grabhandle hit flag
    Private m_bTopGbH As Boolean                                    'Top grabhandle hit flag
    Private m_bBotGbH As Boolean                                    'Bottom grabhandle hit flag
    Private m_selObject As clsDrawObject    'Pointer to a selected object
    Private m_topObject As clsDrawObject               'Pointer to an object at a particular click point
    Private m_newObject As clsDrawObject   'Pointer to a new object being created
    Private m_ChartCH As clsCrosshair
    Private m_VolCH As clsCrosshair
    Private m_StudiesCH As clsCrosshair
    Private m_lastPos As PointF                             'Last sizing event mouse co-ordinates
    Private m_curPos As PointF            'Current sizing event mouse co-ordinates

    Private m_SelToolBtn As ToolStripItem
    Private m_ShadowBtns() As ToolStripButton
    Private m_bShiftPressed As Boolean
    Private m_aPerTsms() As ToolStripMenuItem

    Private m_bResizeObj As Boolean                                 'Flagged when selected object has to be resized
    Private m_htInds As Hashtable
    Private m_iSnapThreshold As Integer
    Private m_bIgnorePreOpen As Boolean
    Private m_ChTextRect As RectangleF
    Private m_MouseLoc As Point
    Private m_iSelInd As Integer
    Private m_bLogScale As Boolean

    Private m_sSavedStudiesName As String

    Private m_iTDDataPt As Integer
    Private m_iIDDataPt As Integer
    Private m_sngIDStartPosn As Single
    Private m_ChartInfo As TechStudies.mdlStruct.ChartInfo
    Private m_PivotPts As GalneVex.Custom.PivotWatchDet
    Private m_Data2Plot As Data2Plot
    Private m_PrevData2Plot As Data2Plot
    Private m_ChartColor As stColor

    Private m_sUserID As String

    Private m_iTimeInterval As Integer

    Private m_Padding As Padding    ' Provides sizing of chart drawing area

    Private LeftAxis As XAxisData   ' Left X-Axis
    Private RightAxis As XAxisData  ' Right X-Axis


    ''' <summary>
    ''' These fields hold the first and last plotted items and data points, with a flag for when a
    ''' zoom starts.
    ''' </summary>
    Private m_i2PlotStart As Integer
    Private m_i2PlotEnd As Integer
    Private m_i2PlotStDtPt As Integer
    Private m_i2PlotEnDtPt As Integer
    Private m_bStartZoom As Boolean
    Private m_iStartDataPoint As Integer
    Private m_iEndDataPoint As Integer
    Private m_Ticks() As TickData 'Actual number of ticks available to plot
    Private m_ChartPeriod As eChartPeriod
    Private m_ChartType As eChartType
    Private m_bVolInPriceChart As Boolean
    Private m_bDispJapCandleSticks As Boolean
    Private m_bIndexChart As Boolean
    Private m_bShowStudies As Boolean
    Private m_bShowGridLines As Boolean 'to show or hide horiz grid of main chart
    Private m_iChartID As Integer
    Private m_iToken As UInteger
    Private m_sSymbol As String
    Private m_bDataDownloaded As Boolean
    Private m_TotDataPkts As Integer
    Private m_DataPktRecd As Integer
    Private m_bSaveSettingsOnClose As Boolean
    Private m_bAdvCharts As Boolean
    Private m_aChTypeInfo() As ChartTypeInfo
    Private m_bDrawDateSepLine As Boolean

    ''' <summary>
    ''' A Dim field here is Private, like the other plain fields.
    ''' </summary>
    Dim m_dlgSaveFileAs As SaveFileDialog
    Private m_stBest5 As Best5BO
    Private m_objChStgs As clsChartSettings
    Private m_oFrmChartProp As frmChartProperties

    Private m_bShowCrossHair As Boolean
    Private m_bSptChtMvd As Boolean
    Private m_bSptVolMvd As Boolean
    Private m_bStartDrag As Boolean
    Private m_bLoc As Point
    Private m_iLastGroupedTimeInt As Integer
    Private m_ChartLog As ClassLibrary.clsWriteLog
    Private m_bCtrlPressed As Boolean
    Private m_ChArea As Size

    ''' <summary>
    ''' Bitmaps and Graphics wrap GDI+ resources. As plain fields outside the components container,
    ''' they are not released by the Dispose override above, so code that replaces one must dispose
    ''' the old instance itself.
    ''' </summary>
    Private m_grVol As Graphics
    Private m_grTime As Graphics
    Private m_grStat As Graphics
    Private m_grStudies As Graphics
    Private m_bmpChart As Bitmap
    Private m_bmpVol As Bitmap
    Private m_bmpTime As Bitmap
    Private m_bmpStat As Bitmap
    Private m_bmpStudies As Bitmap


End Class
