' Designer-generated partial form class that declares the controls for a contract-specification
' screen and a few private fields for the form's own state. The controls are paired caption labels
' and value labels, two panels, a button and a tool-strip combo box. Dispose releases the
' designer's component container before the base form tears down its window and controls.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmContractSpec
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose (disposing is True) and only
        ' when a container exists. During finalization they are left alone, because they may
        ' already have been collected.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the form's handle and child controls are released
        ' even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents lets the form's methods attach event handlers through
    ''' Handles clauses. Each field stays Nothing until a control instance is assigned to it.
    ''' </summary>
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents lblPrice_Denominator As System.Windows.Forms.Label
    Friend WithEvents lblMarketLot As System.Windows.Forms.Label
    Friend WithEvents lblPrice_Tick As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents lblCommGrpVal As System.Windows.Forms.Label
    Friend WithEvents lblDelivrblQtyValue As System.Windows.Forms.Label
    Friend WithEvents lblvalSettingCurrency As System.Windows.Forms.Label
    Friend WithEvents lblValDeliveryUnit As System.Windows.Forms.Label
    Friend WithEvents lblValULAsset As System.Windows.Forms.Label
    Friend WithEvents lblvalName As System.Windows.Forms.Label
    Friend WithEvents lblValInformation As System.Windows.Forms.Label
    Friend WithEvents lblValTradingCurrency As System.Windows.Forms.Label
    Friend WithEvents lblContact_EndDtValue As System.Windows.Forms.Label
    Friend WithEvents lblContact_StDtValue As System.Windows.Forms.Label
    Friend WithEvents lblContractStartDate As System.Windows.Forms.Label
    Friend WithEvents lblContactEndDate As System.Windows.Forms.Label
    Friend WithEvents lbldelvrbleUnit As System.Windows.Forms.Label
    Friend WithEvents lbldelivrbleQty As System.Windows.Forms.Label
    Friend WithEvents lblUl_Assets As System.Windows.Forms.Label
    Friend WithEvents lblSettingCurrency As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblInformation As System.Windows.Forms.Label
    Friend WithEvents lblCommGrp As System.Windows.Forms.Label
    Friend WithEvents lblTradeCurrency As System.Windows.Forms.Label
    Friend WithEvents lblValIMSpreadBenefit As System.Windows.Forms.Label
    Friend WithEvents lblValMxOrderValue As System.Windows.Forms.Label
    Friend WithEvents lblValInitSellMgn As System.Windows.Forms.Label
    Friend WithEvents lblValOthrSelMgn As System.Windows.Forms.Label
    Friend WithEvents lblValMxOrderSize As System.Windows.Forms.Label
    Friend WithEvents lblValDPR As System.Windows.Forms.Label
    Friend WithEvents lblValInitBuyMgn As System.Windows.Forms.Label
    Friend WithEvents lblValOthrBuyMgn As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents pnlSpec As System.Windows.Forms.Panel
    Friend WithEvents lblSpec As System.Windows.Forms.Label
    Friend WithEvents pnlNrFrProd As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblFarProductVal As System.Windows.Forms.Label
    Friend WithEvents lblNearProduct As System.Windows.Forms.Label
    Friend WithEvents lblFarProduct As System.Windows.Forms.Label
    Friend WithEvents lblNearProductVal As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolStripComboBox is a tool strip item, not a Control, so it shows on screen only after it
    ''' is added to a ToolStrip.
    ''' </summary>
    Friend WithEvents tscNMInstType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblSepc1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

#Region "Declarations"
    ''' <summary>
    ''' UInt32 holds only non-negative values from 0 to 4294967295, so a negative value cannot be
    ''' stored here.
    ''' </summary>
    Private m_iToken As UInt32
    Private m_sSymbol As String
    Private m_sExchType As String
    Private m_sExch As String
    Private m_iUnderlyingToken As UInt32

    ''' <summary>
    ''' Single keeps about seven significant digits, so a rate such as 12345.678 may be stored only
    ''' approximately.
    ''' </summary>
    Private m_LastRate As Single

    ''' <summary>
    ''' &amp;H10 is 16, the Win32 WM_CLOSE message code. Sending it to a window asks that window to
    ''' close, just as clicking its close box does.
    ''' </summary>
    Private Const WM_CLOSE As Integer = &H10


#End Region

End Class
