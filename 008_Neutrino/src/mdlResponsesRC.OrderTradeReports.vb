Imports ClassLibrary
Imports ClientServer
Imports GalneVex.Custom

Partial Public Module mdlResponsesRC

    ' Packets of the order and trade book downloads, kept until the one marked DownloadComplete.
    Private m_alOrderRep As New ArrayList
    Private m_alTradeRep As New ArrayList

    ''' <summary>
    ''' OrderReport (46): up to 15 orders a packet. When the last packet is in, clsPopOrdBook fills
    ''' the order book from all of them on a pool thread and OrdBkDwnlded follows.
    ''' </summary>
    Public Sub ProcessOrderReport(ByVal BytesRecd() As Byte)
        Try
            Dim stRes As New OrdersReportRes
            stRes = CType(Bytes2Struct(BytesRecd, stRes.GetType), OrdersReportRes)
            SyncLock m_alOrderRep
                m_alOrderRep.Add(stRes)
                If Not stRes.DownloadComplete Then Exit Sub
                g_objPopOrdBk = New clsPopOrdBook
                g_objPopOrdBk.alstOrderRep = New ArrayList(m_alOrderRep)
                m_alOrderRep.Clear()
            End SyncLock
            AddHandler g_objPopOrdBk.Completed, AddressOf OrdBkDwnlded
            System.Threading.ThreadPool.QueueUserWorkItem(AddressOf g_objPopOrdBk.PopOrdBook)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' TradeReport (48): up to 20 trades a packet. When the last packet is in, clsPopTrdBook
    ''' replays the start-of-day positions and then the trades into the trade book and the net
    ''' position, and TrdBkDwnlded follows.
    ''' </summary>
    Public Sub ProcessTradeReport(ByVal BytesRecd() As Byte)
        Try
            Dim stRes As New TradesReportRes
            stRes = CType(Bytes2Struct(BytesRecd, stRes.GetType), TradesReportRes)
            SyncLock m_alTradeRep
                m_alTradeRep.Add(stRes)
                If Not stRes.DownloadComplete Then Exit Sub
                g_objPopTrdBk = New clsPopTrdBook
                g_objPopTrdBk.alstTradeResp = New ArrayList(m_alTradeRep)
                m_alTradeRep.Clear()
            End SyncLock
            AddHandler g_objPopTrdBk.Completed, AddressOf TrdBkDwnlded
            System.Threading.ThreadPool.QueueUserWorkItem(AddressOf g_objPopTrdBk.PopTrdBook)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Module
