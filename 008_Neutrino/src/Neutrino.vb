' Feeds downloaded report packets into the order book, trade book and net position held in shared
' global objects, and queues received confirmation buffers for later replay. clsPopOrdBook and
' clsPopTrdBook walk lists of fixed-size response packets record by record. Each record is added
' either through a bulk SQLite path or directly, while progress goes to the MDI window and to any
' open, undisposed report forms. Each class sets its target books' Populating flag for the run and
' polls its abort flag after each record of its first packet list. Apart from the early return in
' PopTrdBook while BoD is in process, Completed is raised once per run, whether it finishes,
' aborts or fails. clsConfs collects byte buffers with their message codes under a lock and hands
' them to ProcessRCBytesRecd when ProcessConfs is called.
Option Explicit On
Option Strict On
Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Loads the OrdersReportRes packets in alstOrderRep into g_objOrderBook. Fill the list before
''' calling PopOrdBook, and listen for Completed to learn when the run ends.
''' </summary>
Public Class clsPopOrdBook
    Event Completed()

    ''' <summary>
    ''' m_bAbort is polled by PopOrdBook after each record and is cleared again when a run ends
    ''' normally or through AbortProcess.
    ''' </summary>
    Dim m_alstOrderRep As ArrayList, m_bAbort As Boolean

    Public Property alstOrderRep() As ArrayList
        Get
            Return m_alstOrderRep
        End Get
        Set(ByVal Value As ArrayList)
            m_alstOrderRep = Value
        End Set
    End Property

    ''' <summary>
    ''' Requests a stop of a running PopOrdBook and sets AbortOrdBk on the report and order book
    ''' forms that are open. The forms get AbortOrdBk = False back when the run finishes or aborts.
    ''' </summary>
    Public Property Abort() As Boolean
        Get
            Return m_bAbort
        End Get
        Set(ByVal Value As Boolean)
            m_bAbort = True
            If m_bAbort Then
                If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                    g_objFrmReport.AbortOrdBk = True
                End If

                If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then
                    g_objFrmOrdBook.AbortOrdBk = True
                End If
            End If
        End Set
    End Property

    Public Sub New()
        m_bAbort = False
        m_alstOrderRep = New ArrayList
    End Sub

    ''' <summary>
    ''' The state argument is not read; the Object parameter gives the method the shape of a
    ''' WaitCallback. Packets are processed in list order, and each holds up to 15 order records.
    ''' </summary>
    Public Sub PopOrdBook(ByVal state As Object)
        Dim iProgress As Integer, OrdersRes As OrdersReportRes
        Try
            ' Populating stays True while records are added and is set back to False before the
            ' forms are asked to display the book.
            g_objOrderBook.Populating = True
            ' When Purge is set, the book's table is emptied first, so the packets replace the
            ' existing orders instead of adding to them.
            If g_objOrderBook.Purge Then g_objOrderBook.ClearDT()

            '---- Show Progess as Requests have been sent to Host & process received responses
            For i As Integer = 0 To m_alstOrderRep.Count - 1
                OrdersRes = CType(m_alstOrderRep(i), OrdersReportRes)
                ' The first figure is the number of packets still to go after this one. With 5
                ' packets, index 0 shows 4 of 5 and the last shows 0 of 5.
                g_objMDINeutrino.ShowRepDnldProg(eRepType.OrdersReport, m_alstOrderRep.Count - i - 1, m_alstOrderRep.Count)
                g_objMDINeutrino.ShowMsg("Processing Order Report.." & "Packet No " & CStr(i + 1), eMsgType.SysMsg)
                For j As Integer = 0 To 14
                    '-- When count not achieved check for Order no = 0
                    If OrdersRes.Data(j).BrokerOrderID = CDec(0) Then Exit For
                    ' The SQLite path batches rows through BulkAdd, and every exit after it,
                    ' including abort, calls FinishBulkAdd to close the batch.
                    If gblVar.SQLite Then
                        g_objOrderBook.BulkAdd(OrdersRes.Data(j).ClientCode, OrdersRes.Data(j))
                    Else
                        g_objOrderBook.Add(OrdersRes.Data(j).ClientCode, OrdersRes.Data(j))
                    End If
                    ' Running record index across packets at 15 per packet: packet i = 2, record j
                    ' = 4 gives 34.
                    iProgress = (i * 15) + j
                    If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.UpdProgress(eRepType.OrdersReport, iProgress)
                    If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then g_objFrmOrdBook.UpdProgress(eRepType.OrdersReport, iProgress)
                    ' Abort is checked after the record has been added, so the record just
                    ' processed stays in the book.
                    If m_bAbort Then
                        If gblVar.SQLite Then g_objOrderBook.FinishBulkAdd()
                        AbortProcess()
                        ' Returning here skips the display and the final Completed, because
                        ' AbortProcess has already raised Completed.
                        Exit Sub
                    End If
                Next
            Next

            If gblVar.SQLite Then g_objOrderBook.FinishBulkAdd()

            g_objMDINeutrino.ShowRepDnldProg(eRepType.OrdersReport, m_alstOrderRep.Count, m_alstOrderRep.Count)
            g_objMDINeutrino.ShowMsg("Processing Order Report finished", eMsgType.SysMsg)
            g_objMDINeutrino.CloseRepDnldProg()
            g_objOrderBook.Populating = False
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.DisplayOrdBook(g_objOrderBook.GetAllOrders)
            If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then g_objFrmOrdBook.DisplayOrdBook(g_objOrderBook.GetAllOrders)
            ' Clears the abort state so the next run starts clear, mirroring what AbortProcess
            ' does on abort.
            m_bAbort = False
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.AbortOrdBk = False
            If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then g_objFrmOrdBook.AbortOrdBk = False
        Catch ex As Exception
            ' Errors are logged and not rethrown. Completed is still raised below, but steps after
            ' the failing line, such as resetting Populating, do not run.
            ErrorLog(ex)
        End Try

        RaiseEvent Completed()
    End Sub

    ''' <summary>
    ''' Used only on abort. It drops Populating and the forms' abort flags without displaying the
    ''' partial book, then raises Completed in place of PopOrdBook.
    ''' </summary>
    Private Sub AbortProcess()
        Try
            g_objOrderBook.Populating = False
            m_bAbort = False
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.AbortOrdBk = False
            If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then g_objFrmOrdBook.AbortOrdBk = False
            RaiseEvent Completed()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
