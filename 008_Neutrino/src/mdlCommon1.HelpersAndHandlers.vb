' Shared form references and helpers for the trading client: they update the cached index values,
' pass a client-code change to every other open form, and hand order-book additions to pool
' threads. They also answer scrip-master, strategy and chart events. Requests held in
' g_htReqAfterScripMastDwnld wait until the scrip master finishes downloading; the download
' handler then sends them and refreshes book names and market-watch screens. The local order
' number is saved in a per-user file stamped with the day. IncrLOI writes that file and FetchLOI
' reads it back, so a restart on the same day continues the count.
#Region " Imports "
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports system.Environment
Imports ClassLibrary
Imports ClientServer
Imports GalneVex
Imports GalneVex.Custom
#End Region

Partial Public Module mdlCommon1

#Region " Public Variable Declarations "
    ''' <summary>
    ''' Every form field below may be Nothing or disposed; ClientCodeChanged checks both before
    ''' calling into a form.
    ''' </summary>
    Public g_ofrmTrdModf As frmTrdModf  'Form to cancel or Modify an order
    Public g_objFrmReport As frmReport
    Public g_objFrmOrdBook As frmReport     'Pending Order Book
    Public g_objFrmTrdBook As frmReport     'Trade Book
    Public g_objFrmNetPosn As frmReport     'Net Positions
    Public g_objFrmMargin As frmMargin
    Public g_objFrmHoldings As frmHoldings
    Public g_objFrmAbacus As frmAbacus
    ''' <summary>
    ''' Holds requests sent before the scrip master is ready, keyed by message code, so only one
    ''' request per code waits. The download-completed handler copies and empties it under its own
    ''' lock.
    ''' </summary>
    Public g_htReqAfterScripMastDwnld As Hashtable
    ''' <summary>
    ''' Target of EchoMsg lines; while it is Nothing those messages are dropped.
    ''' </summary>
    Public g_objLog As clsWriteLog
    ''' <summary>
    ''' One writer per strategy ID, created on that strategy's first log line and kept for the life
    ''' of the process.
    ''' </summary>
    Private m_htLog As New Hashtable
#End Region

