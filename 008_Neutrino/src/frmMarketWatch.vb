' Declares the designer half of the market watch form: its disposal logic, the grid, toolbar,
' picture box, tooltip and menu controls, and the private state the rest of the class works on.
' Fields hold Excel interop objects, keyboard modifier flags, previous row and column positions,
' move and dirty flags, an ordering array and grid cell styles. String constants give the keys
' used to address grid columns, and several pairs of them name the same key. Because the class is
' partial, every member here is shared with the form's other code files.
#Region "Imports Section"

Imports ClassLibrary
Imports TechStudies
Imports FormSettings
Imports DevExpress.XtraBars
Imports GridSettings
Imports System.Text.RegularExpressions
Imports C1.Win.C1FlexGrid
Imports ClientServer
Imports System.ComponentModel

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMarketWatch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Container components are released only on an explicit dispose; on the finalizer path
        ' disposing is False and managed objects are left alone.
        If disposing Then
            ' components stays Nothing when the designer created no container-owned components, so
            ' this guard prevents a null dereference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths so the base Form always gets to release its own window handle and
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind to these controls' events, and
    ''' reassigning a field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents cfgMarketWatch As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlToolbar As System.Windows.Forms.Panel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents picRAF As System.Windows.Forms.PictureBox
    Friend WithEvents picSpace As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuCurrMonFut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tslCoName As System.Windows.Forms.ToolStripLabel

    ''' <summary>
    ''' Excel interop references form an application, workbook and worksheet chain; each is Nothing
    ''' until assigned.
    ''' </summary>
    Private m_xlApp As Microsoft.Office.Interop.Excel.Application
    Private m_xlWB As Microsoft.Office.Interop.Excel.Workbook
    Private m_xlSheet As Microsoft.Office.Interop.Excel.Worksheet
    Private m_sToken1Str As String
    Private m_sToken2Str As String
    Private m_RAFToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Modifier key state is kept in fields so it survives between separate keyboard events.
    ''' </summary>
    Private m_bAltPressed As Boolean
    Private m_bCtrlPressed As Boolean
    Private m_bShiftPressed As Boolean
    Private m_LastKey As System.Windows.Forms.Keys
    Private m_iPrevCol As Integer
    Private m_iPrevRow As Integer
    Private m_bBeginColMove As Boolean
    Private m_bBeginRowMove As Boolean
    Private m_bRowCut4Move As Boolean
    Private m_bRowSelector As Boolean
    Private m_bDirty As Boolean
    Private m_bDirty1 As Boolean
    Private m_bSaveMWDef As Boolean
    Private m_bDefSaved As Boolean
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until a ReDim or an assignment gives it a
    ''' size.
    ''' </summary>
    Private m_aScripOrder() As UInteger
    Private m_iID As Integer
    Private m_UpStyleCurr As C1.Win.C1FlexGrid.CellStyle
    Private m_DnStyleCurr As C1.Win.C1FlexGrid.CellStyle
    Private m_EqStyleCurr As C1.Win.C1FlexGrid.CellStyle
    Private m_AltStyle As C1.Win.C1FlexGrid.CellStyle
    Private m_nmStyle As C1.Win.C1FlexGrid.CellStyle

    Private Const cSEGMENT As String = "Segment"
    Private Const cTOKEN As String = "Token"
    Private Const cSYMBOL As String = "Symbol"
    Private Const cSERIES As String = "Series"
    Private Const cINDICATOR As String = "Indicator"
    Private Const cCATEGORY As String = "Category"
    Private Const cHAIRCUT As String = "HairCut"
    Private Const cBUYQTY As String = "BuyQty"
    Private Const cBUYRATE As String = "BuyRate"
    Private Const cSELLRATE As String = "SellRate"
    Private Const cSELLQTY As String = "SellQty"
    Private Const cLASTRATE As String = "LastRate"
    Private Const cVOLUME As String = "Volume"
    Private Const cTIME As String = "Time"
    Private Const cLTT As String = "LastTrdTime"
    Private Const cLASTQTY As String = "LastQty"
    Private Const cPERC As String = "Perc"
    Private Const cTURNOVER As String = "Turnover"
    Private Const cOPEN As String = "Open"
    Private Const cHIGH As String = "High"
    Private Const cLOW As String = "Low"
    Private Const cPCLOSE As String = "PClose"
    Private Const cWAVGRT As String = "WAvgRt"
    Private Const cTOTBUYQTY As String = "TotBuyQty"
    Private Const cTOTSELLQTY As String = "TotSellQty"
    Private Const cOPENINT As String = "OpenInt"
    Private Const cDELTAOI As String = "DeltaOI"
    Private Const cUPPERCIR As String = "UpperCir"
    Private Const cLOWERCIR As String = "LowerCir"
    Private Const cOIPERCHG As String = "OIPerChg"
    Private Const cEXPIRY As String = "Expiry"
    Private Const cNETCHANGE As String = "NetChange"
    Private Const cGROUP As String = "Group"
    Private Const cSTRIKEPRICE As String = "StrikePrice"
    Private Const cINSTTYPE As String = "InstType"
    Private Const cTENDERPERIOD As String = "TenderPeriod"
    Private Const cISTP As String = "IsTenderPeriod"
    ''' <summary>
    ''' These aliases reuse keys already defined above; for example cPCHG and cPERC are both "Perc",
    ''' so either name addresses the same column.
    ''' </summary>
    Private Const cPCHG As String = "Perc"
    Private Const cNetChg_ As String = "NetChange"
    Private Const cBIDQTY As String = "BuyQty"
    Private Const cBIDRATE As String = "BuyRate"
    Private Const cOFFQTY As String = "SellQty"
    Private Const cOFFRATE As String = "SellRate"
    Private Const cPRCLOSE As String = "PClose"
    Private Const cWAVGRATE As String = "WAvgRt"
    Private Const cTOTQTY As String = "Volume"
    Private Const cVALUE As String = "Turnover"
    Private Const cTotalBidQty As String = "TotBuyQty"
    Private Const cTotalOffQty As String = "TotSellQty"
    Private Const cSeparator As String = "Separator"
    Private Const cMKTTYPE As String = "MktType"
    Private Const cSTKLSTNM As Integer = 0
    Private Const cDIRTY As Integer = 1
    Private Const cTOKENS As Integer = 2
    Private Const cOIHIGH As String = "OIHigh"
    Private Const cOILOW As String = "OILow"

    Private m_sDDEFileName As String
    Private m_FutureChain As Boolean
End Class
