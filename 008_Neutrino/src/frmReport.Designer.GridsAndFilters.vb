Partial Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' As Friend WithEvents fields, these controls can be reached from any code in the same
    ''' assembly, and methods with a Handles clause bind to their events. Assigning a new object to
    ''' such a field moves those handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents tvwClients As System.Windows.Forms.TreeView
    ''' <summary>
    ''' A Splitter resizes the docked control next to it when dragged, so which control it resizes
    ''' depends on the code that assigns and docks these fields.
    ''' </summary>
    Friend WithEvents Splitter0 As System.Windows.Forms.Splitter
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents lblOrderStatus As System.Windows.Forms.Label
    Friend WithEvents lblExch As System.Windows.Forms.Label
    Friend WithEvents cmbOrderStatus As System.Windows.Forms.ComboBox
    Friend WithEvents cmbExch As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The xtb.xtb type is used for several input fields in this class, alongside standard ComboBox
    ''' and Label controls.
    ''' </summary>
    Friend WithEvents xtbClientCode As xtb.xtb
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents pnlOrdersButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCancelAll As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents btnRefetch As System.Windows.Forms.Button
    Friend WithEvents chkAllOrders As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllTrades As System.Windows.Forms.CheckBox
    Friend WithEvents pnlNetPosnButtons As System.Windows.Forms.Panel
    Friend WithEvents chkIntradayOnly As System.Windows.Forms.CheckBox
    Friend WithEvents btnExercise As System.Windows.Forms.Button
    Friend WithEvents btnSquareOff As System.Windows.Forms.Button
    ''' <summary>
    ''' All four grids share the C1FlexGrid type, so grid code written against that type can work on
    ''' any of them.
    ''' </summary>
    Friend WithEvents cfgNetPosn As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents cfgTrades As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents cfgOrders As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cfgExerBook As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnChgProd As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenuStrip shows on right click only once it is assigned to a control's
    ''' ContextMenuStrip property. Its two items are declared as separate fields so that their Click
    ''' events can be handled by name.
    ''' </summary>
    Friend WithEvents cmsClients As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuAllClients As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuActiveClients As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlFilt As System.Windows.Forms.Panel
    Friend WithEvents lblSegment As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Each field is Nothing until it is assigned, so using a member of one before initialisation
    ''' throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents xtbDealerCode As xtb.xtb
    Friend WithEvents lblDealerCode As System.Windows.Forms.Label
    Friend WithEvents xtbExcOrderID As xtb.xtb
    Friend WithEvents lblExcOrderID As System.Windows.Forms.Label
    Friend WithEvents lblClientCode1 As System.Windows.Forms.Label
    Friend WithEvents lblProdType As System.Windows.Forms.Label
    Friend WithEvents cmbProdType As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' txtClientCode and xtbClientCode are separate fields of the same xtb.xtb type, so each must
    ''' be read or set on its own.
    ''' </summary>
    Friend WithEvents txtClientCode As xtb.xtb
    Friend WithEvents lblInstSymbol As System.Windows.Forms.Label
    Friend WithEvents lblBuySell As System.Windows.Forms.Label
    Friend WithEvents cmbBuySell As System.Windows.Forms.ComboBox
End Class
