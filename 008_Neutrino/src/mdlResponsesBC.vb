' Decodes broadcast market-data packets with Bytes2Struct and passes each one to the open MDI
' child windows of g_objMDINeutrino and to a few global windows. The packets cover quotes,
' touchlines, depth, best bid/offer, spreads, open interest, indices, breadth, top lists,
' messages, back-test, pivot and end-of-day downloads. The quote and touchline handlers OR
' together each window's update result, seeded by the net position, to learn whether anything
' still uses the token, and call RequestStopBCastData when nothing does. Multi-packet downloads
' are gathered in Static lists or in the per-token tables m_htBT and m_htEoD until a packet flags
' completion; they are then flattened, handed over in one go, and the buffer is cleared for the
' next download. Quotes also feed the shared caches g_MWData, g_htTickData, g_htLastTick and
' g_htPP that the range algos read, and the handlers that draw the pivot window or end-of-day
' charts first re-invoke themselves on the MDI window's thread.
Imports GalneVex
Imports System.Collections
Imports System.Windows.Forms
Imports ClassLibrary.mdlCommon
Imports System.Drawing
Imports TechStudies.mdlStruct
Imports ClientServer.mdlCommon
Partial Module mdlResponsesBC
    ''' <summary>
    ''' Log file in the application's startup folder; ProcessMW_F appends one timestamped line
    ''' (HH:mm:ss.fff, token and symbol) each time a quote reaches a heat map window.
    ''' </summary>
    Public g_HMLog As New ClassLibrary.clsWriteLog(Application.StartupPath & "\HMLog.txt")
    ''' <summary>
    ''' Latest ADST record per ADSName, written by ProcessADS: a new name is added and a known one
    ''' is overwritten, so the table holds one entry per name.
    ''' </summary>
    Public g_htADST As New Hashtable
    ''' <summary>
    ''' Back-test download buffer, mapping a token to an ArrayList of the TickDataResponse packets
    ''' received so far. ProcessBackTest and ProcessBkTestOnEoD both fill it and remove the token's
    ''' entry once its last packet arrives; the list's Count is the packets-received figure shown as
    ''' progress.
    ''' </summary>
    Private m_htBT As New Hashtable
    ''' <summary>
    ''' End-of-day download buffer, mapping a token to an ArrayList of EODResponse packets, kept by
    ''' ProcessEoD in the same add-then-remove-on-complete way as m_htBT.
    ''' </summary>
    Private m_htEoD As New Hashtable
    ''' <summary>
    ''' Takes one raw market-watch packet as an Object state and offers the decoded quote to the net
    ''' position and to each interested child window. The combined answer decides whether the
    ''' token's broadcast is still needed: if it is, the quote goes into the tick series and the
    ''' g_MWData cache; if not, the feed is stopped and the token's cached data is dropped. Algos
    ''' registered for the token are then run against its tick series.
    ''' </summary>
    Sub ProcessMW_F(ByVal state As Object)
        Dim MW As New MktWatch, ResponseBytes() As Byte, frm As Form
        Dim frmSW As frmSW2
        Dim frmTSW As frmTSW
        Dim frmMMW As frmMMW
        Dim frmSSW As frmSSW
        Dim FrmAlgoW As frmArbWatch
        Dim FrmMW As frmMarketWatch
        Dim frmSpdMW As frmSpreadMW
        Dim frmSpdComp As frmSpdComp
        Dim frmHM As frmHeatMap
        Dim frmCurrMW As frmCurrMW
        Dim frmMktDepth As frmMarketDepth
        Dim objFrmChart As xCharts.frmChart
        Dim stCD As TickData
        ' Becomes True once any consumer reports that it uses this token; it is never reset within
        ' a call, so a single True answer is enough to keep the feed.
        Dim MwDataSent As Boolean = False
        Dim objSnapQuote As frmSnapQuote
        Dim objTickList As frmTickList
        Dim objMarketAlert As frmMarketAlert
        Dim objFrmBlackScholes As frmBlackScholes
        Dim objfrmMarketAct As frmMarketAnal
        Dim objSglSymAnal As frmTicker
        Dim objPortfolio As frmHoldings
        Dim objSecInfo As frmSecInfo

        Try
            ' Anything other than a Byte array makes this cast throw; the Catch below logs it and
            ' the packet is dropped.
            ResponseBytes = CType(state, Byte())
            ' The fresh instance only supplies the type for Bytes2Struct, whose boxed MktWatch
            ' result replaces it.
            MW = New MktWatch

            MW = CType(Bytes2Struct(ResponseBytes, MW.GetType), MktWatch)
            ' The status bar shows the packet's own time, not the local clock.
            g_objMDINeutrino.ShowPktRecvTime(MW.Time)

            ' The net position's answer seeds the flag, so an open position alone keeps the
            ' token's feed alive even when no window shows it.
            MwDataSent = g_objNetPosn.UpdateCurrRate(MW)

            ' Some window kinds are matched by type and others by Name, with Name tests comparing
            ' upper-cased strings so that case is ignored. Only the first matching ElseIf branch
            ' runs for a window, so branch order decides which handler gets a window that would
            ' pass more than one test.
            For Each frm In g_objMDINeutrino.MdiChildren
                If TypeOf frm Is frmSW2 Then
                    frmSW = CType(frm, frmSW2)
                    ' The window's call sits left of OrElse so it always runs; with MwDataSent
                    ' first, OrElse would short-circuit and windows later in the loop would miss
                    ' the quote once one window had claimed it.
                    If frmSW.ProcMW(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmTSW Then
                    frmTSW = CType(frm, frmTSW)
                    If frmTSW.ProcMW(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmMMW Then
                    frmMMW = CType(frm, frmMMW)
                    If frmMMW.ProcMW(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmSSW Then
                    frmSSW = CType(frm, frmSSW)
                    If frmSSW.ProcMW(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmArbWatch Then
                    FrmAlgoW = CType(frm, frmArbWatch)
                    If FrmAlgoW.ProcessMW(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "frmMarketWatch".ToUpper Then
                    ' Name-matched branches cast without a type check, so a window with that Name
                    ' must be of the cast type; any other type throws, is logged in the Catch, and
                    ' ends processing of this packet.
                    FrmMW = CType(frm, frmMarketWatch)
                    If FrmMW.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmSpreadMW Then
                    frmSpdMW = CType(frm, frmSpreadMW)
                    If frmSpdMW.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmSpdComp Then
                    frmSpdComp = CType(frm, frmSpdComp)
                    If frmSpdComp.UpdateMW(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmHeatMap Then
                    frmHM = CType(frm, frmHeatMap)
                    ' The line is logged before the heat map processes the quote, so receipt is
                    ' recorded even when UpdateMW throws.
                    g_HMLog.Add(Now.ToString("HH:mm:ss.fff") & _
                     ",MW Recd for " & MW.Token & "-" & g_objScripMaster.GetSymbol(MW.Token, "L"))
                    If frmHM.UpdateMW(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "g_objFrmCurrMW".ToUpper Then
                    frmCurrMW = CType(frm, frmCurrMW)
                    If frmCurrMW.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True

                ElseIf TypeOf frm Is frmMarketDepth Then
                    frmMktDepth = CType(frm, frmMarketDepth)
                    If frmMktDepth.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "frmChart".ToUpper Then
                    ' The chart gets the quote as one TickData point: session open, high and low,
                    ' last rate as close and last traded quantity as volume, with the average rate
                    ' passed separately to UpdateTickNew.
                    stCD = New TickData
                    ' When the raw _Time is 0 the point is stamped with GetDate() instead of the
                    ' packet time.
                    If MW._Time = 0 Then stCD.dt = GetDate() Else stCD.dt = MW.Time
                    stCD.Open = MW.OpenRate
                    stCD.High = MW.High
                    stCD.Low = MW.Low
                    stCD.Close = MW.LastRate
                    stCD.Vol = MW.LastQty
                    stCD.Interval = "0"
                    objFrmChart = CType(frm, xCharts.frmChart)
                    If objFrmChart.UpdateTickNew(MW.Token, stCD, MW.AvgRate) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "g_objfrmSnapQuoteD".ToUpper OrElse frm.Name.ToUpper = "g_objfrmSnapQuoteC".ToUpper Then
                    objSnapQuote = CType(frm, frmSnapQuote)
                    If objSnapQuote.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "frmTickList".ToUpper Then
                    ' An xCharts tick listing can carry the Name frmTickList but is a different
                    ' type; it is left out, and only the frmTickList type gets the quote.
                    If TypeOf frm Is xCharts.frmTickListing Then

                    Else
                        objTickList = CType(frm, frmTickList)
                        If objTickList.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                    End If
                ElseIf frm.Name.ToUpper = "g_objfrmMktAlert".ToUpper Then
                    objMarketAlert = CType(frm, frmMarketAlert)
                    ' The alert check runs through the global g_objfrmMktAlert, and its answer
                    ' counts toward keeping the feed like the other windows.
                    If g_objfrmMktAlert.ChkAlert(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "frmBlackScholes".ToUpper Then
                    objFrmBlackScholes = CType(frm, frmBlackScholes)
                    If objFrmBlackScholes.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "g_objfrmMarketAct".ToUpper Then
                    objfrmMarketAct = CType(frm, frmMarketAnal)
                    ' The market activity window is updated, but its result is not counted, so it
                    ' alone does not keep the token's feed.
                    objfrmMarketAct.ProcessMW_F(MW)
                ElseIf frm.Name.ToUpper = "frmSingleMrkAnalysis".ToUpper Then
                    ' Single-market analysis windows get nothing from this handler; the jump goes
                    ' straight to the next child.
                    GoTo NextMW
                ElseIf frm.Name.ToUpper = "g_objFrmTicker".ToUpper Then
                    objSglSymAnal = CType(frm, frmTicker)
                    If objSglSymAnal.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper() = "FRMHOLDINGS".ToUpper Then
                    objPortfolio = CType(frm, frmHoldings)
                    If objPortfolio.ProcessMW(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmSecInfo Then
                    objSecInfo = CType(frm, frmSecInfo)
                    ' The security info window takes only the last rate and does not count toward
                    ' keeping the feed.
                    objSecInfo.UpdLastRate(MW.LastRate)
                ElseIf frm.Name.ToUpper = "frmTabs".ToUpper Then
                    ' A window named frmTabs can be either a chart tab set or a market watch tab
                    ' set; the type test decides which kind of page it holds.
                    If TypeOf frm Is frmTabsCH Then
                        Dim objFrmTabs As frmTabsCH
                        Dim frmChart As xCharts.frmChart
                        Dim stData As TickData
                        objFrmTabs = CType(frm, frmTabsCH)
                        For Each TP As TabPage In objFrmTabs.tabForms.TabPages
                            ' Each page of a chart tab set is expected to host an xCharts.frmChart
                            ' as its first control, and only the chart whose Token matches the
                            ' quote gets the tick.
                            frmChart = CType(TP.Controls(0), xCharts.frmChart)
                            If frmChart.Token = MW.Token Then
                                stData = New TickData
                                stData.dt = MW.Time
                                stData.Open = MW.OpenRate
                                stData.High = MW.High
                                stData.Low = MW.Low
                                stData.Close = MW.LastRate
                                stData.Vol = MW.LastQty
                                stData.Interval = "0"
                                If frmChart.UpdateTickNew(MW.Token, stData, MW.AvgRate) = True OrElse MwDataSent = True Then MwDataSent = True
                            End If
                        Next

                    ElseIf TypeOf frm Is frmTabsMW Then
                        Dim objFrmTabs As frmTabsMW

                        Dim objFrmMW As frmMarketWatch
                        Dim objFrmSpdMW As frmSpreadMW
                        objFrmTabs = CType(frm, frmTabsMW)
                        For Each TP As TabPage In objFrmTabs.tabForms.TabPages
                            ' A page may hold a plain or a spread market watch; pages whose first
                            ' control is anything else are passed over.
                            If TypeOf TP.Controls(0) Is frmMarketWatch Then
                                objFrmMW = CType(TP.Controls(0), frmMarketWatch)
                                If objFrmMW.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                            ElseIf TypeOf TP.Controls(0) Is frmSpreadMW Then
                                objFrmSpdMW = CType(TP.Controls(0), frmSpreadMW)
                                If objFrmSpdMW.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                            End If
                        Next
                    End If

                ElseIf frm.Name.ToUpper = "frmTabsMW".ToUpper Then
                    Dim objFrmTabs As frmTabsMW

                    Dim objFrmMW As frmMarketWatch
                    Dim objFrmSpdMW As frmSpreadMW
                    objFrmTabs = CType(frm, frmTabsMW)
                    For Each TP As TabPage In objFrmTabs.tabForms.TabPages
                        If TypeOf TP.Controls(0) Is frmMarketWatch Then
                            objFrmMW = CType(TP.Controls(0), frmMarketWatch)
                            If objFrmMW.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                        ElseIf TypeOf TP.Controls(0) Is frmSpreadMW Then
                            objFrmSpdMW = CType(TP.Controls(0), frmSpreadMW)
                            If objFrmSpdMW.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                        End If
                    Next

                ElseIf TypeOf frm Is clsTabDockUndock.frmTP Then
                    ' A watch page undocked from its tab window floats in a frmTP of its own.
                    For Each ctl As Control In frm.Controls
                        ' Every market watch or spread watch control in the floating window is
                        ' offered the quote, not just the first control.
                        If TypeOf ctl Is frmMarketWatch Then
                            If CType(ctl, frmMarketWatch).ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                        ElseIf TypeOf ctl Is frmSpreadMW Then
                            If CType(ctl, frmSpreadMW).ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True
                        End If
                    Next

                ElseIf frm.Name.ToUpper = "frmTabsCH".ToUpper Then
                    Dim objFrmTabs As frmTabsCH
                    objFrmTabs = CType(frm, frmTabsCH)
                    For Each TP As TabPage In objFrmTabs.tabForms.TabPages
                        Dim frm1 As Form
                        frm1 = CType(TP.Controls(0), Form)
                    Next

                ElseIf frm.Name.ToUpper = "frmTabsWL".ToUpper Then
                    Dim objFrmTabs As frmTabsWL
                    objFrmTabs = CType(frm, frmTabsWL)
                    For Each TP As TabPage In objFrmTabs.tabForms.TabPages
                        Dim frm1 As Form
                        frm1 = CType(TP.Controls(0), Form)
                    Next

                ElseIf frm.Name.ToUpper = "frmContractSpec".ToUpper Then
                    Dim ObjfrmCont As frmContractSpec
                    ObjfrmCont = CType(frm, frmContractSpec)
                    If ObjfrmCont.ProcessMW_F(MW) = True OrElse MwDataSent = True Then MwDataSent = True

                End If
' Target of the GoTo that skips single-market analysis windows.
NextMW:
            Next

            ' A range algo trading this token keeps its feed and its tick data alive even with no
            ' window open; without this, the Else branch below would stop the broadcast and drop
            ' the token from g_htTickData.
            If g_objRngAlgos.HasAlgoForToken(MW.Token) = True Then MwDataSent = True

            ' A pivot watch entry for the token also keeps the feed; its LastRate is refreshed
            ' from the quote and written back before the pivot window, if still open, redraws that
            ' entry.
            If g_htPP.Contains(MW.Token) = True Then
                MwDataSent = True
                Dim objPW As PivotWatchDet
                objPW = CType(g_htPP(MW.Token), PivotWatchDet)
                objPW.LastRate = MW.LastRate
                g_htPP(MW.Token) = objPW
                If g_ofrmPW Is Nothing = False AndAlso g_ofrmPW.IsDisposed = False Then g_ofrmPW.DispData(objPW, -1)

            End If

            ' The tick is added before the algo loop below, so the strategies see the current
            ' quote as the latest tick.
            If MwDataSent = True Then
                'Add to Tick data
                AddMW2TickData(MW)
                ' Quotes are processed on pool threads, so the cache is written by one at a time.
                SyncLock g_MWData
                    ' g_MWData keeps only the latest quote per token: an existing entry is
                    ' overwritten and a new token is added.
                    If g_MWData.ContainsKey(MW.Token) = True Then
                        g_MWData.Item(MW.Token) = MW
                    Else
                        g_MWData.Add(MW.Token, MW)
                    End If
                End SyncLock
            Else
                ' Nothing uses this token any more, so the server is asked to stop sending it, and
                ' the token's tick list and cached quote are removed.
                RequestStopBCastData(MW.Token)

                ' Removing the list here also stops AddMW2TickData from appending for the token,
                ' because it appends only to a list that already exists.
                If g_htTickData.Contains(MW.Token) = True Then g_htTickData.Remove(MW.Token)
                If g_MWData.ContainsKey(MW.Token) = True Then g_MWData.Remove(MW.Token)
            End If

            ' One CheckStrat call is made per algo ID registered for the token; each call gets its
            ' own snapshot array plus the token's g_htPP entry, which is Nothing when the token
            ' has no pivot row.
            Dim iAlgoIDs() As UShort = g_objRngAlgos.AlgoIDs(MW.Token)
            For i As Integer = 0 To iAlgoIDs.Length - 1
                ' Without a tick list for the token the algos are not run for this quote; this
                ' module only appends to existing lists and never creates one.
                If g_htTickData.Contains(MW.Token) = True Then
                    Dim al As ArrayList = CType(g_htTickData(MW.Token), ArrayList)
                    Dim stChartData() As TechStudies.mdlStruct.TickData
                    ' Quotes of the token come in on pool threads too: no tick is added mid-copy.
                    SyncLock al
                        stChartData = TickData2ChartData(al)
                    End SyncLock
                    ' CheckStrat works on the copy outside the lock, so a slow strategy does not
                    ' hold up other pool threads that append to the same list.
                    g_objRngAlgos.Item(iAlgoIDs(i)).CheckStrat(MW.Token, stChartData, g_htPP(MW.Token))
                End If
            Next

        Catch ex As Exception
            ' Any failure, such as a bad cast or a window call that throws, ends this packet:
            ' later windows in the loop and the cache update are skipped for it.
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Turns a quote into a Tick_Data record and appends it to the token's tick list, but only when
    ''' g_htTickData already holds a list for the token; the record becomes the token's g_htLastTick
    ''' entry whether or not a list exists. Open and Close both take the last rate, so each record
    ''' is a single-price tick, while High and Low carry the session range from the quote.
    ''' </summary>
    Private Sub AddMW2TickData(ByVal stMW As MktWatch)
        Dim stT As Tick_Data, al As ArrayList
        Try

            stT = New Tick_Data
            stT.Segment = stMW.Segment
            stT.Open = stMW.LastRate
            stT.Close = stMW.LastRate
            stT.LastQty = stMW.LastQty
            stT._LastTime = stMW._Time
            stT.TotalQty = stMW.TotalQty
            stT.ATP = stMW.AvgRate
            stT.High = stMW.High
            stT.Low = stMW.Low
            stT.Interval = "0"
            If g_htTickData.Contains(stMW.Token) = True Then
                al = CType(g_htTickData(stMW.Token), ArrayList)
                ' Locked because ProcessMW_F copies this same list under its lock for the algos,
                ' while other pool threads may be adding to it.
                SyncLock al
                    al.Add(stT)
                End SyncLock
                g_htTickData(stMW.Token) = al
            End If
            ' The indexer adds or replaces under the table's own lock: two pool threads with the
            ' first quotes of one token can both get here.
            g_htLastTick(stMW.Token) = stT
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same fan-out as ProcessMW_F for a BSE touchline packet: the net position's answer seeds b,
    ''' each listed window's answer is OR-ed in, and the feed is stopped when nothing claims the
    ''' token. Unlike ProcessMW_F it keeps no tick series or quote cache and runs no algos.
    ''' </summary>
    Sub ProcessTouchLine(ByVal BytesRecd() As Byte)
        Dim stTL As New BSETouchline, b As Boolean
        Dim frm As Form
        Dim objSw2 As frmSW2
        Dim objAlgoW As frmArbWatch
        Dim FrmMW As frmMarketWatch
        Dim frmMktDepth As frmMarketDepth
        Dim FrmSnapQuoteC As frmSnapQuote
        Dim objTickList As frmTickList
        Dim FrmBS As frmBlackScholes
        Dim objSecInfo As frmSecInfo
        Try
            stTL = New BSETouchline
            ' As in ProcessMW_F, the new instance only supplies the type for Bytes2Struct.
            stTL = CType(Bytes2Struct(BytesRecd, stTL.GetType), BSETouchline)
            g_objMDINeutrino.ShowPktRecvTime(stTL.Time)

            ' Seeded the same way as in ProcessMW_F: an open position keeps the touchline feed
            ' even with no window showing the token.
            b = g_objNetPosn.UpdateCurrRate(stTL)

            For Each frm In g_objMDINeutrino.MdiChildren
                If TypeOf frm Is frmSW2 Then
                    objSw2 = CType(frm, frmSW2)
                    If objSw2.ProcTL(stTL) = True OrElse b = True Then b = True
                ElseIf TypeOf frm Is frmArbWatch Then
                    objAlgoW = CType(frm, frmArbWatch)
                    If objAlgoW.ProcTL(stTL) = True OrElse b = True Then b = True
                ElseIf frm.Name.ToUpper() = "frmMarketWatch".ToUpper Then
                    FrmMW = CType(frm, frmMarketWatch)
                    If FrmMW.ProcessTouchline(stTL) = True OrElse b = True Then b = True
                ElseIf TypeOf frm Is frmMarketDepth Then
                    frmMktDepth = CType(frm, frmMarketDepth)
                    If frmMktDepth.ProcessTouchline(stTL) = True OrElse b = True Then b = True
                ElseIf frm.Name.ToUpper = "frmSnapQuote".ToUpper Then
                    FrmSnapQuoteC = CType(frm, frmSnapQuote)
                    If FrmSnapQuoteC.ProcessTouchline(stTL) = True OrElse b = True Then b = True
                ElseIf frm.Name.ToUpper = "frmTickList".ToUpper Then
                    If TypeOf frm Is xCharts.frmTickListing Then

                    Else
                        objTickList = CType(frm, frmTickList)
                        If objTickList.ProcessTouchline(stTL) = True OrElse b = True Then b = True
                    End If
                ElseIf frm.Name.ToUpper = "frmBlackScholes".ToUpper Then
                    FrmBS = CType(frm, frmBlackScholes)
                    If FrmBS.ProcessTouchline(stTL) = True OrElse b = True Then b = True
                ElseIf TypeOf frm Is frmSecInfo Then
                    objSecInfo = CType(frm, frmSecInfo)
                    objSecInfo.UpdLastRate(stTL.LastRate)
                ElseIf TypeOf frm Is frmTabsMW Then
                    ' Tab pages are matched by type here, whatever the window's Name; pages that
                    ' are not market watches give Nothing from TryCast and are skipped.
                    For Each TP As TabPage In CType(frm, frmTabsMW).tabForms.TabPages
                        FrmMW = TryCast(TP.Controls(0), frmMarketWatch)
                        If FrmMW Is Nothing = False AndAlso FrmMW.ProcessTouchline(stTL) = True Then b = True
                    Next
                End If
            Next
            ' A touchline that no window or position wants causes a stop request for the token;
            ' nothing cached is removed here.
            If b = False Then
                RequestStopBCastData(stTL.Token)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decodes a market depth packet and passes it to each window kind that shows bid/offer levels:
    ''' the listed watches, plain and tabbed market watches, the currency watch, depth and snap
    ''' quote windows, and charts. No stop request is made from this handler, whatever the windows
    ''' answer.
    ''' </summary>
    Sub ProcessBidOffer(ByVal BytesRecd() As Byte)
        Dim MD As MktDepth
        Try
            MD = New MktDepth
            MD = CType(Bytes2Struct(BytesRecd, MD.GetType), MktDepth)

            Dim frm As Form
            Dim MwDataSent As Boolean = False
            Dim frmSW As frmSW2
            Dim objCMM As frmCMM
            Dim FrmAlgoW As frmArbWatch
            Dim FrmMW As frmMarketWatch
            Dim FrmTMW As frmMarketWatch
            Dim objFrmTabs As frmTabsMW
            Dim frmSpotW As xCharts.frmChart
            Dim frmMktDepth As frmMarketDepth
            Dim frmCurrMW As frmCurrMW
            Dim FrmSnapQuoteC As frmSnapQuote

            For Each frm In g_objMDINeutrino.MdiChildren
                If TypeOf frm Is frmSW2 Then
                    frmSW = CType(frm, frmSW2)
                    If frmSW.ProcMD(MD) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmCMM Then
                    objCMM = CType(frm, frmCMM)
                    If objCMM.ProcMD(MD) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmArbWatch Then
                    FrmAlgoW = CType(frm, frmArbWatch)
                    If FrmAlgoW.ProcMD(MD) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper() = "frmMarketWatch".ToUpper Then
                    FrmMW = CType(frm, frmMarketWatch)
                    If FrmMW.ProcessBidOffer(MD) = True OrElse MwDataSent = True Then MwDataSent = True

                ElseIf frm.Name.ToUpper = "frmTabs".ToUpper Then
                    If TypeOf frm Is frmTabsMW Then
                        objFrmTabs = CType(frm, frmTabsMW)
                        For Each TP As TabPage In objFrmTabs.tabForms.TabPages
                            ' TryCast yields Nothing for spread or other pages, which are skipped.
                            FrmTMW = TryCast(TP.Controls(0), frmMarketWatch)
                            If FrmTMW Is Nothing = False Then
                                If FrmTMW.ProcessBidOffer(MD) = True OrElse MwDataSent = True Then MwDataSent = True
                            End If
                        Next
                    End If

                ElseIf frm.Name.ToUpper = "frmTabsmw".ToUpper Then
                    If TypeOf frm Is frmTabsMW Then
                        objFrmTabs = CType(frm, frmTabsMW)
                        For Each TP As TabPage In objFrmTabs.tabForms.TabPages
                            FrmTMW = TryCast(TP.Controls(0), frmMarketWatch)
                            If FrmTMW Is Nothing = False Then
                                If FrmTMW.ProcessBidOffer(MD) = True OrElse MwDataSent = True Then MwDataSent = True
                            End If
                        Next
                    End If

                ElseIf frm.Name.ToUpper() = "g_objFrmCurrMW".ToUpper Then
                    frmCurrMW = CType(frm, frmCurrMW)
                    If frmCurrMW.ProcessBidOffer(MD) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmMarketDepth Then
                    frmMktDepth = CType(frm, frmMarketDepth)
                    If frmMktDepth.ProcessBidOffer(MD) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "frmChart".ToUpper Then
                    ' Every child named frmChart gets the depth, with no token test in this
                    ' handler.
                    frmSpotW = CType(frm, xCharts.frmChart)
                    frmSpotW.ProcessBidOffer(MD)
                ElseIf frm.Name.ToUpper = "frmSnapQuote".ToUpper Then
                    FrmSnapQuoteC = CType(frm, frmSnapQuote)
                    If FrmSnapQuoteC.ProcessBidOffer(MD) = True OrElse MwDataSent = True Then MwDataSent = True
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Decodes a best bid/offer packet and offers it to the frmMMW and arbitrage watches, plain and
    ''' tabbed market watches, the currency watch and snap quote windows; as with depth, no stop
    ''' request follows.
    ''' </summary>
    Sub ProcessBestBidOffer(ByVal BytesRecd() As Byte)
        Dim BBO As BestBidOff
        Try
            BBO = New BestBidOff
            BBO = CType(Bytes2Struct(BytesRecd, BBO.GetType), BestBidOff)

            Dim frm As Form
            Dim MwDataSent As Boolean = False
            Dim frmMMW As frmMMW
            Dim FrmAlgoW As frmArbWatch
            Dim FrmMW As frmMarketWatch
            Dim frmCurrMW As frmCurrMW
            Dim FrmTMW As frmMarketWatch
            Dim objFrmTabs As frmTabsMW
            Dim FrmSnapQuoteC As frmSnapQuote

            For Each frm In g_objMDINeutrino.MdiChildren
                If TypeOf frm Is frmMMW Then
                    frmMMW = CType(frm, frmMMW)
                    If frmMMW.ProcBBO(BBO) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmArbWatch Then
                    FrmAlgoW = CType(frm, frmArbWatch)
                    If FrmAlgoW.ProcBBO(BBO) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper() = "frmMarketWatch".ToUpper Then
                    FrmMW = CType(frm, frmMarketWatch)
                    If FrmMW.ProcessBBO(BBO) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "frmTabs".ToUpper Then
                    If TypeOf frm Is frmTabsMW Then
                        objFrmTabs = CType(frm, frmTabsMW)
                        For Each TP As TabPage In objFrmTabs.tabForms.TabPages
                            FrmTMW = TryCast(TP.Controls(0), frmMarketWatch)
                            If FrmTMW Is Nothing = False Then
                                If FrmTMW.ProcessBBO(BBO) = True OrElse MwDataSent = True Then MwDataSent = True
                            End If
                        Next
                    End If
                ElseIf frm.Name.ToUpper = "frmTabsmw".ToUpper Then
                    If TypeOf frm Is frmTabsMW Then
                        objFrmTabs = CType(frm, frmTabsMW)
                        For Each TP As TabPage In objFrmTabs.tabForms.TabPages
                            FrmTMW = TryCast(TP.Controls(0), frmMarketWatch)
                            If FrmTMW Is Nothing = False Then
                                If FrmTMW.ProcessBBO(BBO) = True OrElse MwDataSent = True Then MwDataSent = True
                            End If
                        Next
                    End If
                ElseIf frm.Name.ToUpper() = "g_objFrmCurrMW".ToUpper Then
                    frmCurrMW = CType(frm, frmCurrMW)
                    If frmCurrMW.ProcessBBO(BBO) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper() = "frmSnapQuote".ToUpper Then
                    FrmSnapQuoteC = CType(frm, frmSnapQuote)
                    If FrmSnapQuoteC.ProcessBBO(BBO) = True OrElse MwDataSent = True Then MwDataSent = True
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Spread market-watch packet: stand-alone spread watches and the spread pages of market watch
    ''' tab sets get it through ProcessSpdMW, while spread depth windows get it through their
    ''' ProcessMW_F. The packet time is shown in the status bar first.
    ''' </summary>
    Sub ProcessSpdMW(ByVal BytesRecd() As Byte)
        Dim SMW As SpdMW
        Try
            SMW = New SpdMW
            SMW = CType(Bytes2Struct(BytesRecd, SMW.GetType), SpdMW)
            g_objMDINeutrino.ShowPktRecvTime(SMW.Time)


            Dim frm As Form
            Dim MwDataSent As Boolean = False
            Dim frmSpdMW As frmSpreadMW
            Dim frmTMW As frmTabsMW
            Dim frmSpdMD As frmSpreadMD

            For Each frm In g_objMDINeutrino.MdiChildren
                If TypeOf frm Is frmSpreadMW Then
                    frmSpdMW = CType(frm, frmSpreadMW)
                    If frmSpdMW.ProcessSpdMW(SMW) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmTabsMW Then
                    frmTMW = CType(frm, frmTabsMW)
                    For Each TP As TabPage In frmTMW.tabForms.TabPages
                        If TypeOf TP.Controls(0) Is frmSpreadMW Then
                            frmSpdMW = CType(TP.Controls(0), frmSpreadMW)
                            If frmSpdMW.ProcessSpdMW(SMW) = True OrElse MwDataSent = True Then MwDataSent = True
                        End If
                    Next
                ElseIf TypeOf frm Is frmSpreadMD Then
                    frmSpdMD = CType(frm, frmSpreadMD)
                    If frmSpdMD.ProcessMW_F(SMW) = True OrElse MwDataSent = True Then MwDataSent = True
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Spread depth packet: spread depth windows and the spread pages inside market watch tab sets
    ''' receive it through ProcessBidOffer.
    ''' </summary>
    Sub ProcessSpdMD(ByVal BytesRecd() As Byte)
        Dim SMD As SpdMD
        Try
            SMD = New SpdMD
            SMD = CType(Bytes2Struct(BytesRecd, SMD.GetType), SpdMD)

            Dim frm As Form
            Dim MwDataSent As Boolean = False
            Dim frmSpdMD As frmSpreadMD
            Dim frmTMW As frmTabsMW
            Dim frmSpdMW As frmSpreadMW

            For Each frm In g_objMDINeutrino.MdiChildren
                If TypeOf frm Is frmSpreadMD Then
                    frmSpdMD = CType(frm, frmSpreadMD)
                    If frmSpdMD.ProcessBidOffer(SMD) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmTabsMW Then
                    frmTMW = CType(frm, frmTabsMW)
                    For Each TP As TabPage In frmTMW.tabForms.TabPages
                        frmSpdMW = TryCast(TP.Controls(0), frmSpreadMW)
                        If frmSpdMW Is Nothing = False Then
                            If frmSpdMW.ProcessBidOffer(SMD) = True OrElse MwDataSent = True Then MwDataSent = True
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Spread best bid/offer packet, sent to stand-alone spread watches and to the spread pages
    ''' inside tab sets.
    ''' </summary>
    Sub ProcessSpdBestBO(ByVal BytesRecd() As Byte)
        Dim SBBO As SpdBestBO
        Try
            SBBO = New SpdBestBO
            SBBO = CType(Bytes2Struct(BytesRecd, SBBO.GetType), SpdBestBO)

            Dim frm As Form
            Dim MwDataSent As Boolean = False
            Dim frmSpdMW As frmSpreadMW
            Dim frmTMW As frmTabsMW

            For Each frm In g_objMDINeutrino.MdiChildren
                If TypeOf frm Is frmSpreadMW Then
                    frmSpdMW = CType(frm, frmSpreadMW)
                    If frmSpdMW.ProcessBBO(SBBO) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf TypeOf frm Is frmTabsMW Then
                    frmTMW = CType(frm, frmTabsMW)
                    For Each TP As TabPage In frmTMW.tabForms.TabPages
                        If TypeOf TP.Controls(0) Is frmSpreadMW Then
                            frmSpdMW = CType(TP.Controls(0), frmSpreadMW)
                            If frmSpdMW.ProcessBBO(SBBO) = True OrElse MwDataSent = True Then MwDataSent = True
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' IMBestBidOff packet for market watches, both stand-alone (matched by Name) and on tab pages,
    ''' and for depth windows named frmMarketDepth or g_objFrmMktDepth.
    ''' </summary>
    Sub ProcessIMBestBidOff(ByVal BytesRecd() As Byte)
        Dim IMBBO As New IMBestBidOff
        Try
            IMBBO = New IMBestBidOff
            IMBBO = CType(Bytes2Struct(BytesRecd, IMBBO.GetType), IMBestBidOff)

            Dim frm As Form
            Dim MwDataSent As Boolean = False
            Dim frmIMW As frmMarketWatch
            Dim frmTMW As frmTabsMW
            Dim frmMM As frmMarketWatch
            Dim frmMD As frmMarketDepth

            For Each frm In g_objMDINeutrino.MdiChildren
                If frm.Name.ToUpper = "frmMarketWatch".ToUpper Then
                    frmIMW = CType(frm, frmMarketWatch)
                    If frmIMW.ProcessBestBidOff(IMBBO) = True OrElse MwDataSent = True Then MwDataSent = True
                ElseIf frm.Name.ToUpper = "frmTabsmw".ToUpper OrElse frm.Name.ToUpper = "FRMTABS".ToUpper Then
                    If TypeOf frm Is frmTabsMW Then
                        frmTMW = CType(frm, frmTabsMW)
                        For Each TP As TabPage In frmTMW.tabForms.TabPages
                            frmMM = TryCast(TP.Controls(0), frmMarketWatch)
                            If frmMM Is Nothing = False Then
                                If frmMM.ProcessBestBidOff(IMBBO) = True OrElse MwDataSent = True Then MwDataSent = True
                            End If
                        Next
                    End If
                ElseIf frm.Name.ToUpper() = "frmMarketDepth".ToUpper OrElse frm.Name.ToUpper = "g_objFrmMktDepth".ToUpper Then
                    frmMD = CType(frm, frmMarketDepth)
                    If frmMD.ProcessBestBidOff(IMBBO) = True OrElse MwDataSent = True Then MwDataSent = True
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Open interest array packet: the raw bytes go undecoded to each market watch, spread watch,
    ''' depth and snap quote window, and each parses them in its own ProcessOIArray.
    ''' </summary>
    Sub ProcessOIArray(ByVal BytesRecd() As Byte)
        Try

            Dim frm As Form
            Dim frmMW As frmMarketWatch
            Dim frmSpdMW As frmSpreadMW
            Dim frmTMW As frmTabsMW
            Dim frmMM As frmMarketWatch
            Dim frmSM As frmSpreadMW
            Dim frmMD As frmMarketDepth
            Dim frmSnapQuoteC As frmSnapQuote

            For Each frm In g_objMDINeutrino.MdiChildren
                If frm.Name.ToUpper() = "frmMarketWatch".ToUpper Then
                    frmMW = CType(frm, frmMarketWatch)
                    frmMW.ProcessOIArray(BytesRecd)
                ElseIf frm.Name.ToUpper() = "frmSpreadMW".ToUpper Then
                    frmSpdMW = CType(frm, frmSpreadMW)
                    frmSpdMW.ProcessOIArray(BytesRecd)
                ElseIf frm.Name.ToUpper = "FRMTABS".ToUpper OrElse frm.Name.ToUpper = "frmTabsmw".ToUpper Then
                    If TypeOf frm Is frmTabsMW Then
                        frmTMW = CType(frm, frmTabsMW)
                        For Each TP As TabPage In frmTMW.tabForms.TabPages
                            ' The type test picks which window kind the page hosts; pages with any
                            ' other first control get nothing.
                            If TypeOf TP.Controls(0) Is frmMarketWatch Then
                                frmMM = TryCast(TP.Controls(0), frmMarketWatch)
                                If frmMM Is Nothing = False Then frmMM.ProcessOIArray(BytesRecd)
                            ElseIf TypeOf TP.Controls(0) Is frmSpreadMW Then
                                frmSM = TryCast(TP.Controls(0), frmSpreadMW)
                                If frmSM Is Nothing = False Then frmSM.ProcessOIArray(BytesRecd)
                            End If
                        Next
                    End If
                ElseIf frm.Name.ToUpper() = "frmMarketDepth".ToUpper Then
                    frmMD = CType(frm, frmMarketDepth)
                    frmMD.ProcessOIArray(BytesRecd)
                ElseIf frm.Name.ToUpper() = "frmSnapQuote".ToUpper Then
                    frmSnapQuoteC = CType(frm, frmSnapQuote)
                    frmSnapQuoteC.ProcessOIArray(BytesRecd)
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Single open interest record (FnoNSE_OI), decoded once here and handed to market watches, the
    ''' market watch pages in tab sets, depth windows under either depth Name, and snap quote
    ''' windows.
    ''' </summary>
    Sub ProcessOI(ByVal BytesRecd() As Byte)
        Dim OIResponse As FnoNSE_OI = Nothing
        Try
            OIResponse = New FnoNSE_OI
            OIResponse = CType(Bytes2Struct(BytesRecd, OIResponse.GetType), FnoNSE_OI)

            Dim frm As Form
            Dim frmMW As frmMarketWatch
            Dim frmTMW As frmTabsMW
            Dim frmMM As frmMarketWatch
            Dim frmMD As frmMarketDepth
            Dim frmSnapQuoteC As frmSnapQuote

            For Each frm In g_objMDINeutrino.MdiChildren
                If frm.Name.ToUpper() = "frmMarketWatch".ToUpper Then
                    frmMW = CType(frm, frmMarketWatch)
                    frmMW.ProcessOI(OIResponse)
                ElseIf frm.Name.ToUpper = "FRMTABS".ToUpper OrElse frm.Name.ToUpper = "frmTabsmw".ToUpper Then
                    If TypeOf frm Is frmTabsMW Then
                        frmTMW = CType(frm, frmTabsMW)
                        For Each TP As TabPage In frmTMW.tabForms.TabPages
                            ' Only tabs whose first control is a frmMarketWatch get the open
                            ' interest update; other tabs are skipped.
                            frmMM = TryCast(TP.Controls(0), frmMarketWatch)
                            If frmMM Is Nothing = False Then frmMM.ProcessOI(OIResponse)
                        Next
                    End If
                ElseIf frm.Name.ToUpper() = "frmMarketDepth".ToUpper OrElse frm.Name.ToUpper = "g_objFrmMktDepth".ToUpper Then
                    frmMD = CType(frm, frmMarketDepth)
                    frmMD.ProcessOI(OIResponse)
                ElseIf frm.Name.ToUpper() = "frmSnapQuote".ToUpper Then
                    frmSnapQuoteC = CType(frm, frmSnapQuote)
                    frmSnapQuoteC.ProcessOI(OIResponse)
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Batch of index values. The global index variables are updated first, so anything that reads
    ''' them during the window updates below sees the new values; then the indices window, charts,
    ''' the index view window and the MDI parent are updated.
    ''' </summary>
    Sub ProcessIndices(ByVal BytesRecd() As Byte)
        Dim Indices As New Indices
        Dim frm As Form, frmIndices As frmIndices
        Dim stTickData As TickData, frmFrmorChart As xCharts.frmChart, i As Integer
        Try
            Indices = New Indices
            Indices = CType(Bytes2Struct(BytesRecd, Indices.GetType), Indices)
            UpdateIdxGblVar(Indices)

            For Each frm In g_objMDINeutrino.MdiChildren
                ' frmTSW windows get nothing from this batch handler; ProcessIndex feeds them
                ' single NIFTY50 values instead.
                If TypeOf frm Is frmTSW Then
                ElseIf frm.Name.ToUpper = "g_objFrmIndices".ToUpper Then
                    frmIndices = CType(frm, frmIndices)
                    frmIndices.ProcessIndices(Indices)
                ElseIf frm.Name.ToUpper = "frmChart".ToUpper Then
                    ' One TickData is reused for each index in the batch and sent under the token
                    ' that GetIndexToken maps its IndexCode to. Every chart gets every index with
                    ' no token test here, and each point is stamped with the local clock, with
                    ' volume 0 and average 0.
                    stTickData = New TickData
                    For i = 0 To Indices.Indices.Length - 1
                        stTickData.dt = Now
                        stTickData.Open = Indices.Indices(i).OpeningIndex  'OpenIndex
                        stTickData.High = Indices.Indices(i).HighIndexValue
                        stTickData.Low = Indices.Indices(i).LowIndexValue
                        stTickData.Close = Indices.Indices(i).IndexValue    'Close Index
                        stTickData.Vol = 0
                        frmFrmorChart = CType(frm, xCharts.frmChart)
                        frmFrmorChart.UpdateTickNew(GetIndexToken(Indices.Indices(i).IndexCode), stTickData, 0)
                    Next
                End If
            Next
            ' The index view window is updated through its global reference only when it exists
            ' and is not disposed.
            If g_oFrmIndView Is Nothing = False AndAlso g_oFrmIndView.IsDisposed = False Then _
             g_oFrmIndView.ProcessIndices(Indices)
            g_objMDINeutrino.ProcessIndices(Indices)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Single index update along the same path as ProcessIndices. In addition, frmIndView children
    ''' are reached in the loop by type, g_oFrmIndView is updated separately after the loop, and
    ''' frmTSW windows take the value.
    ''' </summary>
    Sub ProcessIndex(ByVal BytesRecd() As Byte)
        Dim Index As New Index
        Dim frm As Form, FI As frmTSW, frmIndices As frmIndices, frmIV As frmIndView
        Dim frmFrmorChart As xCharts.frmChart, stTickData As TickData
        Try
            Index = New Index
            Index = CType(Bytes2Struct(BytesRecd, Index.GetType), Index)
            UpdateIdxGblVar(Index)

            For Each frm In g_objMDINeutrino.MdiChildren
                ' frmTSW windows get only NIFTY50 updates; for other index codes they fall through
                ' to the Name tests below.
                If TypeOf frm Is frmTSW AndAlso Index.IndexCode = eIndices.NIFTY50 Then
                    FI = CType(frm, frmTSW)
                    FI.ProcIdx(Index)
                ElseIf frm.Name.ToUpper = "g_objFrmIndices".ToUpper Then
                    frmIndices = CType(frm, frmIndices)
                    frmIndices.ProcessIndex(Index)
                ElseIf TypeOf frm Is frmIndView Then
                    frmIV = CType(frm, frmIndView)
                    frmIV.ProcessIndex(Index)
                ElseIf frm.Name.ToUpper = "frmChart".ToUpper Then
                    ' The chart point carries open, high, low and close from the index, stamped
                    ' with the local clock.
                    stTickData = New TickData
                    stTickData.dt = Now
                    stTickData.Open = Index.OpeningIndex  'OpenIndex
                    stTickData.High = Index.HighIndexValue
                    stTickData.Low = Index.LowIndexValue
                    stTickData.Close = Index.IndexValue    'Close Index
                    stTickData.Vol = 0
                    frmFrmorChart = CType(frm, xCharts.frmChart)
                    frmFrmorChart.UpdateTickNew(GetIndexToken(Index.IndexCode), stTickData, 0)
                End If
            Next

            If g_oFrmIndView Is Nothing = False AndAlso g_oFrmIndView.IsDisposed = False Then _
             g_oFrmIndView.ProcessIndex(Index)
            g_objMDINeutrino.ProcessIndex(Index)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Index broadcast in two layouts told apart by size: 30 bytes or more is decoded as
    ''' Indices_Heap holding an array of entries, anything shorter as Indices_Heap_1 holding one. In
    ''' both cases each entry updates the globals and the MDI parent's display by IndexID, and the
    ''' status bar shows its time converted from seconds since 1980. The indices window and charts
    ''' are updated afterwards.
    ''' </summary>
    Sub ProcessIndicesBCast(ByVal BytesRecd() As Byte)
        Dim Indices As Indices_Heap
        Dim Index As Indices_Heap_1
        Dim frm As Form
        Dim frmIndices As frmIndices
        Try
            If BytesRecd.Length >= 30 Then
                Indices = New Indices_Heap
                Indices = CType(Bytes2Struct(BytesRecd, Indices.GetType), Indices_Heap)
                For lCtr As Integer = 0 To Indices.Indices.GetUpperBound(0)
                    UpdateIdxGblVar(Indices.Indices(lCtr))
                    g_objMDINeutrino.ProcessIndices(Indices.Indices(lCtr).IndexID)
                    ' Each entry overwrites the status bar time, so the last entry's time is what
                    ' stays shown.
                    g_objMDINeutrino.ShowPktRecvTime(SecondsFrom1980ToDt(Indices.Indices(lCtr).Time))
                Next

                For Each frm In g_objMDINeutrino.MdiChildren
                    If frm.Name.ToUpper = "g_objFrmIndices".ToUpper Then
                        frmIndices = CType(frm, frmIndices)
                        For i As Integer = 0 To Indices.Indices.GetUpperBound(0)
                            frmIndices.ProcessIndices(Indices.Indices(i).IndexID)
                        Next
                    ElseIf frm.Name.ToUpper = "frmChart".ToUpper Then
                        Dim stTickData As New TickData, frmFrmorChart As xCharts.frmChart
                        For i As Integer = 0 To Indices.Indices.Length - 1
                            ' Entries with an index value of zero are not charted. Charts get only
                            ' a close, with open, high and low left at 0, and this branch stamps
                            ' the point with the local clock.
                            If Indices.Indices(i).IndexValue <> 0 Then
                                stTickData.dt = Now
                                stTickData.Open = 0
                                stTickData.High = 0
                                stTickData.Low = 0
                                stTickData.Close = Indices.Indices(i).IndexValue    'Close Index
                                stTickData.Vol = 0
                                frmFrmorChart = CType(frm, xCharts.frmChart)
                                frmFrmorChart.UpdateTickNew(GetIndexToken(Indices.Indices(i).IndexID), stTickData, 0)
                            End If
                        Next
                    End If
                Next
            Else
                Index = New Indices_Heap_1
                Index = CType(Bytes2Struct(BytesRecd, Index.GetType), Indices_Heap_1)
                g_objMDINeutrino.ShowPktRecvTime(SecondsFrom1980ToDt(Index.Indices.Time))
                UpdateIdxGblVar(Index.Indices)
                g_objMDINeutrino.ProcessIndices(Index.Indices.IndexID)

                For Each frm In g_objMDINeutrino.MdiChildren
                    If frm.Name.ToUpper = "g_objFrmIndices".ToUpper Then
                        frmIndices = CType(frm, frmIndices)
                        frmIndices.ProcessIndices(Index.Indices.IndexID)
                    ElseIf frm.Name.ToUpper = "frmChart".ToUpper Then
                        Dim stTickData As New TickData, frmFrmorChart As xCharts.frmChart
                        ' The same zero-value rule applies, but here the point carries the
                        ' packet's own time, converted from seconds since 1980.
                        If Index.Indices.IndexValue <> 0 Then
                            stTickData.dt = SecondsFrom1980ToDt(Index.Indices.Time)
                            stTickData.Open = 0
                            stTickData.High = 0
                            stTickData.Low = 0
                            stTickData.Close = Index.Indices.IndexValue     'Close Index
                            stTickData.Vol = 0
                            frmFrmorChart = CType(frm, xCharts.frmChart)
                            frmFrmorChart.UpdateTickNew(GetIndexToken(Index.Indices.IndexID), stTickData, 0)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Market breadth (ADST) record: stored as the latest one for its ADSName, then shown by the
    ''' MDI parent and, when open, by the market breadth window.
    ''' </summary>
    Sub ProcessADS(ByVal BytesRecd() As Byte)
        Dim ADS As New ADST
        Try
            ADS = CType(Bytes2Struct(BytesRecd, ADS.GetType), ADST)
            If g_htADST.Contains(ADS.ADSName) = False Then
                g_htADST.Add(ADS.ADSName, ADS)
            Else
                g_htADST(ADS.ADSName) = ADS
            End If
            g_objMDINeutrino.ProcessADS(ADS)
            If g_objFrmMktBreadth Is Nothing = False AndAlso g_objFrmMktBreadth.IsDisposed = False Then
                g_objFrmMktBreadth.UpdateADSDetails(ADS)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Top traded list for a segment, shown by the market activity window. The window check comes
    ''' before decoding, so with no window the packet is dropped without being parsed.
    ''' </summary>
    Sub ProcessTopTraded(ByVal BytesRecd() As Byte)
        Dim TopTraded As New TopTradedResponse
        Try
            If g_objfrmMktAct Is Nothing Then Exit Sub
            TopTraded = CType(Bytes2Struct(BytesRecd, TopTraded.GetType), TopTradedResponse)
            g_objfrmMktAct.DispTopTrd(TopTraded.Segment, TopTraded.TopTraded)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same as ProcessTopTraded for the top gainers list, shown through DispTopGainer.
    ''' </summary>
    Sub ProcessTopGainer(ByVal BytesRecd() As Byte)
        Dim TopGainer As New TopGainerLoserResponse
        Try
            If g_objfrmMktAct Is Nothing Then Exit Sub
            TopGainer = CType(Bytes2Struct(BytesRecd, TopGainer.GetType), TopGainerLoserResponse)
            g_objfrmMktAct.DispTopGainer(TopGainer.Segment, TopGainer.TopGainerLoser)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as ProcessTopTraded for the top losers list, shown through DispTopLoser.
    ''' </summary>
    Sub ProcessTopLoser(ByVal BytesRecd() As Byte)
        Dim TopLoser As New TopGainerLoserResponse
        Try
            If g_objfrmMktAct Is Nothing Then Exit Sub
            TopLoser = CType(Bytes2Struct(BytesRecd, TopLoser.GetType), TopGainerLoserResponse)
            g_objfrmMktAct.DispTopLoser(TopLoser.Segment, TopLoser.TopGainerLoser)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Spread comparison data comes as a run of ByteData chunks, collected in a Static
    ''' clsSendRecvDT that lasts for the session and is shared by every call. When the collector
    ''' reports SendComp, the chunks are turned into a DataTable and the collector is cleared for
    ''' the next run. The table goes to the spread comparison window if it is open and is otherwise
    ''' discarded.
    ''' </summary>
    Sub ProcessSpdComp(ByVal BytesRecd() As Byte)
        Dim SpdComp As New ByteData
        Dim dt As DataTable
        Try
            Static SendRecv As New ClassLibrary.clsSendRecvDT
            SpdComp = CType(Bytes2Struct(BytesRecd, SpdComp.GetType), ByteData)
            SendRecv.Add(SpdComp)
            If SendRecv.SendComp = True Then
                dt = SendRecv.GetDT(True)
                SendRecv.Clear()
                If g_ofrmSpdComp Is Nothing = False AndAlso g_ofrmSpdComp.IsDisposed = False Then
                    g_ofrmSpdComp.Add2Grid(dt)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' FNOActConScripResponse packets are gathered in a Static list across calls until one flags
    ''' DownloadComplete; the whole list then goes to the g_objFrmFNOSelect grid and is cleared for
    ''' the next download.
    ''' </summary>
    Sub ProcessFNOActvCont(ByVal BytesRecd() As Byte)
        Dim FnoTopValue As New FNOActConScripResponse
        Try
            Static AL As New ArrayList
            FnoTopValue = CType(Bytes2Struct(BytesRecd, FnoTopValue.GetType), FNOActConScripResponse)
            AL.Add(FnoTopValue)
            If FnoTopValue.DownloadComplete = True Then
                g_objFrmFNOSelect.FillActContInGrid(AL)
                AL.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Exchange message, shown through the MDI parent's ShowMsg as an NSEMsg with the message's own
    ''' timestamp (_MsgDT) and segment.
    ''' </summary>
    Sub ProcessExchMsg(ByVal BytesRecd() As Byte)
        Dim ExMsg As New ExchMsgs, M As eMsgType
        Try
            ExMsg = CType(Bytes2Struct(BytesRecd, ExMsg.GetType), ExchMsgs)
            Static al As New ArrayList
            al.Add(ExMsg)

            M = eMsgType.OthExchMsg
            M = eMsgType.NSEMsg
            g_objMDINeutrino.ShowMsg(ExMsg.Msg, M, False, False, ExMsg._MsgDT, ExMsg.Segment)
            al.Clear()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exchange general message, shown through ShowMsg in the same way as ProcessExchMsg.
    ''' </summary>
    Sub ProcessExchGenMsg(ByVal BytesRecd() As Byte)
        Dim ExMsg As New ExchMsgs
        Try
            ExMsg = CType(Bytes2Struct(BytesRecd, ExMsg.GetType), ExchMsgs)
            g_objMDINeutrino.ShowMsg(ExMsg.Msg, eMsgType.NSEMsg, False, False, ExMsg._MsgDT, ExMsg.Segment)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Entry point that takes the bytes as an Object; it only unwraps them, passes them to
    ''' ProcessAllHOMsgResponse and logs any failure.
    ''' </summary>
    Sub ProcessHOMsg(ByVal state As Object)
        Dim ResponseBytes() As Byte
        Try
            ResponseBytes = CType(state, Byte())
            ProcessAllHOMsgResponse(ResponseBytes)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Collects AllHOMsgsResponse packets in a Static list across calls. When one flags
    ''' DownloadComplete, each message in each collected packet whose MsgDT is non-zero is shown as
    ''' an HOMsg line, and the list is cleared for the next download.
    ''' </summary>
    Function ProcessAllHOMsgResponse(ByVal BytesRecd() As Byte) As Integer
        Dim HOMsgsResponse As New AllHOMsgsResponse
        Dim i As Integer, sText As String
        Dim stDt As Date
        Try
            Static AllHOMsgs As New ArrayList
            HOMsgsResponse = CType(Bytes2Struct(BytesRecd, HOMsgsResponse.GetType), AllHOMsgsResponse)
            AllHOMsgs.Add(HOMsgsResponse)
            If HOMsgsResponse.DownloadComplete = True Then
                For Each HOMsgsResponse In AllHOMsgs
                    For i = 0 To HOMsgsResponse.Msgs.GetUpperBound(0)
                        If HOMsgsResponse.Msgs(i).MsgDT <> 0 Then
                            stDt = SecondsFrom1980ToDt(HOMsgsResponse.Msgs(i).MsgDT)
                            ' The text is "HO: ", then the message time as HH:mm:ss, then the call
                            ' message; a MsgDT that converts to 10:15:30 gives "HO: 10:15:30 "
                            ' followed by the message.
                            sText = "HO: " & stDt.ToString("HH:mm:ss") & " " & HOMsgsResponse.Msgs(i).CallMsg
                            ' Passes 0 as the timestamp and ExchSegment.All as the segment, since
                            ' the time is already part of the text.
                            g_objMDINeutrino.ShowMsg(sText, eMsgType.HOMsg, True, False, 0, ExchSegment.All)
                        End If
                    Next
                Next
                AllHOMsgs.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function


    ''' <summary>
    ''' ICEXWQData price update: the abacus form, when set, takes the last rate; when the commodity
    ''' equals g_sTQCode and the rate is positive, g_objAbacus, when set, places orders at that
    ''' rate.
    ''' </summary>
    Sub ProcessICEXWQ(ByVal BytesRecd() As Byte)
        Dim ICEX As New ICEXWQData
        Dim strMsg As String
        Try
            ICEX = CType(Bytes2Struct(BytesRecd, ICEX.GetType), ICEXWQData)

            If g_objFrmAbacus Is Nothing = False Then g_objFrmAbacus.UpdateLastRate(ICEX)
            ' A zero or negative rate never triggers orders.
            If ICEX.Comm = g_sTQCode AndAlso ICEX.LastRate > 0 Then
                strMsg = "New price recd for " & ICEX.Comm & " - " & CStr(ICEX.LastRate)
                If g_objAbacus Is Nothing = False Then g_objAbacus.PlaceOrders(ICEX.LastRate)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tick download for a back test, arriving in packets per token, each appended to the token's
    ''' list in m_htBT. The packet flagged DownloadComplete triggers flattening of all packets'
    ''' records into one list, removal of the token's buffer, and display in the back test report
    ''' window under the test's BkTestID. Earlier packets only update the report's progress figures.
    ''' </summary>
    Sub ProcessBackTest(ByVal BytesRecd() As Byte)
        Dim BTResponse As New TickDataResponse
        Try
            BTResponse = CType(Bytes2Struct(BytesRecd, BTResponse.GetType), TickDataResponse)
            If m_htBT.Contains(BTResponse.Token) = True Then
                Dim al As ArrayList = CType(m_htBT(BTResponse.Token), ArrayList)
                al.Add(BTResponse)
                SyncLock m_htBT
                    m_htBT(BTResponse.Token) = al
                End SyncLock
            Else
                Dim al As New ArrayList
                al.Add(BTResponse)
                SyncLock m_htBT
                    m_htBT.Add(BTResponse.Token, al)
                End SyncLock
            End If
            If BTResponse.DownloadComplete = True Then
                Dim al As New ArrayList

                Dim AL1 As ArrayList
                ' The buffer is read before its entry is removed, and it is cleared only after its
                ' records have been copied out.
                AL1 = CType(m_htBT(BTResponse.Token), ArrayList)
                SyncLock m_htBT
                    m_htBT.Remove(BTResponse.Token)
                End SyncLock
                Dim stBT As TickDataResponse
                For Each stBT In AL1
                    ' Only the first NoOfRecords entries of each packet's Data are copied, in
                    ' arrival order; packets carrying 100, 100 and 37 records give a list of 237
                    ' ticks.
                    For i As Integer = 0 To stBT.NoOfRecords - 1
                        al.Add(stBT.Data(i))
                    Next
                Next
                AL1.Clear()
                ' The report window is created on demand with an empty rectangle and labelled with
                ' the token's symbol; an existing window keeps its current symbol.
                If g_ofrmBkTestRep Is Nothing OrElse g_ofrmBkTestRep.IsDisposed = True Then
                    Dim Rect As Rectangle
                    Rect = New Rectangle(0, 0, 0, 0)
                    g_ofrmBkTestRep = New frmBkTestRep(Rect)
                    g_ofrmBkTestRep.Symbol = g_objScripMaster.GetSymbol(BTResponse.Token, "L")
                End If
                If al.Count > 0 Then
                    g_ofrmBkTestRep.PopData(al, BTResponse.BkTestID)
                    g_ofrmBkTestRep.BringToFront()
                Else
                    ' An empty result is reported to the user in a message box, and no data is
                    ' passed to the report.
                    MsgBox("No ticks available for this scrip")
                End If
            Else
                If g_ofrmBkTestRep Is Nothing OrElse g_ofrmBkTestRep.IsDisposed = True Then
                    Dim Rect As Rectangle
                    Rect = New Rectangle(0, 0, 0, 0)
                    g_ofrmBkTestRep = New frmBkTestRep(Rect)
                    g_ofrmBkTestRep.Symbol = g_objScripMaster.GetSymbol(BTResponse.Token, "L")
                End If
                ' The expected packet count comes from the total tick count at up to 100 ticks per
                ' packet: TotalTicks 250 gives 250 \ 100 + 1 = 3. DataPktRecd is the number of
                ' packets buffered for the token so far, this one included.
                g_ofrmBkTestRep.TotDataPkts = (BTResponse.TotalTicks \ 100) + 1
                g_ofrmBkTestRep.DataPktRecd = CType(m_htBT(BTResponse.Token), ArrayList).Count
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same download, flatten and report sequence as ProcessBackTest, for a back test on end-of-day
    ''' data; it shares m_htBT and the report window g_ofrmBkTestRep with that handler.
    ''' </summary>
    Sub ProcessBkTestOnEoD(ByVal BytesRecd() As Byte)
        Dim BTResponse As New TickDataResponse
        Try
            BTResponse = CType(Bytes2Struct(BytesRecd, BTResponse.GetType), TickDataResponse)
            If m_htBT.Contains(BTResponse.Token) = True Then
                Dim al As ArrayList = CType(m_htBT(BTResponse.Token), ArrayList)
                al.Add(BTResponse)
                SyncLock m_htBT
                    m_htBT(BTResponse.Token) = al
                End SyncLock
            Else
                Dim al As New ArrayList
                al.Add(BTResponse)
                SyncLock m_htBT
                    m_htBT.Add(BTResponse.Token, al)
                End SyncLock
            End If
            If BTResponse.DownloadComplete = True Then
                Dim al As New ArrayList

                Dim AL1 As ArrayList
                AL1 = CType(m_htBT(BTResponse.Token), ArrayList)
                SyncLock m_htBT
                    m_htBT.Remove(BTResponse.Token)
                End SyncLock
                Dim stBT As TickDataResponse
                For Each stBT In AL1
                    For i As Integer = 0 To stBT.NoOfRecords - 1
                        al.Add(stBT.Data(i))
                    Next
                Next

                AL1.Clear()
                If g_ofrmBkTestRep Is Nothing OrElse g_ofrmBkTestRep.IsDisposed = True Then
                    Dim Rect As Rectangle
                    Rect = New Rectangle(0, 0, 0, 0)
                    g_ofrmBkTestRep = New frmBkTestRep(Rect)
                    g_ofrmBkTestRep.Symbol = g_objScripMaster.GetSymbol(BTResponse.Token, "L")
                End If
                If al.Count > 0 Then
                    g_ofrmBkTestRep.PopData(al, BTResponse.BkTestID)
                    g_ofrmBkTestRep.BringToFront()
                Else
                    MsgBox("No ticks available for this scrip")
                End If
            Else
                If g_ofrmBkTestRep Is Nothing OrElse g_ofrmBkTestRep.IsDisposed = True Then
                    Dim Rect As Rectangle
                    Rect = New Rectangle(0, 0, 0, 0)
                    g_ofrmBkTestRep = New frmBkTestRep(Rect)
                    g_ofrmBkTestRep.Symbol = g_objScripMaster.GetSymbol(BTResponse.Token, "L")
                End If
                g_ofrmBkTestRep.TotDataPkts = (BTResponse.TotalTicks \ 100) + 1
                g_ofrmBkTestRep.DataPktRecd = CType(m_htBT(BTResponse.Token), ArrayList).Count
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Pivot watch rows arrive in packets of up to 100 records, collected in a Static list until
    ''' one flags SendComp. The rows are then packed into one array, shown in the pivot watch
    ''' window, and stored per token in g_htPP, where ProcessMW_F keeps their LastRate current and
    ''' passes them to the algos.
    ''' </summary>
    Sub ProcessPivotWatch(ByVal BytesRecd() As Byte)
        Dim PW As New PivotWatch
        Dim stPWd() As PivotWatchDet, lNoOfRecs As Integer, i As Int32
        Dim PW1 As PivotWatch
        Try
            ' The pivot window is made and filled on the window's thread, as ProcessTickDataResp draws.
            If g_objMDINeutrino.InvokeRequired Then g_objMDINeutrino.Invoke(New dgProcessPivotWatch(AddressOf ProcessPivotWatch), New Object() {BytesRecd}) : Exit Sub
            PW = CType(Bytes2Struct(BytesRecd, PW.GetType), PivotWatch)
            Static al As New ArrayList
            al.Add(PW)
            If PW.SendComp = True Then
                ' The sizing assumes every packet before the last carries 100 records: three
                ' packets with 40 rows in the last give ReDim stPWd(2 * 100 + 40 - 1), that is 240
                ' rows, with packet i copied to offset i * 100.
                ReDim stPWd(((al.Count - 1) * 100) + PW.NoOfRecs - 1)
                lNoOfRecs = 0
                For i = 0 To al.Count - 1
                    PW1 = CType(al(i), PivotWatch)
                    Array.Copy(PW1.Data, 0, stPWd, i * 100, PW1.NoOfRecs)
                Next
                al.Clear()
                If g_ofrmPW Is Nothing OrElse g_ofrmPW.IsDisposed = True Then
                    ' A pivot window that has been closed is recreated, with an empty rectangle,
                    ' for each completed download.
                    g_ofrmPW = New frmPivotWatch(New Rectangle(0, 0, 0, 0))
                End If
                g_ofrmPW.DispData(stPWd)
                ' A token already in g_htPP has its row replaced, so a new download overwrites any
                ' LastRate set from earlier quotes until the next quote for that token arrives.
                For i = 0 To stPWd.Length - 1
                    If g_htPP.Contains(stPWd(i).Token) = True Then
                        g_htPP(stPWd(i).Token) = stPWd(i)
                    Else
                        g_htPP.Add(stPWd(i).Token, stPWd(i))
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' xDARTEvent record, shown in the event tracker window, which is created with an empty
    ''' rectangle when it is missing or disposed.
    ''' </summary>
    Sub ProcessxDARTEvent(ByVal BytesRecd() As Byte)
        Dim EventResponse As New xDARTEvent
        Try

            EventResponse = CType(Bytes2Struct(BytesRecd, EventResponse.GetType), xDARTEvent)
            If g_ofrmEventTracker Is Nothing OrElse g_ofrmEventTracker.IsDisposed = True Then
                g_ofrmEventTracker = New frmEventTracker(New Rectangle(0, 0, 0, 0))
            End If
            g_ofrmEventTracker.DispData(EventResponse)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' End-of-day history download per token, run on the MDI window's thread, with packets buffered
    ''' in m_htEoD. On the last packet the token is taken off g_alEoDDataReqs and its records are
    ''' flattened in arrival order. They are then stored in g_htEoDData and drawn on each end-of-day
    ''' chart of that token; earlier packets only update those charts' progress figures.
    ''' </summary>
    Sub ProcessEoD(ByVal BytesRecd() As Byte)
        Dim EoD As New EODResponse
        Dim i As Integer
        Dim CData() As TechStudies.mdlStruct.TickData
        Try
            ' Drawn on the window's thread, as ProcessTickDataResp draws.
            If g_objMDINeutrino.InvokeRequired Then g_objMDINeutrino.Invoke(New dgProcessEoD(AddressOf ProcessEoD), New Object() {BytesRecd}) : Exit Sub
            EoD = CType(Bytes2Struct(BytesRecd, EoD.GetType), EODResponse)
            If m_htEoD.Contains(EoD.Token) = True Then
                Dim al As ArrayList = CType(m_htEoD(EoD.Token), ArrayList)
                al.Add(EoD)
                SyncLock m_htEoD
                    m_htEoD(EoD.Token) = al
                End SyncLock
            Else
                Dim al As New ArrayList
                al.Add(EoD)
                SyncLock m_htEoD
                    m_htEoD.Add(EoD.Token, al)
                End SyncLock
            End If
            If EoD.DownloadComplete = True Then
                If g_alEoDDataReqs.IndexOf(EoD.Token) <> -1 Then g_alEoDDataReqs.Remove(EoD.Token)

                Dim al As New ArrayList
                Dim AL1 As ArrayList, stBT As EODResponse
                AL1 = CType(m_htEoD(EoD.Token), ArrayList)
                SyncLock m_htEoD
                    m_htEoD.Remove(EoD.Token)
                End SyncLock
                For Each stBT In AL1
                    For i = 0 To stBT.NoOfRecords - 1
                        al.Add(stBT.Data(i))
                    Next
                Next
                AL1.Clear()

                ' g_htEoDData keeps the flattened list, which is replaced on every completed
                ' download for the token.
                If g_htEoDData.Contains(EoD.Token) = True Then
                    g_htEoDData.Item(EoD.Token) = al
                Else
                    g_htEoDData.Add(EoD.Token, al)
                End If
                ' The same list is both cached and converted; CData is the array the charts take
                ' as their ticks.
                CData = EoDData2ChartData(al)
                Dim MyChildForm As Form
                Dim objChart As xCharts.frmChart
                For Each MyChildForm In g_objMDINeutrino.MdiChildren
                    If MyChildForm.Name.ToUpper() = "frmChart".ToUpper Then
                        objChart = CType(MyChildForm, xCharts.frmChart)
                        ' Only a chart that shows this token in the EndOfDay period is redrawn;
                        ' intraday charts of the same token are left alone.
                        If objChart.Token = EoD.Token AndAlso objChart.ChartPeriod = TechStudies.mdlStruct.eChartPeriod.EndOfDay Then
                            objChart.Ticks = CData
                            ' Handed over as xCharts' own start hands its daily bars (all in one
                            ' packet), so that the chart takes each one as a whole day's bar.
                            objChart.TotDataPkts = 1
                            objChart.DataPktRecd = 1
                            objChart.StartDataPoint = 0
                            ' The whole series is made visible: for 250 bars the drawn range is 0
                            ' to 249.
                            objChart.EndDataPoint = objChart.Ticks.Length - 1
                            objChart.DrawChart(False, True)
                        End If
                    ElseIf MyChildForm.Name.ToUpper() = "frmTickList".ToUpper Then
                        If TypeOf MyChildForm Is xCharts.frmTickListing Then
                        Else
                            Dim FrmTL As frmTickList
                            FrmTL = CType(MyChildForm, frmTickList)
                            ' Every frmTickList child that is not an xCharts tick listing gets the
                            ' full list, with no token test here.
                            FrmTL.DisplayData(al)
                        End If
                    End If
                Next
            Else
                Dim MyChildForm As Form
                Dim objChart As xCharts.frmChart
                For Each MyChildForm In g_objMDINeutrino.MdiChildren
                    If MyChildForm.Name.ToUpper() = "frmChart".ToUpper Then
                        objChart = CType(MyChildForm, xCharts.frmChart)
                        If objChart.Token = EoD.Token AndAlso objChart.ChartPeriod = TechStudies.mdlStruct.eChartPeriod.EndOfDay Then
                            ' Same packet estimate as for back tests: TotalTicks 250 gives 3
                            ' expected packets, against the count buffered so far.
                            objChart.TotDataPkts = (EoD.TotalTicks \ 100) + 1
                            objChart.DataPktRecd = CType(m_htEoD(EoD.Token), ArrayList).Count
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Delegates through which ProcessEoD and ProcessPivotWatch re-invoke themselves with the same
    ''' bytes via g_objMDINeutrino.Invoke when called off the window's thread.
    ''' </summary>
    Private Delegate Sub dgProcessEoD(ByVal BytesRecd() As Byte)
    Private Delegate Sub dgProcessPivotWatch(ByVal BytesRecd() As Byte)

    ''' <summary>
    ''' Market close statistics arrive as MktCloseStatsMM packets, gathered in a Static list created
    ''' on first use. When one flags DownloadComplete, the non-empty entries of all packets are
    ''' merged into fullArray, the list is cleared, and the array goes to the close statistics
    ''' window when it is set.
    ''' </summary>
    Function ProcessMktCloseStats(ByVal BytesRecd() As Byte) As Boolean
        Static AL As ArrayList
        Dim MktCloseStatsResponse As New MktCloseStatsMM
        Dim fullArray() As MKTCLOSESTATISTICS
        Dim i As Integer
        Try
            ' A Static declared without New starts as Nothing, hence the list is created on the
            ' first packet.
            If IsNothing(AL) Then AL = New ArrayList
            MktCloseStatsResponse = CType(Bytes2Struct(BytesRecd, MktCloseStatsResponse.GetType), MktCloseStatsMM)
            AL.Add(MktCloseStatsResponse)

            If MktCloseStatsResponse.DownloadComplete Then
                ReDim fullArray(-1)
                For j As Integer = 0 To AL.Count - 1
                    Dim stMktCloseStatsMM As MktCloseStatsMM = CType(AL(j), MktCloseStatsMM)
                    ' The array first grows by the packet's full Data length and is trimmed
                    ' afterwards if the packet ends early.
                    ReDim Preserve fullArray(fullArray.Length + stMktCloseStatsMM.Data.Length - 1)

                    For i = 0 To stMktCloseStatsMM.Data.Length - 1
                        If stMktCloseStatsMM.Data(i).ScripCode <> 0 Then
                            ' Entries are placed at j * 25 + i, which relies on each packet's Data
                            ' holding 25 entries; the first zero ScripCode ends a packet's
                            ' entries.
                            fullArray((j * 25) + i) = stMktCloseStatsMM.Data(i)
                        Else
                            Exit For
                        End If
                    Next

                    ' After a full packet the For loop leaves i equal to Data.Length and nothing
                    ' is trimmed; after an early stop the array is cut to the entries kept. With
                    ' 25-entry packets, a full first packet gives 25 entries. A second packet with
                    ' 10 non-zero codes grows the array to 50 and writes slots 25 to 34; the loop
                    ' exits with i = 10, and the ReDim to upper bound 34 leaves 35 entries.
                    If i <> stMktCloseStatsMM.Data.Length Then ReDim Preserve fullArray(j * 25 + i - 1)

                Next
                AL.Clear()
                If Not IsNothing(g_objfrmMktCloseStat) Then g_objfrmMktCloseStat.PopulateMktCloseStats(fullArray)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function


End Module
