' Declares the designer-managed half of a DevExpress XtraForm used as a report window: the
' WinForms, DevExpress and C1FlexGrid controls it holds, the private state kept between events,
' and a block of named string constants. Controls are declared Friend WithEvents so handlers
' elsewhere in the partial class can attach to them through Handles clauses. The plain Private
' fields carry flags, counters and styles across those handlers. The only behaviour here is
' Dispose, which releases the designer's component container before handing off to the base form.
Option Strict Off
Option Explicit On
Imports GalneVex.Custom

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means that assigning a new instance to any of these fields moves every
    ''' Handles-bound event handler onto the new object automatically, so code that swaps a control
    ''' must go through the field and not a local copy.
    ''' </summary>
    Friend WithEvents cmsFilter As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FilterOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbInstSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTrdDet As System.Windows.Forms.Panel
    Friend WithEvents lblTradDet As System.Windows.Forms.Label
    Friend WithEvents pnlMsgNP As System.Windows.Forms.Panel
    Friend WithEvents lblMsgNP As System.Windows.Forms.Label
    Friend WithEvents pnlMsgTB As System.Windows.Forms.Panel
    Friend WithEvents pnlMsgOB As System.Windows.Forms.Panel
    Friend WithEvents lblMsgTB As System.Windows.Forms.Label
    Friend WithEvents lblMsgOB As System.Windows.Forms.Label
    Friend WithEvents pnlTrdBtns As System.Windows.Forms.Panel
    Friend WithEvents btnTrdModf As System.Windows.Forms.Button
    Friend WithEvents lblClient As System.Windows.Forms.Label
    Friend WithEvents lblMsgSPDOB As System.Windows.Forms.Label
    ''' <summary>
    ''' Spread orders are shown in a C1FlexGrid rather than a DevExpress grid, so styling here uses
    ''' C1 CellStyle objects like the ones kept below.
    ''' </summary>
    Friend WithEvents cfgSpdOrders As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents tmeFrom As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents tmeTo As DevExpress.XtraEditors.TimeEdit
    ''' <summary>
    ''' A CheckedComboBoxEdit lets several segments be ticked at once, so any reader of it must
    ''' handle zero, one or many checked items.
    ''' </summary>
    Friend WithEvents ccbSegment As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents cmbClientCode As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Each of the three context menus gets its own product-change item because a ToolStripItem can
    ''' sit in only one strip at a time, and adding it to a second strip removes it from the first.
    ''' </summary>
    Friend WithEvents cmsOptions_NP As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuChgProd_NP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOptions_T As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuChgProd_T As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOptions_O As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuModify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCancel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuChgProd_O As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSqOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' These TreeViews are not WithEvents, so their events cannot be bound with Handles and would
    ''' need AddHandler, with a matching RemoveHandler if the instance is replaced.
    ''' </summary>
    Private m_tvwAllClients As System.Windows.Forms.TreeView
    Private m_tvwActvClients As System.Windows.Forms.TreeView
    Private m_sCurrTvw As String
    ''' <summary>
    ''' The three C1FlexGrid cell styles are held as fields so the same style objects can be reused
    ''' across cell updates rather than rebuilt.
    ''' </summary>
    Private m_UpStyleCurr As C1.Win.C1FlexGrid.CellStyle
    Private m_DnStyleCurr As C1.Win.C1FlexGrid.CellStyle
    Private m_EqStyleCurr As C1.Win.C1FlexGrid.CellStyle
    ''' <summary>
    ''' Rectangle is a structure, so reading or assigning this field copies the value, and changing
    ''' the copy leaves the stored bounds unchanged.
    ''' </summary>
    Private m_Bounds As System.Drawing.Rectangle
    Private m_bKeyBoard As Boolean
    Private m_bLoading As Boolean
    ''' <summary>
    ''' These counters are Long, which in VB is 64-bit, so sums of large quantities do not overflow
    ''' as a 32-bit Integer would past about 2.1 billion.
    ''' </summary>
    Private m_iBQ As Long
    Private m_iSQ As Long
    Private m_iPBQ As Long
    Private m_iPSQ As Long
    Private m_dblBVal As Double
    Private m_dblSVal As Double
    Private m_bCTRLPressed As Boolean
    ''' <summary>
    ''' The two "all" markers are different strings, "--ALL--" and "ALL", so a comparison must use
    ''' the right constant for the list it checks.
    ''' </summary>
    Private Const cALLOPT As String = "--ALL--"
    Private Const cALLCLIENTS As String = "ALL"
    Private m_bFromCode As Boolean
    ''' <summary>
    ''' UInteger cannot hold a negative number, and its range runs from 0 to 4294967295.
    ''' </summary>
    Private m_iToken As UInteger
    Private m_RepType As eRepType
    ''' <summary>
    ''' Three matching pairs of in-progress and abort flags, one pair per book name; all start as
    ''' False when the form is created.
    ''' </summary>
    Private m_bOrdBkWIP As Boolean
    Private m_bTrdBkWIP As Boolean
    Private m_bNetPosnWIP As Boolean
    Private m_bAbortOrdBk As Boolean
    Private m_bAbortTrdBk As Boolean
    Private m_bAbortNetPosn As Boolean

    ''' <summary>
    ''' Fixed text values collected in one place, so each name is spelt once and a typo becomes a
    ''' compile error instead of a silent mismatch.
    ''' </summary>
    Private Const cClientCode As String = "ClientCode"
    Private Const cSegment As String = "Segment"
    Private Const cToken As String = "Token"
    Private Const cName As String = "Name"
    Private Const cBuySell As String = "BuySell"
    Private Const cLeg1Token As String = "Leg1Token"
    Private Const cLeg1Name As String = "Leg1Name"
    Private Const cLeg1BuySell As String = "Leg1BuySell"
    Private Const cLeg2Token As String = "Leg2Token"
    Private Const cLeg2Name As String = "Leg2Name"
    Private Const cLeg2BuySell As String = "Leg2BuySell"
    Private Const cQty As String = "Qty"
    Private Const cDisclosedQty As String = "DiscQty"
    Private Const cAtMarket As String = "AtMkt"
    Private Const cRate As String = "Rate"
    Private Const cWithSL As String = "WithSL"
    Private Const cTriggerRate As String = "TrgrRate"
    Private Const cSLTriggered As String = "SLTrgrd"
    Private Const cTradedQty As String = "TradedQty"
    Private Const cAvgTradedRate As String = "AvgTradedRate"
    Private Const cBrokerOrderID As String = "BrokerOrderID"
    Private Const cExchangeOrderID As String = "ExchangeOrderID"
    Private Const cExchTime As String = "ExchTime"
    Private Const cStatus As String = "Status"
    Private Const cREASON As String = "Msg"
    Private Const cPendingQty As String = "PendingQty"
    Private Const cExchTradeID As String = "ExchTradeID"
    Private Const cTradeTime As String = "TradeTime"
    Private Const cTT As String = "TT"
    Private Const cPurchPrice As String = "PurchPrice"
    Private Const cPurchValue As String = "PurchValue"
    Private Const cBuyQty As String = "BuyQty"
    Private Const cAvgBuyRate As String = "AvgBuyRate"
    Private Const cBuyValue As String = "BuyValue"
    Private Const cSellQty As String = "SellQty"
    Private Const cAvgSellRate As String = "AvgSellRate"
    Private Const cSellValue As String = "SellValue"
    Private Const cNetQty As String = "NetQty"
    Private Const cTotQty As String = "TotQty"
    Private Const cTotVal As String = "TotVal"
    Private Const cBookedPL As String = "BookedPL"
    Private Const cMtmPL As String = "MTMPL"
    Private Const cCurrRate As String = "CurrentRate"
    Private Const cExerQty As String = "ExerQty"
    Private Const cDExerQty As String = "DExerQty"
    Private Const cNETAVGRate As String = "NetAvgRate"
    Private Const cNETValue As String = "NetValue"
    Private Const cIDNetQty As String = "IDNetQty"
    Private Const cIDNetAvgRate As String = "IDNetAvgRate"
    Private Const cIDNetValue As String = "IDNetValue"
    Private Const cIDBookedPL As String = "IDBookedPL"
    Private Const cIDMTMPL As String = "IDMTMPL"
    Private Const cDescription As String = "Description"
    Private Const cAmount As String = "Amount"
    Private Const cExchangeOrderTime As String = "ExchOrderTime"
    Private Const cOldOrderQty As String = "OldOrderQty"
    Private Const cBSECode As String = "BSECode"
    Private Const cNSECode As String = "NSECode"
    Private Const cbfdQty As String = "bfdQty"
    Private Const cOrdReqCode As String = "OrdReqCode"
    Private Const cLocalOrderID As String = "LocalOrderID"
    Private Const cProdType As String = "ProductType"
    Private Const cPreOpen As String = "PreOpen"
    Private Const cTerminalid As String = "Terminalid"
    Private Const cTimeinForce As String = "TimeinForce"
    Private Const cVALIDITY As String = "Validity"
    Private Const cAPPID As String = "AppID"
    Private Const cSYMBOL As String = "Symbol"
    Private Const cEXPIRY As String = "Expiry"
    Private Const cSTRIKEPRICE As String = "StrikePrice"
    Private Const cINSTTYPE As String = "InstType"

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on the explicit disposing path, since on the
        ' finalizer path they may already be finalized; the Nothing check covers forms whose
        ' designer never created the container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not components existed, so the form's own handle and child
        ' controls are always released.
        MyBase.Dispose(disposing)
    End Sub
End Class
