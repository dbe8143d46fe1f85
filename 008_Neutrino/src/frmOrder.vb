' Declares the controls and private state of an order-entry Windows Forms window, whose
' designer-generated half is shown here. Dispose releases the designer's component container
' before the base form is disposed. The xtb text boxes, radio buttons, panels, label and check box
' are form fields that other parts of the class wire up and read. The fields under the region hold
' order requests, flags, limits and formatting text shared across the form's methods.
Option Explicit On


Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Threading
Imports GalneVex.Custom
Imports ClassLibrary.Extensions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on the managed pass, and the Nothing check covers a form
        ' whose designer never created one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed on both passes, after the container, so its controls and
        ' handle go last.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class attach to these controls, and assigning a new
    ''' instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents xtbSLPrAbs As xtb.xtb
    Friend WithEvents optSLTicks As System.Windows.Forms.RadioButton
    Friend WithEvents optSLAbs As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSLPr As System.Windows.Forms.Panel
    Friend WithEvents optSLATP As System.Windows.Forms.RadioButton
    Friend WithEvents optSLLTP As System.Windows.Forms.RadioButton
    Friend WithEvents lblSL As System.Windows.Forms.Label
    Friend WithEvents chkTSL As System.Windows.Forms.CheckBox
    Friend WithEvents xtbTSLTicks As xtb.xtb
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents xtbSLPrTicks As xtb.xtb
    Friend WithEvents xtbTPPrTicks As xtb.xtb

#Region "Variables and properties:"

    Private m_bSkipValidation As Boolean
    ''' <summary>
    ''' This is the Windows message number for closing a window.
    ''' </summary>
    Private Const WM_CLOSE As Integer = &H10

    Dim m_OrderPacket As mdlCommon1.OrderPacket
    Private m_OrdReq As GalneVex.Custom.OrderRequest
    Private m_TPOrd As GalneVex.Custom.OrderRequest
    Private m_SLOrd As GalneVex.Custom.OrderRequest
    Private m_OldProdType As GalneVex.Custom.eProdType
    Private m_ReqType As GalneVex.Custom.eRequestType
    Private m_ReqForm As Form
    Private m_bOrderLocked As Boolean
    Private m_Token As UInt32
    Private m_bBlinkConfirmButton As Boolean
    Private m_bCloseAfterPlacingOrder As Boolean
    Private m_iMaxOrdQty As Integer
    Private m_iQtyOnAlert As Integer
    Private m_sRateFormat As String
    Private m_bOCOOrder As Boolean
    Private m_acsClientCodes() As ClassLibrary.clsValDescPair
    Private m_acsAllClientCodes As AutoCompleteStringCollection
    ''' <summary>
    ''' Both are WithEvents, so their events can also be handled with Handles clauses.
    ''' </summary>
    Friend WithEvents m_tooltip As ToolTip
    Friend WithEvents m_ErrProv As ErrorProvider
    Private m_btnBkColor As System.Drawing.Color
    Private m_btnForeColor As System.Drawing.Color
    Private m_sLog As String
    Private m_bDiscQtyChgdByUser As Boolean
    Private m_bODINStyle As Boolean


#End Region


End Class
