' Declares the state of the application's main MDI window, a designer-generated partial class
' derived from Form. It holds the menu items, the alert control, a set of System.Timers timers and
' their counters, grid cell styles, tab dock/undock helpers, and constant strings, including the
' pieces of a rich-text document. Every member is a declaration, so the values here are only
' language defaults or compile-time constants.
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Timers
Imports System.IO.File
Imports System.Threading

Imports clsOrderCache = GalneVex.DataStructures.clsOrderCache
Imports ClassLibrary.clsCommonFunctions

Imports clsIndexMaster = GalneVex.DataStructures.Live.clsIndexMaster
Imports clsClientMaster = GalneVex.DataStructures.Masters.Client.clsClientMaster
Imports clsExchangeDetails = GalneVex.DataStructures.Masters.Basic.clsExchangeDetails
Imports clsBranchMaster = GalneVex.DataStructures.Masters.Branch.clsBranchMaster
Imports clsDealerMaster = GalneVex.DataStructures.Masters.Branch.clsDealerMaster
Imports clsAccInfo = GalneVex.DataStructures.Masters.Client.clsAccInfo
Imports clsClientBankDetails = GalneVex.DataStructures.Masters.Client.clsClientBankDetails
Imports ClassLibrary.clsDBLibrary
Imports ClassLibrary.clsGenFunctions.enumExchanges
Imports C1.Win.C1FlexGrid

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Standard designer container for non-visual components. Disposing it disposes everything that
    ''' was added to it.
    ''' </summary>
    Dim components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents, so any procedure whose Handles clause names one of these items is
    ''' attached to its events each time the field is assigned.
    ''' </summary>
    Friend WithEvents mnuAlgo_Arb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_ReloadClients As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWeb_UCX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReports_HAMgnSumm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlgo_Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlgo_TS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlgo_Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlgo_MM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlgo_SS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReports_SpdOrderBook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOE_SPDBuy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOE_SPDSell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlgo_CMM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarket_SpreadMW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWeb_PM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PMStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFundsPayin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFundsPayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstTime As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents mnuWeb_Grievance As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdMargin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBulkOrder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_MpdClients As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkt_MktMvmt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOrderEntry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOE_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOE_BrktBuy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOE_BrktSell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOE_Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuIndicesView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpdComp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHeatMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQryBooks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrdFileBO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOE_Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNotif As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCombRep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResetLimit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBadOrds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdhoc As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DevExpress XtraBars alert control, which shows small pop-up alert windows.
    ''' </summary>
    Friend WithEvents Notif As DevExpress.XtraBars.Alerter.AlertControl

    Private Const cAPPNAME As String = "AppName"
    Private Const cAPPBACKCOLOR As String = "AppBackColor"
    Private Const cCOLORSCHEME As String = "ColorScheme"
    Private Const cNEWSURL As String = "NEWSURL"
    Private Const cResearchURL As String = "ResearchURL"
    Private m_objDefaultData As ClassLibrary.clsPersistValues
    Private Const cSERVERPUBLICIP As String = "SERVERPUBLICIP"
    Private Const cSERVERLOCALIP As String = "SERVERLOCALIP"
    ''' <summary>
    ''' Two-dimensional array declared without bounds, so it stays Nothing until it is assigned or
    ''' ReDim'd. Reading it before then throws.
    ''' </summary>
    Private m_aWebLinkMenu(,) As String
    ''' <summary>
    ''' Hashtable keys and values are typed Object, so anything read back needs a cast. The field is
    ''' Nothing until an instance is created.
    ''' </summary>
    Private m_htChildForms As System.Collections.Hashtable
    Private m_bExit As Boolean
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set. A handler that touches form controls must therefore marshal the call back to the UI
    ''' thread.
    ''' </summary>
    Private objPnlMsgTimer As System.Timers.Timer
    Private objLockTimer As System.Timers.Timer
    Private oUpdTime As System.Timers.Timer
    Private m_DtTimer As System.Timers.Timer
    Private m_styBuyLine As C1.Win.C1FlexGrid.CellStyle
    Private m_stySellLine As C1.Win.C1FlexGrid.CellStyle
    Private m_styTrdConf As C1.Win.C1FlexGrid.CellStyle
    Private m_styM2LLine As C1.Win.C1FlexGrid.CellStyle
    Private m_bCtrlPressed As Boolean
    Private m_objMDIMenu As clsMDIMenu
    Private m_objTDUMsgs As clsTabDockUndock
    Private m_objTDURes As clsTabDockUndock
    Private m_objTDUExchMsgs As clsTabDockUndock
    ''' <summary>
    ''' Same threading rule as the other timers. The blink counter below starts at 0 by default.
    ''' </summary>
    Private m_BlinkTimer As System.Timers.Timer
    Private m_iBlinkCnt As Integer
    Private m_sMsg As String
    Private m_MsgCd As GalneVex.Custom.MessageCodes
    ''' <summary>
    ''' RTF prologue using ANSI code page 1252, default font 0 and language 1033. Its opening brace
    ''' is balanced only by the closing brace in cRTFDOCPOST, so a document built from these parts
    ''' needs both.
    ''' </summary>
    Private Const cRTFHEADER As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033"
    ''' <summary>
    ''' Font table that defines font 0 as Tahoma.
    ''' </summary>
    Private Const cRTFFONT As String = "{\fonttbl{\f0\fnil\fcharset0 Tahoma;}}"
    ''' <summary>
    ''' Colour table: index 0 is the empty automatic entry before the first semicolon, 1 is green
    ''' (0,255,0), 2 red, 3 blue and 4 light grey (225,225,225).
    ''' </summary>
    Private Const cRTFCOLOR As String = "{\colortbl ;\red0\green255\blue0;\red255\green0\blue0;\red0\green0\blue255;\red225\green225\blue225;}"
    ''' <summary>
    ''' \cf1 selects table colour 1 (green), and \fs20 is 20 half-points, which is 10 pt Tahoma.
    ''' </summary>
    Private Const cRTFDOCPRE As String = "\viewkind4\uc1\pard\cf1\f0\fs20"
    ''' <summary>
    ''' \cf0 returns to the automatic colour, and \fs17 sets 8.5 pt. The brace then closes the group
    ''' opened in cRTFHEADER.
    ''' </summary>
    Private Const cRTFDOCPOST As String = "\cf0\fs17}"
    Private Const cTIME As String = "Time"
    Private Const cTYP As String = "Type"
    Private Const cBS As String = "BuySell"
    Private Const cMSG As String = "Msg"
    ''' <summary>
    ''' Integer is 32-bit, so a count past 2,147,483,647 overflows. With integer overflow checks on,
    ''' that raises OverflowException.
    ''' </summary>
    Private m_iNoOfPkts As Integer
    ''' <summary>
    ''' Until assigned, this holds DateTime.MinValue, so any elapsed time measured from it is huge.
    ''' </summary>
    Private m_dtLastRecvTime As System.DateTime
End Class
