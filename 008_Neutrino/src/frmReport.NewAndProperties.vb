' Sets up a report form that shows net positions, trades, orders, spread orders and an exercise
' book in separate grids, and exposes the state of the currently selected row to callers. The
' constructor links the form and each grid to its own settings object under a fixed grid name and
' the current user ID, and only the net-position grid shows totals. The properties have two kinds:
' plain accessors for report type, token, loading, abort and exit flags, and read-only "Hot"
' values. The "Hot" values read the current row of whichever grid matches RepType, so RepType must
' be set before they are read.
Imports System.Data.SQLite, xCharts, GridSettings, FormSettings, GalneVex, ClassLibrary.mdlCommon, CollectionMgmt.Collections, CollectionMgmt
Imports System.Wrapper.FollowOn.Cls_dbAccess, xtb.clsSqlite, CurrencyMW.Constants, CurrencyMW.Functions, ClassLibrary
Imports System.Wrapper.FollowOn, System.Wrapper.Util, SetValue = xtb.clsSqlite.SetValue, GetValue = xtb.clsSqlite.GetValue
Imports PKInfrastructure

Partial Public Class frmReport
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Constructors "

    ''' <summary>
    ''' InitializeComponent must come first, because every grid and context menu used below is
    ''' created there.
    ''' </summary>
    Sub New(ByVal rect As Rectangle, Optional ByVal sFormName As String = "")
        InitializeComponent()

        m_objFS.ParentForm = Me

        ' An empty name falls back to the form's own Name, so a caller can give this instance a
        ' distinct settings name.
        If sFormName = "" Then
            m_objFS.FormName = Me.Name
        Else
            m_objFS.FormName = sFormName
        End If
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        m_Bounds = rect

        m_objFS.CloseOnEscapeKey = True
        ' An empty size keeps the designer size and applies only the location.
        If Not (rect.Size.IsEmpty) Then
            ' Subtracts the border and caption size so the whole window, not just its client area,
            ' matches rect. For example, a 800x600 rect with a 16x39 frame gives a client size of
            ' 784x561.
            m_objFS.ClientSize = rect.Size - (Me.Size - Me.ClientSize)
        End If

        ' A black broker color scheme switches the form to dark grey with light steel-blue text.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

        m_objGS_NP.ParentForm = Me
        m_objGS_NP.GridName = "NetPosn"
        m_objGS_NP.Grid = cfgNetPosn
        ' Only the net-position grid is given a totals row, which is why HotNetQty has to allow
        ' for a row without trade data.
        m_objGS_NP.ShowTotals = True
        m_objGS_NP.UserId = gblVar.UserID
        m_objGS_NP.ContextMenuStrip = cmsOptions_NP

        m_objGS_T.ParentForm = Me
        m_objGS_T.GridName = "Trades"
        m_objGS_T.Grid = cfgTrades
        m_objGS_T.UserId = gblVar.UserID
        m_objGS_T.ContextMenuStrip = cmsOptions_T

        m_objGS_O.ParentForm = Me
        m_objGS_O.GridName = "Orders"
        m_objGS_O.Grid = cfgOrders
        m_objGS_O.UserId = gblVar.UserID
        m_objGS_O.ContextMenuStrip = cmsOptions_O

        ' The spread-orders and exercise-book grids get no context menu.
        m_objGS_S.ParentForm = Me
        m_objGS_S.GridName = "SPDOrders"
        m_objGS_S.Grid = cfgSpdOrders
        m_objGS_S.UserId = gblVar.UserID

        m_objGS_E.ParentForm = Me
        m_objGS_E.GridName = "ExerBook"
        m_objGS_E.Grid = cfgExerBook
        m_objGS_E.UserId = gblVar.UserID

        ' Only the exercise-book settings object raises the AfterFormLoad hook used by this form.
        AddHandler m_objGS_E.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

#End Region

#Region "Declarations"

    ''' <summary>
    ''' One settings object per grid, each keyed by the GridName given in the constructor.
    ''' </summary>
    Private m_objGS_NP As New clsGridSettings
    Private m_objGS_T As New clsGridSettings
    Private m_objGS_O As New clsGridSettings
    Private m_objGS_E As New clsGridSettings
    Private m_objGS_S As New clsGridSettings 'spread orders
    Private m_objFS As New clsFormSettings

    ''' <summary>
    ''' Every column in aCurrFmtNot2Apply also appears in aCols.
    ''' </summary>
    Dim aCols As String() = {cbfdQty, cPurchValue, cBuyQty, cBuyValue, cSellQty, cSellValue, cNetQty, cIDNetQty, cNETValue, cBookedPL, cMtmPL, cIDNetValue, cIDBookedPL, cIDMTMPL, cTotQty, cTotVal}
    Dim aCurrFmtNot2Apply As String() = {cbfdQty, cBuyQty, cSellQty, cNetQty, cIDNetQty}

    Private m_oCancelAll As New clsCancelAll
    Private m_alTokens As New ArrayList
    Private m_acsClientCodes As New AutoCompleteStringCollection
    Private m_bCloseOnExit As Boolean = False
    Private m_sQryClCd As String = String.Empty

#End Region

