Imports C1.Win.C1FlexGrid
Imports GalneVex.Custom

Partial Public Module mdlCommon1

#Region " Session-wide objects the files use and no file declared "

    Public g_sAppName As String = "xNeutrino"
    Public g_sAppBackColor As String = String.Empty
    Public g_sSegmentFormat As String = String.Empty
    Public g_sSymbolFormat As String = "L"
    Public g_sTQCode As String = String.Empty

    Public g_clrDARKBLUE As Color = Color.FromArgb(0, 0, 139)
    Public g_clrUSABLERED As Color = Color.FromArgb(220, 20, 60)
    Public g_cCOLOR_CONFIRMATION_MSG As Color = Color.Blue
    Public g_cCOLOR_EXCH_MSG As Color = Color.DarkGreen
    Public g_cCOLOR_SYS_MSG As Color = Color.Maroon
    Public g_cCOLOR_LIVECALLS_MSG As Color = Color.Honeydew
    Public g_cCOLOR_NEWS_MSG As Color = Color.Ivory
    Public g_cCOLOR_RESEARCH_MSG As Color = Color.AliceBlue

    Public g_mbsOKExcl As MsgBoxStyle = MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation
    Public g_mbsYesNoQues As MsgBoxStyle = MsgBoxStyle.YesNo Or MsgBoxStyle.Question

    ''' <summary>Keys that may be chosen as chart or market depth hotkeys in the preferences.</summary>
    Public g_FuncKeysAvlb() As Keys = New Keys() {Keys.F5, Keys.F6, Keys.F7, Keys.F11, Keys.F12}

    ' <summary>The broker's settings and limits, sent by the server at login.</summary>
    Public gBrokerRights As BrokerRights
    Public g_SendPwdMode As eSendPwdMode
    Public g_MktStatus As MarketStatusResponse
    Public g_oClientDet As ClientDetResponseOld
    ''' <summary>Re-broadcast of quotes to a local feed; set only where one is wired.</summary>
    Public g_oBCast As Object

    ' Books, their loaders and logs.
    Public g_objExerciseBook As clsExerciseBook
    Public g_objSpdOrderBook As clsSpdOrderBook
    Public g_objTradeHistoryBook As clsTradeHistoryBook
    Public g_objOrdTrdDB As clsOrdTrdDB
    Public g_objPopOrdBk As clsPopOrdBook
    Public g_objPopTrdBk As clsPopTrdBook
    Public g_objConfs As clsConfs
    Public g_QryOrdBk As clsOrderBook
    Public g_QryTrdBk As clsTradeBook
    ''' <summary>The next query trade book is an order book's trades, for its average rates.</summary>
    Public g_bQryTrdsForOrdBk As Boolean
    Public g_QryNetPosn As clsNetPosn
    Public g_oOrdLog As ClassLibrary.clsWriteLog
    Public g_oTest As ClassLibrary.clsWriteLog
    Public g_objConfMsgs As New List(Of String)
    Public g_objConfMsgsDisp As New List(Of String)
    Public g_oNotifs As New clsNotifs

    ' Clients and dealers.
    Public g_dtClients As DataTable
    Public g_htClients As New Dictionary(Of String, String)
    Public g_htClientDealer As New Hashtable
    Public g_acsAllClientCodes As New ArrayList
    Public g_aClientCodes() As String = New String() {}
    Public g_aDealerCodes() As String = New String() {}
    Public g_aActvClients() As String = New String() {}
    Public g_aActvClientsNew() As ClassLibrary.clsValDescPair = New ClassLibrary.clsValDescPair() {}
    Public g_aMgnSumm() As MgnSumm = New MgnSumm() {}
    Public g_BrokerRightslnks As DataTable

    ' Quotes, ticks and chart data by token; quotes are written by ProcessMW_F on thread-pool threads.
    Public g_MWData As Hashtable = Hashtable.Synchronized(New Hashtable)
    Public g_htTickData As Hashtable = Hashtable.Synchronized(New Hashtable)
    Public g_htLastTick As Hashtable = Hashtable.Synchronized(New Hashtable)
    Public g_htEoDData As Hashtable = Hashtable.Synchronized(New Hashtable)
    Public g_htPP As Hashtable = Hashtable.Synchronized(New Hashtable)
    Public g_htBkTestIDs As New Hashtable
    Public g_bDateRangeInBkTest As Boolean

    Public g_iAlgoID As Integer
    ''' <summary>
    ''' The strategy windows' IDs count up from half the UShort range, the running algos' (AlgoID)
    ''' from 1: an order's StratID names one strategy only.
    ''' </summary>
    Public g_iStratID As Integer = 32767
    ''' <summary>SecondsFrom1980 of the last full book request, and the least seconds between two.</summary>
    Public g_iLastReqTime As Integer
    Public g_iTimeDiffForReq As Integer = 30

#End Region

