' Routes the main MDI form's market-place, order-entry, notification and report menu and toolbar
' clicks to helper routines, mostly passing the clicked item as sender and an empty Rectangle.
' Handlers shared by several items pick the action by comparing sender with the menu and toolbar
' fields. Single-instance windows are kept in shared fields and rebuilt only when Nothing or
' disposed. Each is then given this form as MDI parent, a manual start position and TopMost before
' being shown. Report windows take an instrument token from the active MDI child, such as the
' selected market watch row, and fall back to 0 when none can be found.
Imports CollectionMgmt.clsCollectionMgmt
Imports ClassLibrary.ISO8601
Imports ClassLibrary.ClsCommonMember
Imports ClassLibrary.clsDepository
Imports ClassLibrary.mdlBusinessLogic
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.mdlDBFunc
Imports ClassLibrary.mdlMessage
Imports ClassLibrary.mdlSessionMgr
Imports ClassClientServer
Imports GalneVex.Custom

Imports System.Data.SqlClient
Imports System.Security.Cryptography

Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns

Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

#Region "Market place menu items"

#Region "Market Place: Market Depth"
    ''' <summary>
    ''' Opens the market depth window; any exception is passed to ErrorLog instead of escaping the
    ''' click event.
    ''' </summary>
    Private Sub mnuMarket_MktDepth_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuMarket_MktDepth.Click
        Try
            OpenMktDepthWnd()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " Open chart window based on last cell user has clicked (or double clicked) "
    ''' <summary>
    ''' Both chart handlers call OpenChartWnd and differ only in the period they pass: DAILY here
    ''' and HISTORIC in the handler below.
    ''' </summary>
    Private Sub mnuMarket_Chart_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuMarket_Chart.Click
        Try
            OpenChartWnd(TechStudies.eChartPeriod.DAILY)

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub


    Private Sub mnuMarket_HistoricalChart_Click(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles mnuMarket_HistoricalChart.Click
        Try
            OpenChartWnd(TechStudies.eChartPeriod.HISTORIC)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Market Place: Market Movement"
    Private Sub mnuMkt_MktMvmt_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuMkt_MktMvmt.Click
        Try
            OpenMktMvmtWnd()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Market Place: Market Activity Report"
    ''' <summary>
    ''' The menu item and the toolbar button share this handler, and the clicked item is passed on
    ''' as sender. Unlike its neighbours it has no Try block, so an exception from
    ''' OpenMarketActWindow is not sent to ErrorLog here.
    ''' </summary>
    Private Sub mnuMarket_MktActRep_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuMarket_MktActRep.Click, tsbMktActRep.Click

        OpenMarketActWindow(sender, New Rectangle())
    End Sub
#End Region

#Region "Market Place: Pivot Watch"
    Private Sub mnuMkt_PivotWatch_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuMkt_PivotWatch.Click

        Try
            ' New Rectangle() has zero location and size; the same empty bounds are passed to each
            ' Open... helper in this file.
            OpenPivotWatch(sender, New Rectangle())
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region

#Region "Market Place: HeatMap"
    Private Sub mnuHeatMap_Click(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles mnuHeatMap.Click

        Try
            OpenHeatMap(sender, New Rectangle())
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region

#Region "Market Place: Event Tracker"
    Private Sub mnuMkt_EventTracker_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuMkt_EventTracker.Click

        Try
            OpenEventTracker(sender, New Rectangle())
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#End Region

#Region "Market Place: Snap Quote"
    ''' <summary>
    ''' The equity snap quote menu item and the snap quote toolbar button both open the cash snap
    ''' quote. The derivative variant below has only its menu item.
    ''' </summary>
    Private Sub mnuSnapQuoteEquity_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuSnapQuoteEquity.Click, tsbSnapQuote.Click
        Try
            OpenSnapQuoteCash(sender, New Rectangle())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuSnapQuoteDeriv_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuSnapQuoteDeriv.Click
        Try
            OpenSnapQuoteDeriv(sender, New Rectangle())
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#End Region

#Region "Market Place: Market Alerts"
    Private Sub mnuMarket_MarketAlerts_Click(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles mnuMarket_MarketAlerts.Click, tsbMktAlerts.Click
        Try
            OpenMarketAlert(sender, New Rectangle())

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Market Place: Indices"
    ''' <summary>
    ''' The main menu item and the cmnuIndices item share this handler. Both open the same indices
    ''' window.
    ''' </summary>
    Private Sub mnuMarket_Indices_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles mnuMarket_Indices.Click, cmnuIndices.Click
        Try
            OpenIndicesWindow(sender, New Rectangle())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuIndicesView_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles mnuIndicesView.Click
        Try
            OpenIndicesViewWnd(sender, New Rectangle())

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Market Place: Market Breadth"
    Private Sub mnuMarket_Breadth_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles mnuMarket_Breadth.Click
        Try
            OpenMktBreadthWindow(sender, New Rectangle())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Market Place:  Group"
    Private Sub mnuMarket_Group_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuMarket_Group.Click
    End Sub
#End Region

#Region "Market Place: Ticker"
    Private Sub mnuMarket_Ticker_Click(ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles mnuMarket_Ticker.Click
        Try
            OpenTicker(sender, New Rectangle())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Open price calculator window "

    ''' <summary>
    ''' The option calculator opens only while its menu item is enabled. When it is disabled, the
    ''' click does nothing.
    ''' </summary>
    Private Sub mnuMarket_OptionCalculator_Click(ByVal sender As System.Object, _
                                                                                   ByVal e As System.EventArgs) _
    Handles mnuMarket_OptionCalculator.Click

        Try

            If mnuMarket_OptionCalculator.Enabled = True Then

                '// Update Key press At to avoid broadcast Form without Data
                g_LastKeyPressAt = GetDate()

                OpenOptCalc(sender, New Rectangle())


            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region

#End Region

#Region "SPAN,Exposure  Margin "
    ''' <summary>
    ''' The key-press time is stamped before the margin window opens, as in the option calculator
    ''' handler.
    ''' </summary>
    Private Sub mnuSPANExpMgn_Click(ByVal sender As System.Object, _
                                                        ByVal e As System.EventArgs) _
    Handles mnuSPANExpMgn.Click
        Try
            '// Update Key press At to avoid broadcast Form without Data
            g_LastKeyPressAt = GetDate()

            OpenContwiseMgn(sender, New Rectangle())

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The selection form is reused while it is still alive. Because a closed modeless form is
    ''' disposed, clicking after a close builds a new one, while clicking while it is open re-shows
    ''' the existing instance.
    ''' </summary>
    Private Sub mnuBkTest_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
    Handles mnuMarket_BkTest.Click
        Try

            If (g_ofrmSelCont Is Nothing OrElse g_ofrmSelCont.IsDisposed) Then
                g_ofrmSelCont = New frmSelCont(New Rectangle())
            End If
            With g_ofrmSelCont
                ' Add entry to hash table
                Add2HT(.Name, sender)
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual

                ' TopMost keeps the form above non-topmost windows while it stays open.
                .TopMost = True
            End With

            ShowForm(g_ofrmSelCont, False)

        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub
#Region " Market Close Statistics "

    Private Sub mnuMktCloseStats_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuMktCloseStats.Click

        Try

            '// Update Key press At to avoid broadcast Form without Data
            g_LastKeyPressAt = GetDate()

            ' The key registered here must stay identical to the Name set on the form below; the
            ' two strings are written separately.
            Add2HT("g_objfrmMktCloseStat", sender)

            ' The same create-only-when-missing rule applies here: the form is recreated only if
            ' it is Nothing or disposed.
            If (g_objfrmMktCloseStat Is Nothing OrElse g_objfrmMktCloseStat.IsDisposed) Then
                g_objfrmMktCloseStat = New frmMktCloseStat(New Rectangle())
            End If
            With g_objfrmMktCloseStat
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual

                .TopMost = True
                .Name = "g_objfrmMktCloseStat"
            End With

            ShowForm(g_objfrmMktCloseStat, False)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region
#Region "Order Entry menu items"

    ''' <summary>
    ''' One handler serves buy, sell and delivery from both menu and toolbar. For example, clicking
    ''' tsbSell while a market watch is active calls OpenOrderForm with that child, eOrderType.SELL,
    ''' an empty rectangle and False. Nothing opens when no MDI child is active, because the active
    ''' child is always passed as the source form.
    ''' </summary>
    Private Sub mnuOE_BuySell_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles mnuOE_Buy.Click, mnuOE_Sell.Click, tsbBuy.Click, tsbSell.Click, _
        mnuOE_DelvryEntry.Click

        Try

            If Not ActiveMdiChild Is Nothing Then
                If sender.Equals(mnuOE_Buy) OrElse sender.Equals(tsbBuy) Then
                    OpenOrderForm(ActiveMdiChild, eOrderType.BUY, New Rectangle(), False)
                ElseIf sender.Equals(mnuOE_Sell) OrElse sender.Equals(tsbSell) Then

                    OpenOrderForm(ActiveMdiChild, eOrderType.SELL, New Rectangle(), False)
                ElseIf sender.Equals(mnuOE_DelvryEntry) Then
                    OpenOrderForm(ActiveMdiChild, eOrderType.Delivery, New Rectangle(), False)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The bracket variant of the buy/sell handler passes True as the last argument to
    ''' OpenOrderForm, where the plain handler passes False.
    ''' </summary>
    Private Sub mnuOE_BrktBuy_Click(ByVal sender As Object, _
   ByVal e As System.EventArgs) Handles mnuOE_BrktBuy.Click, mnuOE_BrktSell.Click
        Try

            If Not ActiveMdiChild Is Nothing Then
                ' Check which menu item is clicked.
                If sender.Equals(mnuOE_BrktBuy) Then
                    ' Open Buy Form
                    OpenOrderForm(ActiveMdiChild, eOrderType.BUY, New Rectangle(), True)
                ElseIf sender.Equals(mnuOE_BrktSell) Then
                    OpenOrderForm(ActiveMdiChild, eOrderType.SELL, New Rectangle(), True)

                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This form is built without a Rectangle, unlike the other single-instance forms in this file.
    ''' </summary>
    Private Sub mnuBulkOrder_Click(ByVal sender As Object, _
ByVal e As System.EventArgs) Handles mnuBulkOrder.Click
        Try
            Add2HT("g_ofrmBulkOrder", sender)
            If (g_ofrmBulkOrder Is Nothing OrElse g_ofrmBulkOrder.IsDisposed) Then
                g_ofrmBulkOrder = New frmBulkOrder()
            End If
            With g_ofrmBulkOrder
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual

                .TopMost = True
                .Name = "g_ofrmBulkOrder"
            End With

            ShowForm(g_ofrmBulkOrder, False)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This click only refreshes g_LastKeyPressAt. The sell handler below does the same.
    ''' </summary>
    Private Sub mnuOE_StopLossBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOE_StopLossBuy.Click
        Try
            ' Update Key press At to avoid broadcast Form without Data
            g_LastKeyPressAt = GetDate()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuOE_StopLossSell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOE_StopLossSell.Click
        Try
            ' Update Key press At to avoid broadcast Form without Data
            g_LastKeyPressAt = GetDate()


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Spread buy maps to eSpdOrdType.BSP and spread sell to SSP. As with plain orders, nothing
    ''' opens when there is no active MDI child.
    ''' </summary>
    Private Sub mnuOE_SPDOE_Click(ByVal sender As Object, _
   ByVal e As System.EventArgs) Handles mnuOE_SPDBuy.Click, mnuOE_SPDSell.Click

        Try
            If Not ActiveMdiChild Is Nothing Then
                If sender.Equals(mnuOE_SPDBuy) Then
                    OpenSPDOrderForm(ActiveMdiChild, eSpdOrdType.BSP, New Rectangle())
                ElseIf sender.Equals(mnuOE_SPDSell) Then
                    OpenSPDOrderForm(ActiveMdiChild, eSpdOrdType.SSP, New Rectangle())
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region
#Region " Open window to handle Notifications "
    Private Sub mnuNotif_Click(ByVal Sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
    Handles mnuNotif.Click
        Try

            OpenNotifForm()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region
#Region "report opening"
    ''' <summary>
    ''' All report items, from menu and toolbar, come through here. Each is mapped to an eRepType
    ''' before ShowReportWindow is called.
    ''' </summary>
    Private Sub mnuReport_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) _
        Handles mnuReports_OrderBook.Click, mnuReports_TradeBook.Click, _
        mnuReports_NetPosition.Click, mnuReports_Exercise.Click, _
        tsbOrderBook.Click, tsbTradeBook.Click, tsbNetPosition.Click, _
        mnuReport_AtAGlance.Click, mnuReports_DealerReport.Click, _
        mnuReports_SpdOrderBook.Click

        Dim oeReportType As eRepType
        Try

            ' When the Reports menu is hidden, the report toolbar buttons do nothing as well.
            If mnuReports.Visible Then
                ' eNONE is the default. mnuReport_AtAGlance matches none of the branches below, so
                ' it reaches ShowReportWindow with eNONE. For example, tsbTradeBook yields
                ' eTRADE_BOOK.
                oeReportType = eRepType.eNONE
                If sender.Equals(mnuReports_OrderBook) OrElse sender.Equals(tsbOrderBook) Then
                    oeReportType = eRepType.eORDER_BOOK
                ElseIf sender.Equals(mnuReports_TradeBook) OrElse sender.Equals(tsbTradeBook) Then
                    oeReportType = eRepType.eTRADE_BOOK
                ElseIf sender.Equals(mnuReports_NetPosition) OrElse sender.Equals(tsbNetPosition) Then
                    oeReportType = eRepType.eNET_POSITION
                ElseIf sender.Equals(mnuReports_Exercise) Then
                    oeReportType = eRepType.eEXERCISE_ENTRIES
                ElseIf sender.Equals(mnuReports_DealerReport) Then
                    oeReportType = eRepType.eDEALER_REPORT
                ElseIf sender.Equals(mnuReports_SpdOrderBook) Then
                    oeReportType = eRepType.eSPD_ORDER_BOOK
                End If
                ShowReportWindow(New Rectangle(), oeReportType)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region
#Region "Show Report Window"
    ''' <summary>
    ''' Finds the token of the instrument the user is working with and opens the report for it. A
    ''' tabbed or standalone market watch gives the selected row's token, and a spread watch does
    ''' the same. A depth or order form gives its own Token. Each successful branch opens the window
    ''' and returns at once; every other case falls through to a call with token 0.
    ''' </summary>
    Private Sub ShowReportWindow(ByVal rect As System.Drawing.Rectangle, _
      Optional ByVal oeRepType As eRepType = eRepType.eNONE)

        Dim objMktWatch As MktWatch
        Dim lngToken As UInteger

        Try
            If Not (ActiveMdiChild Is Nothing) Then
                ' Names are compared in upper case, so differences in casing between child names
                ' do not matter. A child named frmTabs that is not a frmTabsMW passes this test
                ' but then falls through to the token-0 call.
                If (ActiveMdiChild.Name.ToUpper = "frmTabs".ToUpper OrElse ActiveMdiChild.Name.ToUpper = "frmTabsmw".ToUpper) Then
                    If TypeOf ActiveMdiChild Is frmTabsMW Then
                        Dim frmTabs As frmTabsMW
                        frmTabs = DirectCast(ActiveMdiChild, frmTabsMW)
                        ' The first control on the selected tab is the form hosted in that tab.
                        ' Only market watch and spread watch forms are recognised.
                        If TypeOf frmTabs.tabForms.SelectedTab.Controls.Item(0) Is frmMarketWatch Then
                            Dim frmMW As frmMarketWatch
                            frmMW = DirectCast(frmTabs.tabForms.SelectedTab.Controls.Item(0), frmMarketWatch)

                            With frmMW.cfgMarketWatch
                                ' A row index below Rows.Fixed means a header row or no selection.
                                ' For example, with Rows.Fixed = 1 and Row = 0, no token is read
                                ' and the report opens with token 0.
                                If .Row >= .Rows.Fixed Then
                                    lngToken = 0
                                    ' The MktWatch object stored in the row's UserData is
                                    ' preferred. The "Token" cell is read only when that object is
                                    ' missing or its Token is 0. CUInt throws on a blank or
                                    ' non-numeric cell; the exception is logged and no report
                                    ' window opens.
                                    If TypeOf .Rows(.Row).UserData Is MktWatch Then
                                        objMktWatch = .Rows(.Row).UserData
                                        lngToken = objMktWatch.Token
                                    End If

                                    If lngToken = 0 Then lngToken = CUInt(.Rows(.Row).Item("Token"))
                                    OpenReportWindow(rect, lngToken, oeRepType)
                                    Return
                                End If
                            End With

                        ElseIf TypeOf frmTabs.tabForms.SelectedTab.Controls.Item(0) Is frmSpreadMW Then
                            Dim frmSpread As frmSpreadMW
                            frmSpread = DirectCast(frmTabs.tabForms.SelectedTab.Controls.Item(0), frmSpreadMW)

                            With frmSpread.cfgMarketWatch
                                If .Row >= .Rows.Fixed Then
                                    lngToken = 0
                                    If TypeOf .Rows(.Row).UserData Is MktWatch Then
                                        objMktWatch = .Rows(.Row).UserData
                                        lngToken = objMktWatch.Token
                                    End If

                                    ' Spread rows fall back to the "NrMonToken" column rather than
                                    ' "Token".
                                    If lngToken = 0 Then lngToken = CUInt(.Rows(.Row).Item("NrMonToken"))
                                    OpenReportWindow(rect, lngToken, oeRepType)
                                    Return
                                End If
                            End With

                        End If
                    End If
                ElseIf ActiveMdiChild.Name.ToUpper = "frmMarketWatch".ToUpper() Then
                    Dim frmMarketWatch As frmMarketWatch
                    frmMarketWatch = DirectCast(ActiveMdiChild, frmMarketWatch)

                    With frmMarketWatch.cfgMarketWatch
                        If .Row >= .Rows.Fixed Then
                            lngToken = 0
                            If TypeOf .Rows(.Row).UserData Is MktWatch Then
                                objMktWatch = .Rows(.Row).UserData
                                lngToken = objMktWatch.Token
                            End If

                            If lngToken = 0 Then lngToken = CUInt(.Rows(.Row).Item("Token"))
                            OpenReportWindow(rect, lngToken, oeRepType)

                            Return
                        End If
                    End With

                ElseIf TypeOf ActiveMdiChild Is frmMarketDepth Then
                    Dim frmMarketDepth As frmMarketDepth
                    frmMarketDepth = DirectCast(ActiveMdiChild, frmMarketDepth)

                    OpenReportWindow(rect, frmMarketDepth.Token, oeRepType)

                    Return
                ElseIf TypeOf ActiveMdiChild Is frmOrder Then
                    Dim frmOrder As frmOrder
                    frmOrder = DirectCast(ActiveMdiChild, frmOrder)

                    OpenReportWindow(rect, frmOrder.Token, oeRepType)

                    Return
                End If
            End If

            ' This point is reached when there is no active child, the child is of an unrecognised
            ' type, or no data row is selected.
            OpenReportWindow(rect, 0UI, oeRepType)

        Catch objException As Exception
            ErrorLog(objException)
        End Try
    End Sub

#End Region
#Region " Show Client Reports "


    ''' <summary>
    ''' Unlike the other single-instance forms, this one is shown directly without Add2HT, ShowForm
    ''' or TopMost.
    ''' </summary>
    Private Sub mnuClRep_OrdAct_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuClRep_OrdAct.Click
        Try

            If (g_ofrmActvRep Is Nothing OrElse g_ofrmActvRep.IsDisposed) Then
                g_ofrmActvRep = New frmActivityRep(New Rectangle())
            End If

            With g_ofrmActvRep
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .Name = "g_ofrmActvRep"
                ' The form is shown while fully transparent and hidden, then made visible and
                ' opaque. Its first layout therefore happens before it can be seen.
                .Opacity = 0
                .Visible = False
                .Show()
                .Visible = True
                .Opacity = 1
            End With

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


#End Region


End Class