''' <summary>
''' Loads the BoD trade packets in the global g_alcfdTrades, then the packets in alstTradeResp, into
''' g_objTradeBook and g_objNetPosn, and raises Completed when done.
''' </summary>
Public Class clsPopTrdBook
    Event Completed()

    Dim m_alstTradeResp As ArrayList
    Dim m_bAbort As Boolean

    Public Property alstTradeResp() As ArrayList
        Get
            Return m_alstTradeResp
        End Get
        Set(ByVal Value As ArrayList)
            m_alstTradeResp = Value
        End Set
    End Property

    ''' <summary>
    ''' Requests a stop and sets the trade book and net position abort flags on the open forms.
    ''' PopTrdBook polls m_bAbort only while it walks the BoD packets.
    ''' </summary>
    Public Property Abort() As Boolean
        Get
            Return m_bAbort
        End Get
        Set(ByVal Value As Boolean)
            m_bAbort = True
            If m_bAbort Then
                If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                    g_objFrmReport.AbortTrdBk = True
                End If
                If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                    g_objFrmReport.AbortNetPosn = True
                End If

                If Not g_objFrmTrdBook Is Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then
                    g_objFrmTrdBook.AbortTrdBk = True
                End If
                If Not g_objFrmNetPosn Is Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then
                    g_objFrmNetPosn.AbortNetPosn = True
                End If
            End If
        End Set
    End Property

    Public Sub New()
        m_bAbort = False
        m_alstTradeResp = New ArrayList
    End Sub

    ''' <summary>
    ''' Runs two passes at 20 records per packet, BoD packets first and then alstTradeResp. The net
    ''' position table is built after both passes.
    ''' </summary>
    Public Sub PopTrdBook(ByVal state As Object)
        Dim iProgress As Integer, iTrIndex As Integer, TradeResp As TradesReportRes, iTradeCnt As Integer, ConnID As String, TradeRes As TradesReportRes, IMOrdID As String
        Try
            ' While BoD processing is running, only PopBoDnTrdBk is set. The method then returns
            ' before Completed, leaving both books untouched.
            If gblVar.BoDInProcess Then
                gblVar.PopBoDnTrdBk = True
                Exit Sub
            End If
            '-- Populate Trade Book
            If IsNothing(g_objTradeBook) Then g_objTradeBook = New clsTradeBook(gblVar.UserID)
            g_objTradeBook.Populating = True
            If g_objTradeBook.Purge Then
                g_objTradeBook.ClearDT()
                ' With SQLite, the rows of the Trades table are deleted as well as the in-memory
                ' table.
                If gblVar.SQLite Then g_objTradeBook.ExecuteQuery("DELETE FROM Trades")
            End If

            '-- Populate Net Position
            If IsNothing(g_objNetPosn) Then g_objNetPosn = New clsNetPosn(gblVar.UserID)
            g_objNetPosn.Populating = True
            If g_objNetPosn.Purge Then g_objNetPosn.ClearDT()

            iTradeCnt = 0 : ConnID = String.Empty
            '---- Show Progess as Requests have been sent to Host & process received responses
            For i As Integer = 0 To g_alcfdTrades.Count - 1
                TradeResp = CType(g_alcfdTrades(i), TradesReportRes)
                ConnID = TradeResp.Data(0).ClientCode
                g_objMDINeutrino.ShowRepDnldProg(eRepType.TradeReport, g_alcfdTrades.Count - i - 1, g_alcfdTrades.Count)
                g_objMDINeutrino.ShowMsg("Processing BoD.." & "Packet No " & CStr(i + 1), eMsgType.SysMsg)
                For j As Integer = 0 To 19
                    ' Chr(0) padding is stripped so the field can compare equal to an empty string
                    ' or "0".
                    IMOrdID = TradeResp.Data(j).IMOrderID.Replace(Chr(0), "")
                    ' A record ends the packet only when ExchOrderID is 0, OrderType is not X and
                    ' IMOrderID is empty or "0". An X-type record with ExchOrderID 0 is still
                    ' added.
                    If TradeResp.Data(j).ExchOrderID = CDec(0) AndAlso TradeResp.Data(j).OrderType <> eOrderType.X AndAlso (IMOrdID = "" OrElse IMOrdID = "0") Then Exit For
                    ' With SQLite only the trade book is filled here, and the net position is
                    ' built from it after both passes. Without SQLite, each trade also updates the
                    ' net position at once.
                    If gblVar.SQLite Then
                        g_objTradeBook.BulkAdd(TradeResp.Data(j))
                    Else
                        g_objTradeBook.Add(TradeResp.Data(j))
                        g_objNetPosn.AddUpdate(TradeResp.Data(j))
                    End If
                    ' i = 3, j = 5 gives 65. The last value reached is kept as the base offset for
                    ' the second pass.
                    iProgress = (i * 20) + j
                    If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.UpdProgress(eRepType.TradeReport, iProgress)
                    If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.UpdProgress(eRepType.NetPosn, iProgress)
                    If Not g_objFrmTrdBook Is Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then g_objFrmTrdBook.UpdProgress(eRepType.TradeReport, iProgress)
                    If Not g_objFrmNetPosn Is Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then g_objFrmNetPosn.UpdProgress(eRepType.NetPosn, iProgress)
                    ' FinishBulkAdd closes the open batch before AbortProcess raises Completed.
                    If m_bAbort Then
                        If gblVar.SQLite Then g_objTradeBook.FinishBulkAdd()
                        AbortProcess()
                        Exit Sub
                    End If
                Next
            Next

            g_objMDINeutrino.ShowRepDnldProg(eRepType.TradeReport, g_alcfdTrades.Count, g_alcfdTrades.Count)
            g_objMDINeutrino.ShowMsg("Processing BoD finished", eMsgType.SysMsg)

            ' Trade report pass over alstTradeResp. Abort is not polled in this pass, so once it
            ' starts it runs to the end.
            For i As Integer = 0 To m_alstTradeResp.Count - 1
                TradeRes = CType(m_alstTradeResp(i), TradesReportRes)
                g_objMDINeutrino.ShowRepDnldProg(eRepType.TradeReport, m_alstTradeResp.Count - i - 1, m_alstTradeResp.Count)
                g_objMDINeutrino.ShowMsg("Processing Trade Report.." & "Packet No " & CStr(i + 1), eMsgType.SysMsg)
                For j As Integer = 0 To 19
                    IMOrdID = TradeRes.Data(j).IMOrderID.Replace(Chr(0), "")
                    ' Unlike the BoD pass, an end-of-data record is skipped instead of ending the
                    ' packet, so all 20 slots of every packet are examined and counted for
                    ' progress.
                    If Not (TradeRes.Data(j).ExchOrderID = CDec(0) AndAlso TradeRes.Data(j).OrderType <> eOrderType.X AndAlso (IMOrdID = "" OrElse IMOrdID = "0")) Then
                        If gblVar.SQLite Then
                            g_objTradeBook.BulkAdd(TradeRes.Data(j))
                        Else
                            g_objTradeBook.Add(TradeRes.Data(j))
                            g_objNetPosn.AddUpdate(TradeRes.Data(j))
                            iTradeCnt += 1
                        End If
                    End If
                    ' Progress continues from the BoD pass. If iProgress ended at 45, packet i =
                    ' 1, record j = 3 gives 45 + 20 + 3 = 68. With no BoD packets, iProgress is 0.
                    iTrIndex = iProgress + (i * 20) + j
                    If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.UpdProgress(eRepType.TradeReport, iTrIndex)
                    If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.UpdProgress(eRepType.NetPosn, iTrIndex)
                    If Not g_objFrmTrdBook Is Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then g_objFrmTrdBook.UpdProgress(eRepType.TradeReport, iTrIndex)
                    If Not g_objFrmNetPosn Is Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then g_objFrmNetPosn.UpdProgress(eRepType.NetPosn, iTrIndex)
                Next
            Next
            ' A single FinishBulkAdd closes the batch that both passes fed.
            If gblVar.SQLite Then
                g_objTradeBook.FinishBulkAdd()
            End If
            g_objMDINeutrino.ShowRepDnldProg(eRepType.TradeReport, m_alstTradeResp.Count, m_alstTradeResp.Count)
            g_objMDINeutrino.ShowMsg("Processing Trade Report finished", eMsgType.SysMsg)
            g_objMDINeutrino.CloseRepDnldProg()

            ' Populating is cleared only after the net position table is built, so the forms below
            ' are given both finished books.
            If gblVar.SQLite Then
                '-- Converts TrdBk data into DataTable
                Dim dt As DataTable = g_objTradeBook.BuildNetPosn
                g_objNetPosn.Trd2NetPosn(dt)
            Else
                '-- BoD & Trade Report processed as arrays. Convert the array to DataTable
                g_objNetPosn.Struct2Dt()
            End If
            g_objTradeBook.Populating = False
            g_objNetPosn.Populating = False
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                g_objFrmReport.DisplayTrdBook(g_objTradeBook.GetAllTrades)
                g_objFrmReport.DisplayNetPosn(g_objNetPosn.GetAllNetPosn)
            End If
            If Not g_objFrmTrdBook Is Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then g_objFrmTrdBook.DisplayTrdBook(g_objTradeBook.GetAllTrades)
            If Not g_objFrmNetPosn Is Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then g_objFrmNetPosn.DisplayNetPosn(g_objNetPosn.GetAllNetPosn)

            m_bAbort = False
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.AbortTrdBk = False
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.AbortNetPosn = False
            If Not g_objFrmTrdBook Is Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then g_objFrmTrdBook.AbortTrdBk = False
            If Not g_objFrmNetPosn Is Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then g_objFrmNetPosn.AbortNetPosn = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try

        RaiseEvent Completed()
    End Sub

    ''' <summary>
    ''' Abort reset for the trade run. It drops Populating on both books and clears every abort flag
    ''' on the forms. Nothing is displayed and the net position table is not rebuilt.
    ''' </summary>
    Private Sub AbortProcess()
        Try
            g_objTradeBook.Populating = False
            g_objNetPosn.Populating = False
            m_bAbort = False
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.AbortTrdBk = False
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.AbortNetPosn = False
            If Not g_objFrmTrdBook Is Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then g_objFrmTrdBook.AbortTrdBk = False
            If Not g_objFrmNetPosn Is Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then g_objFrmNetPosn.AbortNetPosn = False
            RaiseEvent Completed()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