#Region " Public Functions "
    ''' <summary>
    ''' Merges one index tick into g_slIndices, keyed by index ID. A known index has its entry read,
    ''' updated by PopIndex and stored back under the same key. An unknown index is added only when
    ''' the tick carries a name, so nameless ticks for new IDs are ignored.
    ''' </summary>
    Public Sub UpdateIdxGblVar(ByVal stIdx As Custom.Indices_Heap_1MCX)
        Try
            Dim stMDIIdx As New stMDIIndex

            Dim eIdxID As eIndices
            eIdxID = stIdx.Indices.IndexID
            If g_slIndices.Contains(eIdxID) = True Then
                stMDIIdx = g_slIndices(eIdxID)
                Call PopIndex(stMDIIdx.Index, stIdx.Indices.IndexValue, stIdx.Indices.ClosingIndex)
                g_slIndices(eIdxID) = stMDIIdx
            Else
                If stIdx.Indices.IndexName <> String.Empty Then
                    stMDIIdx.Index.IndexID = stIdx.Indices.IndexID
                    stMDIIdx.Index.IndexName = stIdx.Indices.IndexName
                    Call PopIndex(stMDIIdx.Index, stIdx.Indices.IndexValue, stIdx.Indices.ClosingIndex)
                    g_slIndices.Add(eIdxID, stMDIIdx)
                End If
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every form that reacts to the client code is notified except the sender, which has already
    ''' applied the change. Forms that are Nothing or disposed are skipped.
    ''' </summary>
    Public Sub ClientCodeChanged(ByVal sender As Object)
        Try
            ' The order form keeps its own order client code, and "ALL" is never copied into
            ' ClCdForOrder, so orders always carry a single client.
            If sender.Equals(g_objFrmOrder) = False Then
                If gblVar.ClientCode <> "ALL" Then
                    gblVar.ClCdForOrder = gblVar.ClientCode
                End If
            End If
            If sender.Equals(g_objFrmReport) = False AndAlso (g_objFrmReport Is Nothing = False AndAlso g_objFrmReport.IsDisposed = False) Then
                g_objFrmReport.OnClientCodeChanged()
            End If
            If sender.Equals(g_objFrmOrdBook) = False AndAlso (g_objFrmOrdBook Is Nothing = False AndAlso g_objFrmOrdBook.IsDisposed = False) Then
                g_objFrmOrdBook.OnClientCodeChanged()
            End If
            If sender.Equals(g_objFrmTrdBook) = False AndAlso (g_objFrmTrdBook Is Nothing = False AndAlso g_objFrmTrdBook.IsDisposed = False) Then
                g_objFrmTrdBook.OnClientCodeChanged()
            End If
            If sender.Equals(g_objFrmNetPosn) = False AndAlso (g_objFrmNetPosn Is Nothing = False AndAlso g_objFrmNetPosn.IsDisposed = False) Then
                g_objFrmNetPosn.OnClientCodeChanged()
            End If
            If sender.Equals(g_objFrmMargin) = False AndAlso (g_objFrmMargin Is Nothing = False AndAlso g_objFrmMargin.IsDisposed = False) Then
                g_objFrmMargin.OnClientCodeChanged()
            End If
            If sender.Equals(g_objFrmHoldings) = False AndAlso (g_objFrmHoldings Is Nothing = False AndAlso g_objFrmHoldings.IsDisposed = False) Then
                g_objFrmHoldings.OnClientCodeChanged()
            End If
            If sender.Equals(g_objFrmOrder) = False AndAlso (g_objFrmOrder Is Nothing = False AndAlso g_objFrmOrder.IsDisposed = False) Then
                g_objFrmOrder.OnClientCodeChanged()
            End If
            If sender.Equals(g_ofrmTrdModf) = False AndAlso (g_ofrmTrdModf Is Nothing = False AndAlso g_ofrmTrdModf.IsDisposed = False) Then
                g_ofrmTrdModf.OnClientCodeChanged()
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once; the order book is updated later on a pool thread. Each call gets its own
    ''' clsAdd2OrdBook, so queued items share no state through this method.
    ''' </summary>
    Public Sub Add2OrdBook(ByVal stOrderPacket As OrderPacket, ByVal OrdReq As Custom.OrderRequest)
        Try
            Dim objAdd2OrdBook As New clsAdd2OrdBook
            objAdd2OrdBook.OrdPkt = stOrderPacket
            objAdd2OrdBook.OER = OrdReq
            ThreadPool.QueueUserWorkItem(AddressOf objAdd2OrdBook.Add2OrdBook)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same queueing as the two-argument form, but OrdPkt is left at its default and only the order
    ''' request is set.
    ''' </summary>
    Public Sub Add2OrdBook(ByVal OrdReq As Custom.OrderRequest)
        Try
            Dim objAdd2OrdBook As New clsAdd2OrdBook
            objAdd2OrdBook.OER = OrdReq
            ThreadPool.QueueUserWorkItem(AddressOf objAdd2OrdBook.Add2OrdBook)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Spread-order version of Add2OrdBook: the packet and request go to a new clsAdd2SpdOrdBook,
    ''' run on a pool thread.
    ''' </summary>
    Public Sub Add2SPDOrdBook(ByVal stOrderPacket As SPDOrderPacket, ByVal OrdReq As Custom.SPDOrderRequest)
        Try
            Dim objAdd2OrdBook As New clsAdd2SpdOrdBook
            objAdd2OrdBook.OrdPkt = stOrderPacket
            objAdd2OrdBook.OER = OrdReq
            ThreadPool.QueueUserWorkItem(AddressOf objAdd2OrdBook.Add2OrdBook)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Numbers are read as a value for SecondsFrom1980ToDt, and text is parsed with Date.TryParse.
    ''' Anything else, or an error, gives the date that SecondsFrom1980ToDt returns for 0, so
    ''' callers never get an exception from here.
    ''' </summary>
    Public Function Conv2Date(ByVal value As Object) As Date
        Try
            Dim dtExpiry As Date
            If IsNumeric(value) = True Then
                Conv2Date = SecondsFrom1980ToDt(value)
                Exit Function
            End If
            If Date.TryParse(Conv2Str(value), dtExpiry) = True Then
                Return dtExpiry
            End If
            Conv2Date = SecondsFrom1980ToDt(0)
        Catch ex As Exception
            Call ErrorLog(ex)
            Conv2Date = SecondsFrom1980ToDt(0)
        End Try
    End Function

    ''' <summary>
    ''' Index numbers map to tokens by a fixed offset: 1 gives 200000. The Short range keeps the sum
    ''' between 167231 and 232766, so the UInteger result cannot go negative.
    ''' </summary>
    Public Function GetIndexToken(ByVal iIndex As Short) As UInteger
        Try
            GetIndexToken = iIndex + 199999
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' If the node cannot be built, a node with empty text is returned instead, so callers always
    ''' receive a node.
    ''' </summary>
    Public Function Array2Node(ByVal sStr As String) As TreeNode
        Try
            Array2Node = New Windows.Forms.TreeNode(sStr)
        Catch ex As Exception
            Call ErrorLog(ex)
            Array2Node = New Windows.Forms.TreeNode("")
        End Try
    End Function

    ''' <summary>
    ''' The form is reused while it exists and is created again only after it is closed or disposed;
    ''' the empty rectangle is passed to its constructor.
    ''' </summary>
    Public Sub ICEXAutoTrdg()
        Try
            If g_objFrmAbacus Is Nothing = True OrElse g_objFrmAbacus.IsDisposed = True Then
                g_objFrmAbacus = New frmAbacus(New Rectangle(0, 0, 0, 0))
            End If
            g_objFrmAbacus.Show()
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Local Sub(s) / Function(s) "
    ''' <summary>
    ''' Orders raised by g_objAbacus follow the same pool-thread path as manual orders.
    ''' </summary>
    Private Sub g_objAbacus_Add2OrdBook(ByVal stOrderPacket As OrderPacket, ByVal OrdReq As Custom.OrderRequest) Handles g_objAbacus.Add2OrdBook
        Try
            Add2OrdBook(stOrderPacket, OrdReq)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_objAbacus_EchoMsg(ByVal sMsg As String) Handles g_objAbacus.EchoMsg
        Try
            If g_objLog Is Nothing = False Then
                ' Each line is stamped with the local time: day, month abbreviation, two-digit
                ' year, 24-hour time and four digits of fractional seconds.
                g_objLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss:ffff") & " " & sMsg)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once the scrip master has downloaded. Book rows are renamed first, then the held
    ''' requests are sent, then the market-watch screens are refreshed.
    ''' </summary>
    Private Sub g_objScripMaster_DownloadCompleted() Handles g_objScripMaster.DownloadCompleted
        Try
            g_objOrderBook.UpdateScripName()
            g_objTradeBook.UpdateScripName()
            g_objNetPosn.UpdateScripName()
            Dim ht As Hashtable
            ' The table is copied and cleared inside the lock, and the copy is sent outside it.
            ' Requests added while sending therefore wait for the next download, and other threads
            ' are not blocked during the sends.
            SyncLock g_htReqAfterScripMastDwnld
                ht = g_htReqAfterScripMastDwnld.Clone
                g_htReqAfterScripMastDwnld.Clear()
            End SyncLock
            If ht.Count > 0 Then
                For Each Msg As DictionaryEntry In ht
                    Dim Code As MessageCodes
                    Code = Msg.Key
                    SendMsg2RC(Msg.Value, Code)
                    ' Only order-book, trade-book and BOD report requests produce a status
                    ' message; other held codes are sent without one.
                    If Code = MessageCodes.ReqForOrdBk Then
                        g_objMDINeutrino.ShowMsg("Req for OrdBk kept in memory sent now", eMsgType.SysMsg, True, False, 0, ExchSegment.None)
                    ElseIf Code = MessageCodes.ReqForTrdBk Then
                        g_objMDINeutrino.ShowMsg("Req for TrdBk kept in memory sent now", eMsgType.SysMsg, True, False, 0, ExchSegment.None)
                    ElseIf Code = MessageCodes.ReqForBODRepSnpsht Then
                        g_objMDINeutrino.ShowMsg("Req for BoDRep kept in memory sent now", eMsgType.SysMsg, True, False, 0, ExchSegment.None)
                    End If
                Next
            End If
            ' Market-watch screens can sit inside a tab page of frmTabsMW or stand alone as MDI
            ' children, so both layouts are walked. Each one reloads its scrip data and toolbar.
            For Each chdFrm As Form In g_objMDINeutrino.MdiChildren
                If TypeOf chdFrm Is frmTabsMW Then
                    Dim oFrmTabs As frmTabsMW = DirectCast(chdFrm, frmTabsMW)
                    For Each oTP As TabPage In oFrmTabs.tabForms.TabPages
                        If TypeOf oTP.Controls(0) Is frmMarketWatch Then
                            Dim oMW As frmMarketWatch = TryCast(oTP.Controls(0), frmMarketWatch)
                            If oMW Is Nothing = False Then
                                oMW.UpdScripData()
                                oMW.PopulateScripSelToolBar()
                            End If
                        End If
                    Next
                ElseIf TypeOf chdFrm Is frmMarketWatch Then
                    Dim oMW As frmMarketWatch = DirectCast(chdFrm, frmMarketWatch)
                    oMW.UpdScripData()
                    oMW.PopulateScripSelToolBar()
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the download handler, this one only refills scrip pickers: the market-watch toolbars
    ''' and the currency-watch combo box. Forms are matched by their Name, compared in upper case,
    ''' rather than only by type.
    ''' </summary>
    Private Sub g_objScripMaster_ReadMasterDone() Handles g_objScripMaster.ReadMasterDone
        Try
            If IsNothing(g_objMDINeutrino) = False Then
                'Populate scrip select toolbar for marketwatch and currencyawatch screens
                For Each chdFrm As Form In g_objMDINeutrino.MdiChildren
                    ' A tab host is recognised by either of two names, and the TypeOf check then
                    ' guards the cast. Tab pages that do not hold a frmMarketWatch give Nothing
                    ' from TryCast and are skipped.
                    If chdFrm.Name.ToUpper = "frmTabsmw".ToUpper OrElse chdFrm.Name.ToUpper = "FRMTABS".ToUpper Then
                        If TypeOf chdFrm Is frmTabsMW Then
                            Dim oTabFrm As frmTabsMW = CType(chdFrm, frmTabsMW)
                            For Each oTP As TabPage In oTabFrm.tabForms.TabPages
                                Dim oMw As frmMarketWatch = TryCast(oTP.Controls(0), frmMarketWatch)
                                If oMw Is Nothing = False Then
                                    oMw.PopulateScripSelToolBar()
                                End If
                            Next
                        End If
                    ElseIf chdFrm.Name.ToUpper = "frmMarketWatch".ToUpper Then
                        Dim oMw As frmMarketWatch = CType(chdFrm, frmMarketWatch)
                        oMw.PopulateScripSelToolBar()
                    ElseIf chdFrm.Name.ToUpper = "g_objFrmCurrMW".ToUpper Then
                        Dim oCurrMW As frmCurrMW = CType(chdFrm, frmCurrMW)
                        oCurrMW.PopulateComboBox()
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The scrip master asks for a full download of one segment; the segment is passed unchanged to
    ''' RequestScripMaster.
    ''' </summary>
    Private Sub g_objScripMaster_ReqCurrMasterFullDwnld(ByVal Seg As Custom.ExchSegment) Handles g_objScripMaster.ReqMasterFullDwnld
        Try
            RequestScripMaster(Seg)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inverts each colour channel by XOR with 255; for example (10, 200, 255) becomes (245, 55,
    ''' 0). The three-argument FromArgb always returns a fully opaque colour.
    ''' </summary>
    Public Function GetContrastColor(ByVal OrgnColor As System.Drawing.Color) As System.Drawing.Color
        Try
            GetContrastColor = System.Drawing.Color.FromArgb(OrgnColor.R Xor &HFF, OrgnColor.G Xor &HFF, OrgnColor.B Xor &HFF)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds a delivery order for a chart request, for the client and user in gblVar, and sends it
    ''' with ReqPlaceOrd. The price decides the order kind. A negative price makes a market order
    ''' that is not IOC. A price of 0 makes a market IOC order. A price of 101.5 makes a limit IOC
    ''' order at 101.5.
    ''' </summary>
    Private Sub g_objChartForms_PlaceOrder(ByVal iToken As UInteger, ByVal OrdTyp As eOrderType, ByVal iQty As Integer, ByVal sngLimitPrice As Single) Handles g_objChartForms.PlaceOrder
        Try
            Dim Pkt() As Byte
            Dim FullPkt() As Byte
            Dim OEPkt As New OrderRequest
            OEPkt.ReqType = eRequestType.Place
            OEPkt.Segment = g_objScripMaster.GetSegment(iToken)
            OEPkt.OrderType = OrdTyp
            OEPkt.ProdType = eProdType.Delivery
            OEPkt.Token = iToken
            OEPkt.Symbol = g_objScripMaster.GetSymbol(iToken, "L")
            ' Only currency-segment orders carry instrument type, expiry and strike, taken from
            ' the scrip master by token.
            If OEPkt.Segment = ExchSegment.NSECurr Then
                OEPkt.InstType = g_objScripMaster.InstType(iToken)
                OEPkt.UnderlyingType = eUnderlyingType.None
                OEPkt._ExpiryDate = g_objScripMaster.GetValue(iToken, "Expiry")
                OEPkt.StrikePrice = g_objScripMaster.GetValue(iToken, "StrikePrice")
            End If
            OEPkt.Qty = iQty
            ' The disclosed quantity equals the full quantity, so nothing is hidden from the
            ' market.
            OEPkt.DiscQty = iQty
            OEPkt.LimitPrice = Math.Max(sngLimitPrice, 0)
            OEPkt.AtMarket = (sngLimitPrice <= 0)
            OEPkt.StopLoss = False
            OEPkt.IOC = (sngLimitPrice >= 0)
            OEPkt.ProdType = eProdType.Delivery
            OEPkt.AfterHours = False
            OEPkt.ClientCode = gblVar.ClientCode
            OEPkt.OrderRequesterCode = gblVar.UserID
            OEPkt.ProCli = eProCli.Client
            OEPkt.LocalOrderTime = GetDate()
            OEPkt.TrdQty = 0
            OEPkt.PendQty = 0
            OEPkt.MarketLot = g_objScripMaster.GetMarketLot(iToken)
            ' The NNF field comes from the user's info for this order's segment, converted to a
            ' Long.
            OEPkt.NNFField = Conv2Lng(gblVar.UserInfo(OEPkt.Segment).UserInfo)
            Pkt = Struct2Bytes(OEPkt)
            Dim hdr As New MSG_HEADER
            hdr.MsgCd = MessageCodes.ReqNOrderEntry
            ' MsgLen counts both the header and the body; for example a 100-byte body with a
            ' 20-byte header gives 120.
            hdr.MsgLen = Pkt.Length + Marshal.SizeOf(hdr)
            FullPkt = AddUp(Struct2Bytes(hdr), Pkt)
            ReqPlaceOrd(OEPkt)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub g_oNeutrino_ProcessDataPacket(ByVal Bytes2Process() As Byte, ByVal MsgCd As UShort) Handles g_oNeutrino.ProcessDataPacket
    End Sub


    ''' <summary>
    ''' Type-ahead for a combo box. After each character key, the first item that starts with the
    ''' typed text fills the rest of the box. The added part is selected so the next key replaces
    ''' it. Typing "ni" with item "NIFTY" shows "niFTY" with "FTY" selected. The typed letters keep
    ''' their case.
    ''' </summary>
    Public Sub AutoCompleteCombo_KeyUp(ByVal cbo As ComboBox, ByVal e As KeyEventArgs)
        Try
            Select Case e.KeyCode
                ' Backspace, Delete, the modifier keys and End through Down (End, Home and the
                ' arrows) do no completion, so the user can remove or move over the suggested
                ' text.
                Case Keys.Back, Keys.End To Keys.Down, Keys.ShiftKey, Keys.ControlKey, Keys.Delete
                Case Else
                    Dim strComboText As String = cbo.Text
                    Dim iMatchIndex As Integer = cbo.FindString(strComboText)
                    If iMatchIndex >= 0 Then
                        Dim oMatchItem As Object = cbo.Items(iMatchIndex)
                        Dim sMatchString As String = cbo.GetItemText(oMatchItem)
                        Dim sAlteredMatchString As String = sMatchString.Substring(strComboText.Length)
                        cbo.Text = (strComboText + sAlteredMatchString)
                        cbo.SelectionStart = strComboText.Length
                        cbo.SelectionLength = sAlteredMatchString.Length
                    End If
            End Select
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An exact, case-insensitive match selects that item. Text matching no item gives -1, which
    ''' clears the selection.
    ''' </summary>
    Public Sub AutoCompleteCombo_Leave(ByVal cbo As ComboBox)
        Try
            cbo.SelectedIndex = cbo.FindStringExact(cbo.Text)
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    Private Sub ShowMsg(ByVal State As Object)
        MsgBox("Some message")
    End Sub

    ''' <summary>
    ''' Each strategy writes to its own file under ATSLogs, named from its algo name, group name and
    ''' the day of its first log line. The writer is cached, so lines after midnight still go to
    ''' that first file while the process runs.
    ''' </summary>
    Private Sub g_objRngAlgos_WriteLog(ByVal iAlgoID As UShort, ByVal sLog As String) Handles g_objRngAlgos.WriteLog
        Try
            If m_htLog.Contains(iAlgoID) = False Then
                Dim sFP As String = g_objRngAlgos.Item(iAlgoID).AlgoName & "_" & g_objRngAlgos.Item(iAlgoID).GrpName
                Dim objLog As New clsWriteLog(Application.StartupPath & "\ATSLogs\ATSLog" & Now.ToString("yyMMdd") & "_" & sFP & ".txt")
                m_htLog.Add(iAlgoID, objLog)
            End If
            CType(m_htLog(iAlgoID), clsWriteLog).Add(sLog)
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    Public Function RndTo2Dec(ByVal sngInput As Single) As Single
        Return Math.Round(sngInput, 2)
    End Function

    ''' <summary>
    ''' Takes the next local order number; for example 41 becomes 42, stored as the only record of
    ''' LOI.dat with today's date. The file is written before gblVar.LocalOrderID changes, so a
    ''' failed write leaves the counter as it was and returns 0.
    ''' </summary>
    Public Function IncrLOI() As UInt16
        Try
            ' Past 65535 the assignment overflows. The exception is logged and 0 is returned.
            ' Strategies place orders from pool threads: one caller at a time takes the next number
            ' (gblVar.LocalOrderID is set here too) and writes the file.
            SyncLock gblVar
                Dim iNewLOI As UInt16 = gblVar.LocalOrderID + 1
                Dim sFileName As String = Application.StartupPath & "\" & gblVar.UserID & "\LOI.dat"
                Dim arrLOI As New ArrayList
                Dim oLOI As New LOI
                oLOI.LOIDt = GetDate.Date
                oLOI.LOI = iNewLOI
                arrLOI.Add(oLOI)
                Dim oFileIO As New clsFileIO
                oFileIO.Serialize2File(arrLOI, sFileName)
                gblVar.LocalOrderID = iNewLOI
                Return iNewLOI
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the first record of the user's LOI.dat. Its number is returned only if it is dated
    ''' today. A missing or empty file, an older date or a read error all return 0, so numbering
    ''' starts again each day.
    ''' </summary>
    Public Function FetchLOI() As UInt16
        Try
            Dim sFileName As String = Application.StartupPath & "\" & gblVar.UserID & "\LOI.dat"
            Dim arrLOI As New ArrayList
            Dim oFileIO As New clsFileIO
            oFileIO.ReadFile2ArrList(sFileName, arrLOI)
            If arrLOI.Count > 0 Then
                Dim oLOI As New LOI
                oLOI = arrLOI(0)
                If Date.Compare(GetDate.Date, oLOI.LOIDt) = 0 Then
                    Return oLOI.LOI
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Fewer than two bytes, a Nothing array or data that is not an image all set NewImage to
    ''' Nothing rather than throw. The MemoryStream is left open, which Image.FromStream needs for
    ''' as long as the image is used.
    ''' </summary>
    Public Sub Byte2Image(ByRef NewImage As Image, ByVal ByteArr() As Byte)
        Try
            If ByteArr.GetUpperBound(0) > 0 Then
                Dim ms As New MemoryStream(ByteArr)
                NewImage = Image.FromStream(ms)
            Else
                NewImage = Nothing
            End If
        Catch ex As Exception
            NewImage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Turns a trade confirmation into a trade record. The Old client code and Old broker trade ID
    ''' are set to the current ones. Symbol, series, strike and expiry come from the scrip master by
    ''' token. The record is created before the Try, so after an error the fields filled so far are
    ''' still returned.
    ''' </summary>
    Public Function Conf2TrdPkt(ByVal oTrdConf As TradeConf) As Custom.TradeRequest
        Conf2TrdPkt = New TradeRequest
        Try
            Conf2TrdPkt.BrokerOrderID = oTrdConf.BrokerOrderID
            Conf2TrdPkt.ClientCode = oTrdConf.ClientCode
            Conf2TrdPkt.OldClientCode = oTrdConf.ClientCode
            Conf2TrdPkt.ExchOrderID = oTrdConf.ExchOrderID
            Conf2TrdPkt.ExchTradeID = oTrdConf.ExchTradeID
            Conf2TrdPkt.ExchTradeTime = oTrdConf.ExchTradeTime
            Conf2TrdPkt.OrdQty = oTrdConf.OrderQty
            Conf2TrdPkt.OrderRequesterCode = oTrdConf.OrderRequesterCode
            Conf2TrdPkt.OrderType = oTrdConf.OrderType
            Conf2TrdPkt.OrdUpdTime = oTrdConf.OrdUpdTime
            Conf2TrdPkt.PendQty = oTrdConf.PendQty
            Conf2TrdPkt.PreOpen = oTrdConf.PreOpen
            Conf2TrdPkt.ProdType = oTrdConf.ProdType
            Conf2TrdPkt.ReqType = oTrdConf.ReqType
            Conf2TrdPkt.BrokerTradeID = oTrdConf.BrokerReqID
            Conf2TrdPkt.OldBrokerTradeID = oTrdConf.BrokerReqID
            Conf2TrdPkt.Segment = oTrdConf.Segment
            Conf2TrdPkt.Token = oTrdConf.Token
            Conf2TrdPkt.Symbol = g_objScripMaster.GetName(Conf2TrdPkt.Token)
            Conf2TrdPkt.Series = Conv2Str(g_objScripMaster.GetValue(Conf2TrdPkt.Token, "Series"))
            Conf2TrdPkt.StrikePrice = Conv2Sng(g_objScripMaster.GetValue(Conf2TrdPkt.Token, "StrikePrice"))
            Conf2TrdPkt.ExpiryDate = Conv2Date(g_objScripMaster.GetValue(Conf2TrdPkt.Token, "Expiry"))
            Conf2TrdPkt.TrdPrice = oTrdConf.TrdPrice
            Conf2TrdPkt.TrdQty = oTrdConf.TrdQty
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Waits until a book's busy flag is clear and sets it, the test and the set in one step under
    ''' the book's lock. bPump lets a caller on the UI thread keep painting while it waits.
    ''' </summary>
    Friend Sub EnterProcess(ByRef bInProcess As Boolean, ByVal oLock As Object, Optional ByVal bPump As Boolean = False)
        ' The lock is held only for the test-and-set and is released before sleeping, so the
        ' thread that owns the flag can clear it. Nothing here clears the flag; the owner must
        ' reset it, or every waiting caller loops for good.
        Do
            SyncLock oLock
                If Not bInProcess Then
                    bInProcess = True
                    Return
                End If
            End SyncLock
            ' DoEvents runs only when asked. Calling it off the UI thread, or re-entering UI code
            ' while waiting, is up to the caller.
            If bPump Then Application.DoEvents()
            Thread.Sleep(1)
        Loop
    End Sub
End Module
