Imports ClassLibrary
Imports GalneVex

''' <summary>
''' Collects order-report batches in alstOrderRep and loads their entries into the shared
''' g_objSpdOrderBook, then raises Completed so the caller knows the load has finished.
''' </summary>
Public Class clsPopSPDOrdBook
    Public Event Completed()
    Private m_alstOrderRep As New ArrayList
    Public Property alstOrderRep() As ArrayList
        Get
            Return m_alstOrderRep
        End Get
        Set(ByVal value As ArrayList)
            m_alstOrderRep = value
        End Set
    End Property
    ''' <summary>
    ''' The state argument is never read; any batches must be placed in alstOrderRep before this
    ''' runs.
    ''' </summary>
    Public Sub PopOrdBook(ByVal state As Object)
        Dim stOrderRep As New custom.SPDOrdersReportRes, i As Integer, y As Integer
        Try
            g_objSpdOrderBook.Populating = True
            ' When Purge is set, the existing rows are cleared so the batches replace the book
            ' instead of adding to it.
            If g_objSpdOrderBook.Purge Then g_objSpdOrderBook.ClearDT()
            For y = 0 To m_alstOrderRep.Count - 1
                stOrderRep = CType(m_alstOrderRep(y), custom.SPDOrdersReportRes)
                ' Each report carries up to 15 entries (indices 0 to 14), and a BrokerOrderID of 0
                ' marks the first empty slot, which ends that report.
                For i = 0 To 14

                    If stOrderRep.Data(i).BrokerOrderID = 0 Then Exit For

                    g_objSpdOrderBook.Add(stOrderRep.Data(i).ClientCode, stOrderRep.Data(i))

                    ' The progress value counts entries across all batches, so slot 4 of batch 2
                    ' reports 2 * 15 + 4 = 34.
                    Dim iProgress As Integer = y * 15 + i

                    If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                        g_objFrmReport.UpdProgress(custom.eRepType.SPDOrderBook, iProgress)
                    End If
                    If Not g_objFrmSPDOrdBook Is Nothing AndAlso Not g_objFrmSPDOrdBook.IsDisposed Then
                        g_objFrmSPDOrdBook.UpdProgress(custom.eRepType.SPDOrderBook, iProgress)
                    End If
                Next
            Next
            g_objSpdOrderBook.Populating = False
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                g_objFrmReport.DisplaySPDOrdBook(g_objSpdOrderBook.GetAllOrders())
            End If
            If Not g_objFrmSPDOrdBook Is Nothing AndAlso Not g_objFrmSPDOrdBook.IsDisposed Then
                g_objFrmSPDOrdBook.DisplaySPDOrdBook(g_objSpdOrderBook.GetAllOrders())
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        ' Completed sits outside the Try, so it is raised even when loading fails partway and the
        ' exception is only logged.
        RaiseEvent Completed()
    End Sub
End Class
