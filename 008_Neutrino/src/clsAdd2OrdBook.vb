Imports ClassLibrary
Imports GalneVex.Custom
Public Class clsAdd2OrdBook
    Private m_OrdPkt As OrderPacket
    Private m_OER As OrderRequest
    Public WriteOnly Property OrdPkt() As OrderPacket
        Set(ByVal Value As OrderPacket)
            m_OrdPkt = Value
        End Set
    End Property

    Public WriteOnly Property OER() As OrderRequest
        Set(ByVal Value As OrderRequest)
            m_OER = Value
        End Set
    End Property

    ''' <summary>
    ''' The state argument is ignored, and OrdPkt and OER must be set before this runs. A packet
    ''' token of 0 files the request under its client code; any other token files it with the
    ''' packet.
    ''' </summary>
    Public Sub Add2OrdBook(ByVal state As Object)
        Dim strMsg As String

        Try
            If m_OrdPkt.Token = 0 Then
                g_objOrderBook.Add(m_OER.ClientCode, m_OER)
            Else
                g_objOrderBook.Add(m_OrdPkt, m_OER)
            End If

            strMsg = g_objOrderBook.CreateMsgStr(m_OER)
            If gblPref.SentToBroker = True Then
                g_objMDINeutrino.ShowConfMsg(strMsg, eConfMsgType.Pending, 0, True)
            End If
            ' The pending message is shown only when SentToBroker is on, but it is always logged
            ' as "dd-MMM-yy HH:mm:ss|message". The open, undisposed report and order book windows
            ' then receive the order.
            g_objConfMsgs.Add(GetDate().ToString("dd-MMM-yy HH:mm:ss") & "|" & strMsg.Trim)
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.AddOrder(m_OER)
            If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then g_objFrmOrdBook.AddOrder(m_OER)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