''' <summary>
''' Holds received confirmation buffers until ProcessConfs replays them.
''' </summary>
Public Class clsConfs
    Dim m_alConfs As ArrayList

    ''' <summary>
    ''' Pairs a buffer with its message code. Bytes keeps the caller's array reference, not a copy
    ''' of the bytes.
    ''' </summary>
    Private Structure Conf
        Dim Bytes() As Byte
        Dim MsgCd As MessageCodes
    End Structure

    Public Sub New()
        m_alConfs = New ArrayList
    End Sub

    ''' <summary>
    ''' The lock guards the list against the copy-and-clear in ProcessConfs running at the same time
    ''' on another thread.
    ''' </summary>
    Public Sub Add(ByVal Bytes() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Dim Conf As New Conf
            Conf.Bytes = Bytes : Conf.MsgCd = MsgCd
            SyncLock m_alConfs
                m_alConfs.Add(Conf)
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drains the queue in batches. Each pass copies and clears the list under the lock, then
    ''' processes the copy outside it, so Add is not blocked while buffers are handled. Buffers
    ''' added during a pass are taken by the next loop. The method returns once it finds the list
    ''' empty.
    ''' </summary>
    Public Sub ProcessConfs()
        Try
            Dim alConfs As ArrayList, Conf As Conf
            '-- Confs are processed only after satisfying pre-requisistes (like Login for e.g.)
            While m_alConfs.Count > 0
                SyncLock m_alConfs
                    alConfs = CType(m_alConfs.Clone, ArrayList)
                    m_alConfs.Clear()
                End SyncLock

                For i As Integer = 0 To alConfs.Count - 1
                    Conf = CType(alConfs(i), Conf)
                    ' Buffers are replayed in the order they were added, each with True as the
                    ' third argument.
                    ProcessRCBytesRecd(Conf.Bytes, Conf.MsgCd, True)
                Next
            End While
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