#Region " Windows kept open once (one instance each) "

    Public g_objFrmLogin As frmLogin
    Public g_objFrmUnlock As frmUnlock
    Public g_objFrmChgPwd As frmChgPwd
    Public g_objFrmChgTransPwd As frmChgPwd
    Public g_objFrmFgtPwd As frmFgtPwd
    Public g_objFrmLoadMasters As frmLoadMasters
    Public g_objVerDet As frmVerDet
    Public g_objhelpKeys As frmHelp
    Public g_objFrmPref As frmPreferences
    Public g_oFrmProg As frmProg
    Public g_oFrmWebLinks As frmTabsWL
    Public g_oFrmIndView As frmIndView
    Public g_objFrmMktBreadth As frmIndView
    Public g_objFrmTicker As frmTicker
    Public g_objFrmSPOTTicker As frmTicker
    Public g_objFrmTickList As frmTickList
    Public g_objFrmFNOSelect As frmFNOSelect
    Public g_objFrmCurrMWPref As frmCurrMWPref
    Public g_objFrmArbWatch As frmArbWatch_old
    Public g_objFrmBrokerLevel As frmBrokerLevel
    Public g_objFrmScripLevel As frmScripLevel
    Public g_objFrmDealerBook As frmGlobalReps
    Public g_objFrmExerBook As frmReport
    Public g_objFrmSPDOrdBook As frmReport
    Public g_objFrmExerOrd As frmExerOrd
    Public g_objFrmMgnSumm As frmMgnSumm
    Public g_objFrmHAMgnSumm As frmMgnSumm
    Public g_objFrmMgnDet As frmMgnDet
    Public g_objfrmContWiseMgn As frmContractWiseMargin
    Public g_objfrmFundPayin As frmFundPayin
    Public g_objfrmMktAct As frmMarketAnal
    Public g_objfrmMktCloseStat As frmMktCloseStat
    Public g_objfrmServer As frmServer
    Public g_ofrmActvRep As frmActivityRep
    Public g_ofrmArb As frmArbWatch
    Public g_ofrmBadOrds As frmBadOrders
    Public g_ofrmBkTestRep As frmBkTestRep
    Public g_ofrmBulkOrder As frmBulkOrder
    Public g_ofrmCMM As frmCMM
    Public g_ofrmCombRep As frmCombinedRep
    Public g_ofrmDelvInt As frmDelvInt
    Public g_ofrmEventTracker As frmEventTracker
    Public g_ofrmMMW As frmMMW
    Public g_ofrmMpdClients As frmMpdClients
    Public g_ofrmOTByEOI As frmOrdTrdByEOI
    Public g_ofrmOptCalc As frmBlackScholes
    Public g_ofrmPW As frmPivotWatch
    Public g_ofrmProdChg As frmProdChg
    Public g_ofrmQryBooks As frmQryBooks
    Public g_ofrmQryOrdBk As frmReport
    Public g_ofrmQryTrdBk As frmReport
    Public g_ofrmQryNetPosn As frmReport
    Public g_ofrmRAlgos As frmRunningAlgos
    Public g_ofrmRepDnldProg As frmRepDnldProg
    Public g_ofrmSelCont As frmSelCont
    Public g_ofrmSpdComp As frmSpdComp
    Public g_ofrmSSW As frmSSW
    Public g_ofrmSW2 As frmSW2
    Public g_ofrmTS As frmTSW
    Public g_ofrmUpdMargin As frmUpdMargin

#End Region

#Region " Row actions of the market and spread watches "

    ' The tick list of a scrip: ticks already received are shown at once; otherwise they are asked for.
    Public Sub OpenTickList(ByVal iToken As UInt32, ByVal sScripName As String)
        If g_objFrmTickList Is Nothing OrElse g_objFrmTickList.IsDisposed Then g_objFrmTickList = New frmTickList(New Rectangle)
        With g_objFrmTickList
            .Token = iToken : .ScripName = sScripName
            .IntraDay = True : .TimeInterval = 0
            .Segment = GetExch(g_objScripMaster.GetSegment(iToken)) & GetExchType(g_objScripMaster.GetSegment(iToken))
            .MdiParent = g_objMDINeutrino : .Show() : .BringToFront()
            If g_htTickData.Contains(iToken) Then .DisplayData(g_htTickData(iToken)) Else RequestTickData(iToken, 0, 0)
        End With
    End Sub

    ' The market alert window, set to the scrip.
    Public Sub OpenMktAlert(ByVal iToken As UInt32)
        If g_objfrmMktAlert Is Nothing OrElse g_objfrmMktAlert.IsDisposed Then g_objfrmMktAlert = New frmMarketAlert(New Rectangle(0, 0, 0, 0))
        With g_objfrmMktAlert
            .MdiParent = g_objMDINeutrino : .StartPosition = FormStartPosition.Manual
            .Name = "g_objfrmMktAlert" : .ScripCode = iToken
            .Show() : .BringToFront()
        End With
    End Sub

    ' Sets a watch grid's options and adds the columns of aCols (name, caption) that its saved layout
    ' lacks: unnamed columns (not the market watch's separator columns) are taken first, then new
    ' ones; those named in aHidden are added hidden.
    Public Sub SetUpWatchGrid(ByVal cfg As C1FlexGrid, ByVal aCols(,) As String, ByVal aHidden() As String)
        Dim iCol As Integer
        Try
            With cfg
                .Redraw = False
                .AllowAddNew = False : .AllowEditing = False : .AllowDelete = False
                .AllowSorting = AllowSortingEnum.SingleColumn
                .AutoSearch = AutoSearchEnum.FromCursor
                .ExtendLastCol = False : .FocusRect = FocusRectEnum.Light : .SelectionMode = SelectionModeEnum.Row
                .ShowCellLabels = True : .ShowCursor = True
                For i As Integer = 0 To aCols.GetUpperBound(0)
                    If .Cols.IndexOf(aCols(i, 0)) <> -1 Then Continue For
                    iCol = -1
                    For j As Integer = .Cols.Fixed To .Cols.Count - 1
                        If String.IsNullOrEmpty(.Cols(j).Name) AndAlso .Cols(j).Caption <> "Separator" Then iCol = j : Exit For
                    Next
                    If iCol = -1 Then iCol = .Cols.Add().Index
                    .Cols(iCol).Name = aCols(i, 0) : .Cols(iCol).Caption = aCols(i, 1)
                    .Cols(iCol).Visible = Array.IndexOf(aHidden, aCols(i, 0)) = -1
                Next
                .Redraw = True
            End With
        Catch ex As Exception
            ErrorLog(ex)
            cfg.Redraw = True
        End Try
    End Sub

#End Region

End Module
