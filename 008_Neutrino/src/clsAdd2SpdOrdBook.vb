Imports ClassLibrary
Imports GalneVex.Custom
Public Class clsAdd2SpdOrdBook
    Private m_OrdPkt As SPDOrderPacket
    Private m_OER As SPDOrderRequest
    Public WriteOnly Property OrdPkt() As SPDOrderPacket
        Set(ByVal Value As SPDOrderPacket)
            m_OrdPkt = Value
        End Set
    End Property

    Public WriteOnly Property OER() As SPDOrderRequest
        Set(ByVal Value As SPDOrderRequest)
            m_OER = Value
        End Set
    End Property

    ''' <summary>
    ''' The state argument is ignored, and OrdPkt and OER have to be set first. Unlike the plain
    ''' order book, every request is added with its packet, with no token check.
    ''' </summary>
    Public Sub Add2OrdBook(ByVal state As Object)
        Dim strMsg As String

        Try
            g_objSpdOrderBook.Add(m_OrdPkt, m_OER)
            ' The request is Sent to Broker, as its new book row; the message tells so.
            m_OER.Status = "Sent to Broker"

            strMsg = g_objSpdOrderBook.CreateMsgStr(m_OER)
            If gblPref.SentToBroker = True Then
                g_objMDINeutrino.ShowMsg(strMsg, eMsgType.ConfMsg, True, False, 0, ExchSegment.None)
            End If
            ' The log entry is written whether or not the message was shown. The report and
            ' spread-book windows get the order only while they are open and not disposed.
            g_objConfMsgs.Add(GetDate().ToString("dd-MMM-yy HH:mm:ss") & "|" & strMsg.Trim)
            If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then g_objFrmReport.AddSpdOrder(m_OER)
            If Not g_objFrmSPDOrdBook Is Nothing AndAlso Not g_objFrmSPDOrdBook.IsDisposed Then g_objFrmSPDOrdBook.AddSpdOrder(m_OER)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
