' Declares the designer half of a bulk order entry form: its WinForms controls, disposal of the
' designer component container, and fixed zero-based column positions for one internal order
' layout and three external order-file layouts. The other half of the partial class must create
' the controls, since none are constructed here. The private fields at the end hold per-form state
' that the other half reads and writes. Handlers declared with Handles clauses on the WithEvents
' controls are attached automatically whenever those fields are assigned.
Imports GalneVex

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBulkOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form release its window handle and child controls even if
        ' disposing the component container throws.
        Try
            ' disposing is False when called from the finalizer, where other managed objects must
            ' not be touched. components stays Nothing when the designer added no non-visual
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs on both paths, so the base class is always disposed exactly once per call.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets other code in the same assembly reach these controls and lets Handles
    ''' clauses bind to their events. Replacing a field at run time moves those handlers to the new
    ''' instance.
    ''' </summary>
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectFile As System.Windows.Forms.Button
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents btnUploadFile As System.Windows.Forms.Button

    Friend WithEvents tlsAddScrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tscSegment As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscBSEScrips As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscSeries As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscNMInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscICEXUnderlying As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscExpiry As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscStrikePrice As System.Windows.Forms.ToolStripComboBox

    Friend WithEvents optBuy As System.Windows.Forms.RadioButton
    Friend WithEvents pnlBS As System.Windows.Forms.Panel
    Friend WithEvents optSell As System.Windows.Forms.RadioButton
    Friend WithEvents chkIOC As System.Windows.Forms.CheckBox
    Friend WithEvents lblValidity As System.Windows.Forms.Label
    Friend WithEvents lblTriggerPrice As System.Windows.Forms.Label
    Friend WithEvents lblLimitPrice As System.Windows.Forms.Label
    Friend WithEvents lblDiscQty As System.Windows.Forms.Label
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents xtbTriggerPrice As xtb.xtb
    Friend WithEvents xtbDiscQty As xtb.xtb
    Friend WithEvents xtbLimitPrice As xtb.xtb
    Friend WithEvents xtbQty As xtb.xtb
    Friend WithEvents cmbTIF As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbClientCode As System.Windows.Forms.ComboBox
    Friend WithEvents lblProCli As System.Windows.Forms.Label
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents cmbProCli As System.Windows.Forms.ComboBox

    Friend WithEvents pnlProd As System.Windows.Forms.Panel
    Friend WithEvents optDelivery As System.Windows.Forms.RadioButton
    Friend WithEvents optIntraDay As System.Windows.Forms.RadioButton

    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnSubmitAll As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents dtpGTD As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblClient As System.Windows.Forms.Label
    ''' <summary>
    ''' A DevExpress GridControl shows its data through a view object, and gdvBulkOrd is the
    ''' GridView that carries the column and row settings for the grid.
    ''' </summary>
    Friend WithEvents grdBulkOrd As DevExpress.XtraGrid.GridControl
    Friend WithEvents gdvBulkOrd As DevExpress.XtraGrid.Views.Grid.GridView

    Private Const cSEGMENT As Int32 = 0
    Private Const cTOKEN As Int32 = 1
    Private Const cSYMBOL As Int32 = 2
    Private Const cSERIES As Int32 = 3
    Private Const cEXPIRY As Int32 = 4
    Private Const cOPTTYPE As Int32 = 5
    Private Const cSTRIKEPRICE As Int32 = 6
    Private Const cBUYSELL As Int32 = 7
    Private Const cQTY As Int32 = 8
    Private Const cDISCQTY As Int32 = 9
    Private Const cPRICE As Int32 = 10
    Private Const cTRIGPR As Int32 = 11
    Private Const cPROCLI As Int32 = 12
    Private Const cCLIENTCODE As Int32 = 13
    Private Const cVALIDITY As Int32 = 14
    Private Const cGT_DT_DAYS As Int32 = 15
    ''' <summary>
    ''' The internal layout runs from 0 to 16, so a row or column set using these indices needs 17
    ''' positions. For example, cQTY = 8 is the ninth column, and cPRODTYPE = 16 is the last.
    ''' </summary>
    Private Const cPRODTYPE As Int32 = 16

    'Constants for columns in Symphoney Order file
    Private Const cREFNO_ONC As Int32 = 0
    Private Const cBKTYPE_ONC As Int32 = 1
    Private Const cBS_ONC As Int32 = 2
    Private Const cSYMBOL_ONC As Int32 = 3
    Private Const cSERIES_ONC As Int32 = 4
    Private Const cINSTRUCTION_ONC As Int32 = 5
    Private Const cGT_DT_DAYS_ONC As Int32 = 6
    Private Const cSPLTERMS_ONC As Int32 = 7
    Private Const cMFQTY_ONC As Int32 = 8
    Private Const cPRICE_ONC As Int32 = 9
    Private Const cTRIGPR_ONC As Int32 = 10
    Private Const cQTY_ONC As Int32 = 11
    Private Const cDQTY_ONC As Int32 = 12
    Private Const cPARTICIPANT_ONC As Int32 = 13
    Private Const cPRO_CLI_ONC As Int32 = 14
    Private Const cCLIENTCODE_ONC As Int32 = 15
    Private Const cREMARKS_ONC As Int32 = 16
    Private Const cORDNUMBER_ONC As Int32 = 17
    Private Const cPRODTYPE_ONC As Int32 = 18
    Private Const cGROUPID_ONC As Int32 = 19
    ''' <summary>
    ''' The highest position is 20, so a split line must have at least 21 fields before cFILLER_ONC
    ''' can be read. These positions do not match the internal layout: symbol is 3 here but cSYMBOL
    ''' is 2, so values must be copied field by field rather than by index.
    ''' </summary>
    Private Const cFILLER_ONC As Int32 = 20

    'Constants for columns in Express Feed Order file
    Private Const cBS_OBC As Int32 = 0
    Private Const cQTY_OBC As Int32 = 1
    Private Const cDQTY_OBC As Int32 = 2
    Private Const cSYMBOL_OBC As Int32 = 3
    Private Const cPRICE_OBC As Int32 = 4
    Private Const cCLIENTID_OBC As Int32 = 5
    Private Const cRETNFLAG_OBC As Int32 = 6
    Private Const cINSTID_OBC As Int32 = 7
    Private Const cORDTYPE_OBC As Int32 = 8
    Private Const cPRODTYPE_OBC As Int32 = 9
    Private Const cREMARKS_OBC As Int32 = 10
    Private Const cGROUPID_OBC As Int32 = 11
    Private Const cTRIGPR_OBC As Int32 = 12
    ''' <summary>
    ''' This layout spans 0 to 13 (14 fields). Buy/sell comes first here but sits at cBUYSELL = 7
    ''' internally, so each field needs its own mapping.
    ''' </summary>
    Private Const cFILLER_OBC As Int32 = 13

    'Constants for columns in ODIN Order file
    Private Const cREFNO_OND As Int32 = 0
    Private Const cOPCL_OND As Int32 = 1
    Private Const cCOVUNCOV_OND As Int32 = 2
    Private Const cBKTYPE_OND As Int32 = 3
    Private Const cMITTYPE_OND As Int32 = 4
    Private Const cBS_OND As Int32 = 5
    Private Const cINSTNAME_OND As Int32 = 6
    Private Const cSYMBOL_OND As Int32 = 7
    Private Const cEXPIRY_OND As Int32 = 8
    Private Const cSTRPR_OND As Int32 = 9
    Private Const cOPTTYPE_OND As Int32 = 10
    Private Const cINSTRUCTION_OND As Int32 = 11
    Private Const cGT_DT_DAYS_OND As Int32 = 12
    Private Const cSPLTERMS_OND As Int32 = 13
    Private Const cMFQTY_OND As Int32 = 14
    Private Const cPRICE_OND As Int32 = 15
    Private Const cTRIGPR_OND As Int32 = 16
    Private Const cQTY_OND As Int32 = 17
    Private Const cDQTY_OND As Int32 = 18
    Private Const cPARTICIPANT_OND As Int32 = 19
    Private Const cPRO_CLI_OND As Int32 = 20
    Private Const cCLIENTCODE_OND As Int32 = 21
    Private Const cREMARKS_OND As Int32 = 22
    Private Const cORDNUMBER_OND As Int32 = 23
    Private Const cCOL_OND As Int32 = 24
    Private Const cPRODTYPE_OND As Int32 = 25
    ''' <summary>
    ''' This layout spans 0 to 26, so a line needs 27 fields. Expiry, strike and option type sit at
    ''' 8, 9 and 10 here but at 4, 6 and 5 internally, so the option fields are reordered when
    ''' mapped.
    ''' </summary>
    Private Const cGROUPID_OND As Int32 = 26

    ''' <summary>
    ''' m_dtOrders is Nothing until assigned, so any use before setup would fail with a null
    ''' reference.
    ''' </summary>
    Private m_RetMsg As RetMsg
    Private m_dtOrders As DataTable
    ''' <summary>
    ''' These start at False, 0 and False, the language defaults, until the other half of the class
    ''' sets them.
    ''' </summary>
    Private m_bEditing As Boolean
    Private m_RowID As Int32
    Private m_bFromCode As Boolean
End Class
