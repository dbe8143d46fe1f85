Imports System.Threading
Imports ClassLibrary
Imports GalneVex.Custom
Public Class clsCancelAll
    Private m_Ords As List(Of OrderRequest)
    ''' <summary>
    ''' True while no cancel is in flight. The first Add after idle sends at once; later ones queue
    ''' until CheckActivity finds the queue empty and sets this back.
    ''' </summary>
    Private m_bIdle As Boolean = True
    ''' <summary>
    ''' Starts disabled. Add arms it for 60 ms and SendCancelOrdReq re-arms it, so it runs as
    ''' one-shot steps.
    ''' </summary>
    Private m_timer As New Timer(New TimerCallback(AddressOf SendCancelOrdReq), Nothing, Timeout.Infinite, Timeout.Infinite)
    Private m_ActivityChk As Timer
    Private m_OrdsSentThisSec As Integer

    Public Sub New()
        m_Ords = New List(Of OrderRequest)
    End Sub

    Public Sub Add(ByVal stOER As OrderRequest)
        Try
            SyncLock m_Ords
            If m_bIdle Then
                m_bIdle = False
                Debug.Print("Cancel order placed immediately. ExchOrdID=" & CStr(stOER.ExchOrderID))
                RequestPlaceOrder(stOER)
                m_ActivityChk = New Timer(New TimerCallback(AddressOf CheckActivity), Nothing, 100, Timeout.Infinite)
                m_timer.Change(60, Timeout.Infinite)
            Else
                m_Ords.Add(stOER)
            End If
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
            ' Going idle on failure lets the next Add send at once rather than queue.
            m_bIdle = True
        End Try
    End Sub

    ''' <summary>
    ''' Sends the oldest queued cancel on each tick. The counter resets only when it reaches 10, so
    ''' every tenth queued send is followed by a 400 ms gap instead of 60 ms; with 25 queued, the
    ''' long gaps come after sends 10 and 20. With an empty queue it keeps polling every 60 ms until
    ''' idle. The inner SyncLock re-enters the same monitor and does not block.
    ''' </summary>
    Private Sub SendCancelOrdReq(ByVal state As Object)
        Try
            SyncLock m_Ords
            m_timer.Change(Timeout.Infinite, Timeout.Infinite)
            If m_Ords.Count > 0 Then
                Debug.Print("Cancel order placed from queue. ExchOrdID=" & CStr(m_Ords(0).ExchOrderID))
                RequestPlaceOrder(m_Ords(0))
                SyncLock m_Ords
                    m_Ords.Remove(m_Ords(0))
                End SyncLock
                m_OrdsSentThisSec += 1
                If m_OrdsSentThisSec < 10 Then
                    m_timer.Change(60, Timeout.Infinite)
                Else
                    m_OrdsSentThisSec = 0
                    m_timer.Change(400, Timeout.Infinite)
                End If
            ElseIf Not m_bIdle Then
                m_timer.Change(60, Timeout.Infinite)
            End If
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Polls every 100 ms. Once the queue is empty it marks the class idle and drops this timer;
    ''' the next idle Add creates a new one.
    ''' </summary>
    Private Sub CheckActivity(ByVal state As Object)
        Try
            m_ActivityChk.Change(Timeout.Infinite, Timeout.Infinite)
            SyncLock m_Ords
            If m_Ords.Count = 0 Then
                m_bIdle = True
                m_ActivityChk = Nothing
            Else
                m_ActivityChk.Change(100, Timeout.Infinite)
            End If
            End SyncLock
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