#Region "Properties"

    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInt32)
            m_iToken = value
        End Set
    End Property

    Public Property RepType() As Custom.eRepType
        Get
            Return m_RepType
        End Get
        Set(ByVal value As Custom.eRepType)
            m_RepType = value
        End Set
    End Property

    Public Property isLoading() As Boolean
        Get
            Return m_bLoading
        End Get
        Set(ByVal value As Boolean)
            m_bLoading = value
        End Set
    End Property

    Public Property AbortOrdBk() As Boolean
        Get
            Return m_bAbortOrdBk
        End Get
        Set(ByVal value As Boolean)
            m_bAbortOrdBk = value
        End Set
    End Property

    Public Property AbortTrdBk() As Boolean
        Get
            Return m_bAbortTrdBk
        End Get
        Set(ByVal value As Boolean)
            m_bAbortTrdBk = value
        End Set
    End Property

    Public Property AbortNetPosn() As Boolean
        Get
            Return m_bAbortNetPosn
        End Get
        Set(ByVal value As Boolean)
            m_bAbortNetPosn = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the token cell of the current row in the grid matching RepType. For any other report
    ''' type the getter falls through and returns 0.
    ''' </summary>
    Public ReadOnly Property HotToken() As UInt32
        Get
            If m_RepType = eRepType.NetPosition Then
                Return ClassLibrary.mdlCommon.Conv2UInt(cfgNetPosn.Rows(cfgNetPosn.Row).Item(cToken))
            ElseIf m_RepType = eRepType.Orders Then
                Return ClassLibrary.mdlCommon.Conv2UInt(cfgOrders.Rows(cfgOrders.Row).Item(cToken))
            Else

            End If
        End Get
    End Property

    ''' <summary>
    ''' The segment comes from the object stored in the row's UserData: a TradeConf for net
    ''' positions, an OrderRequest for orders. Other report types return the enum's default value.
    ''' </summary>
    Public ReadOnly Property HotSegment() As GalneVex.Custom.ExchSegment
        Get
            If m_RepType = eRepType.NetPosition Then
                Dim objTrdRow As C1.Win.C1FlexGrid.Row = cfgNetPosn.Rows(cfgNetPosn.Row)
                Dim objTrdConf As Custom.TradeConf = CType(objTrdRow.UserData, Custom.TradeConf)
                Return objTrdConf.Segment
            ElseIf m_RepType = eRepType.Orders Then
                Dim objOrd As Custom.OrderRequest = CType(cfgOrders.Rows(cfgOrders.Row).UserData, Custom.OrderRequest)
                Return objOrd.Segment
            Else

            End If
        End Get
    End Property

    Public ReadOnly Property HotNetQty() As Int32
        Get
            If m_RepType = eRepType.NetPosition Then
                Dim cfgNetPosnRow As C1.Win.C1FlexGrid.Row = cfgNetPosn.Rows(cfgNetPosn.Row)
                ' A row with no trade behind it (the totals row) has no position to close.
                If cfgNetPosnRow.UserData Is Nothing Then Return 0
                Dim objTrdConf As Custom.TradeConf = IIf(cfgNetPosnRow.UserData Is Nothing, Nothing, CType(cfgNetPosnRow.UserData, Custom.TradeConf))
                Dim iQty As Int32
                ' The intraday checkbox picks between the intraday net quantity column and the
                ' overall net quantity column.
                If chkIntradayOnly.Checked = True Then
                    iQty = Conv2Int(cfgNetPosnRow.Item(cIDNetQty))
                Else
                    iQty = Conv2Int(cfgNetPosnRow.Item(cNetQty))
                End If
                ' When the segment's quantity preference is false, shares are converted to lots by
                ' dividing by the scrip's market lot. For example, 150 with a lot of 50 gives 3.
                ' CInt rounds halves to even, so 125 with a lot of 50 gives 2.
                If Not gblPref.QtyType(objTrdConf.Segment) Then
                    Dim iMLot As Int32 = g_objScripMaster.GetMarketLot(objTrdConf.Token)
                    iQty = CInt(iQty / iMLot)
                End If
                Return iQty
            Else

            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other Hot properties, this one returns an empty string explicitly for report
    ''' types without a client code column.
    ''' </summary>
    Public ReadOnly Property HotClCd() As String
        Get
            If m_RepType = eRepType.NetPosition Then
                Return ClassLibrary.mdlCommon.Conv2Str(cfgNetPosn.Rows(cfgNetPosn.Row).Item(cClientCode))
            ElseIf m_RepType = eRepType.Orders Then
                Return ClassLibrary.mdlCommon.Conv2Str(cfgOrders.Rows(cfgOrders.Row).Item(cClientCode))
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only the net-position grid supplies a current rate. Other report types return 0.
    ''' </summary>
    Public ReadOnly Property HotLastRate() As Single
        Get
            If m_RepType = eRepType.NetPosition Then
                Return ClassLibrary.mdlCommon.Conv2Sng(cfgNetPosn.Rows(cfgNetPosn.Row).Item(cCurrRate))
            Else

            End If
        End Get
    End Property

    Public Property CloseOnExit() As Boolean
        Get
            Return m_bCloseOnExit
        End Get
        Set(ByVal value As Boolean)
            m_bCloseOnExit = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a client code filter string. Its empty default comes from m_sQryClCd.
    ''' </summary>
    Public Property QryClCd() As String
        Get
            Return m_sQryClCd
        End Get
        Set(ByVal value As String)
            m_sQryClCd = value
        End Set
    End Property

#End Region

End Class
