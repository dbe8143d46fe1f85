' Holds the designer-generated half of a preferences form. It overrides Dispose to release the
' designer's component container, then declares the form's controls: tab pages, checkboxes, radio
' buttons, labels, panels, text boxes, buttons and a flex grid. The remaining fields hold
' form-level state: dirty flags, two file paths, a GlobalPrefs value, flags for applied changes,
' an idle-time change and skipped validation, plus a Win32 message constant.
#Region "Imports"

Imports System.IO
Imports System.Runtime.InteropServices
Imports CollectionMgmt.clsColMgmt
Imports System.Data.SQLite
Imports FormSettings.clsFormSettings
Imports FormSettings.clsFormSettings.Vars
Imports System.Windows.Forms.Control

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPreferences
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is only created when the designer adds components, so it can be Nothing.
        ' Cleanup runs only on an explicit Dispose (disposing True), not during finalization, when
        ' managed objects may already be gone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not components existed, so the window handle and child
        ' controls are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to each control's events. Friend makes the controls
    ''' reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents tpgRep As System.Windows.Forms.TabPage
    Friend WithEvents chkNPShowWithBOD As System.Windows.Forms.CheckBox
    Friend WithEvents lblPLInNP As System.Windows.Forms.Label
    Friend WithEvents pnlPLInNP As System.Windows.Forms.Panel
    Friend WithEvents optPLWtAvg As System.Windows.Forms.RadioButton
    Friend WithEvents optPLFIFO As System.Windows.Forms.RadioButton
    Friend WithEvents optFetchAll As System.Windows.Forms.RadioButton
    Friend WithEvents lblFetchLogic As System.Windows.Forms.Label
    Friend WithEvents optFetchOne As System.Windows.Forms.RadioButton
    Friend WithEvents pnlFetchLogic As System.Windows.Forms.Panel
    Friend WithEvents optTrdValRs As System.Windows.Forms.RadioButton
    Friend WithEvents lblMktProt As System.Windows.Forms.Label
    Friend WithEvents xtbMktProt As xtb.xtb
    Friend WithEvents pnlDispLogic As System.Windows.Forms.Panel
    Friend WithEvents optDispOne As System.Windows.Forms.RadioButton
    Friend WithEvents optDispAll As System.Windows.Forms.RadioButton
    Friend WithEvents lblDispLogic As System.Windows.Forms.Label
    Friend WithEvents lblOrdConfClr As System.Windows.Forms.Label
    Friend WithEvents pnlOrdConfClr As System.Windows.Forms.Panel
    Friend WithEvents optOrdConfNormal As System.Windows.Forms.RadioButton
    Friend WithEvents optOrdConfGR As System.Windows.Forms.RadioButton
    Friend WithEvents chkCancel As System.Windows.Forms.CheckBox
    Friend WithEvents chkModify As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlaceMkt As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlaceLimit As System.Windows.Forms.CheckBox
    Friend WithEvents lblConf As System.Windows.Forms.Label
    Friend WithEvents lblOnEsc As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optFocusMW As System.Windows.Forms.RadioButton
    Friend WithEvents optCloseOrdWnd As System.Windows.Forms.RadioButton
    Friend WithEvents tpgQtyPref As System.Windows.Forms.TabPage
    Friend WithEvents cfgQtyPref As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chkPLColor As System.Windows.Forms.CheckBox
    Friend WithEvents lblPClr As System.Windows.Forms.Label
    Friend WithEvents txtPClr As System.Windows.Forms.TextBox
    Friend WithEvents btnPClr As System.Windows.Forms.Button
    Friend WithEvents lblLClr As System.Windows.Forms.Label
    Friend WithEvents txtLClr As System.Windows.Forms.TextBox
    Friend WithEvents btnLClr As System.Windows.Forms.Button
    Friend WithEvents chkStatusAsPend As System.Windows.Forms.CheckBox
    Friend WithEvents chkMyOrdersOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddOptOnCtlEnt As System.Windows.Forms.CheckBox

#Region "Global Declarations"

    ''' <summary>
    ''' Starts as Nothing; no instance is created in this part of the class.
    ''' </summary>
    Dim m_objFS As FormSettings.clsFormSettings
    'Variables for Dirty flag for General tab and confirmation tab
    Dim m_bDirty1 As Boolean
    ''' <summary>
    ''' Both dirty flags start as False, so a fresh form counts as unchanged until something sets
    ''' them.
    ''' </summary>
    Dim m_bDirty2 As Boolean

    Dim m_sFile As String 'Preferences text file path
    Dim m_sPrefFile As String

    ''' <summary>
    ''' Starts as the type's default value until assigned.
    ''' </summary>
    Dim m_oldGblPref As mdlCommon1.GlobalPrefs
    Dim m_bChgsApplied As Boolean
    Dim m_bIdleTimeChgd As Boolean
    Dim bSkipValidation As Boolean
#End Region

#Region "Defines"

    ''' <summary>
    ''' &amp;H10 is the standard Win32 WM_CLOSE message number, the one a window receives when asked
    ''' to close.
    ''' </summary>
    Const WM_CLOSE As Integer = &H10

#End Region


End Class
