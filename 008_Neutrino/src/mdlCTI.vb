Imports System.Runtime.InteropServices

Imports System.Windows.Forms
Imports ClientServer.mdlCommon
Imports ClassLibrary.mdlCommon
Imports ClientServer
Imports Neutrino.mdlCommon1
Imports GalneVex.Global
Imports GalneVex

''' <summary>
''' Listens to the IVR link through the UDP client's events and switches the active client when a
''' matching message arrives. The current client is logged off and its books cleared, then the new
''' client is logged in and fresh reports are requested.
''' </summary>
Module mdlCTI

    'Variables
    Public WithEvents g_objCTI As clsUDPClient
    Private htCfdBytes As Hashtable
    ''' <summary>
    ''' Every entry in this log is prefixed with a millisecond timestamp. The log file is CTILog.txt
    ''' in the logs folder under the application's startup path.
    ''' </summary>
    Private m_log As New ClassLibrary.clsWriteLog(Application.StartupPath & "\logs\CTILog.txt")
    ''' <summary>
    ''' Holds the raw text of the last message that led to a successful client login.
    ''' </summary>
    Private m_sLastMsg As String

    ''' <summary>
    ''' Errors from the UDP client are shown to the user and also logged. If showing or logging
    ''' fails, that failure goes to ErrorLog instead.
    ''' </summary>
    Private Sub objCTI_OnError(ByVal ex As Exception) Handles g_objCTI.OnError
        Try
            MsgBox(ex.ToString)
            m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & " - " & ex.ToString)
        Catch ex2 As Exception
            ErrorLog(ex2)
        End Try
    End Sub
    Private Sub objCTI_ListeningStarted() Handles g_objCTI.SocketConnected
        Try
            m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & " - Connected to IVR")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub objCTI_ListeningStopped() Handles g_objCTI.SocketDisconnected
        Try
            m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & " - Disconnected from IVR")
            ' Setting the WithEvents field to Nothing detaches all these handlers, so a new client
            ' must be assigned before any more events arrive.
            g_objCTI = Nothing
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub objCTI_onDataArrival(ByVal BytesRecd() As Byte) Handles g_objCTI.SocketDataArrival
        Try
            Dim sMsg As String = Bytes2Str(BytesRecd)
            m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & " - Recd Msg from CTI: " & sMsg)
            ' A valid message has exactly four "|" fields: field 0 is compared with the dealer
            ' UserID and field 1 is the client code. For "D01|C123|x|y" with UserID "D01", the
            ' current client is logged off, C123 is logged in, and the message is stored.
            Dim Messages() As String = Split(sMsg, "|")
            If Messages.Length = 4 Then
                ' Login is tried only after logoff succeeds, so the old client's books are cleared
                ' before the new reports are requested. Both steps check the same code, so a
                ' mismatch skips both.
                If LogoffCTIClient(Messages(0)) Then
                    If LoginCTIClient(Messages(1), Messages(0)) = True Then
                        m_sLastMsg = sMsg
                    End If
                End If
            Else
                ' Any message without exactly four fields is only logged.
                m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & " - " & sMsg)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when sOrdReqCode equals gblVar.UserID. On a mismatch or an exception it
    ''' falls through to the Boolean default, False.
    ''' </summary>
    Private Function LoginCTIClient(ByVal sClientCode As String, ByVal sOrdReqCode As String) As Boolean
        Try
            If gblVar.UserID = sOrdReqCode Then
                ' The client code is set before the report requests and ClientCodeChanged run.
                gblVar.ClientCode = sClientCode
                g_objMDINeutrino.ShowMsg("CTI Client " & sClientCode & " logged in", eMsgType.SysMsg, True, False, 0, Custom.ExchSegment.None)
                m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & " - Requesting OrdTrdBook and Margin for " & sClientCode)
                g_objMDINeutrino.ShowMsg("Requested Reports (BoD+OrdBk+TrdBk+MgnRep) after CTI Client Login", eMsgType.SysMsg, True, False, 0, Custom.ExchSegment.None)
                RequestCFDPosn("")
                RequestOrdTrdBook(False)
                RequestMargin(sClientCode, Custom.ExchSegment.None, False)
                ClientCodeChanged(g_objMDINeutrino)
                ' An open, undisposed order form is closed and its global reference is set to
                ' Nothing.
                If Not g_objFrmOrder Is Nothing AndAlso Not g_objFrmOrder.IsDisposed Then
                    g_objFrmOrder.Close()
                    g_objFrmOrder = Nothing
                End If
                Return True ' Send by CTI Server b4 disconnecting
            Else
                m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "Did not login client as OrdReqCode " & sOrdReqCode & " is different")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only for a matching dealer code, after the client code is cleared and the books
    ''' and any open, undisposed report forms are emptied. Otherwise it returns the default False.
    ''' </summary>
    Private Function LogoffCTIClient(ByVal sOrdReqCode As String) As Boolean
        Try
            If gblVar.UserID = sOrdReqCode Then
                ' This is logged before the reset, so the entry still records the outgoing
                ' client's code.
                m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & " - Logged off Client " & gblVar.ClientCode & " and cleared Books")
                gblVar.ClientCode = "" ' Log Off client
                g_objOrderBook.ClearDT()
                g_objTradeBook.ClearDT()
                g_objNetPosn.ClearDT()
                If Not g_objFrmReport Is Nothing AndAlso Not g_objFrmReport.IsDisposed Then
                    g_objFrmReport.ClearOrderBook()
                    g_objFrmReport.ClearTradeBook()
                    g_objFrmReport.ClearNetPosn()
                End If
                If Not g_objFrmOrdBook Is Nothing AndAlso Not g_objFrmOrdBook.IsDisposed Then
                    g_objFrmOrdBook.ClearOrderBook()
                End If
                If Not g_objFrmTrdBook Is Nothing AndAlso Not g_objFrmTrdBook.IsDisposed Then
                    g_objFrmTrdBook.ClearTradeBook()
                End If
                If Not g_objFrmNetPosn Is Nothing AndAlso Not g_objFrmNetPosn.IsDisposed Then
                    g_objFrmNetPosn.ClearNetPosn()
                End If
                If Not g_objFrmMargin Is Nothing AndAlso Not g_objFrmMargin.IsDisposed Then
                    g_objFrmMargin.ClearForm()
                End If
                Return True ' Send by CTI Server b4 disconnecting
            Else
                m_log.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & " - Did not logoff since UserID is " & gblVar.UserID & " and dealer code recd from CTI is " & sOrdReqCode)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

End Module
