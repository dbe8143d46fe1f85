''' #########################################################################
''' Class:   TimerPlus.vb
''' Created: 02-FEB-2011
''' Purpose: Timer Class to expose useful properties
''' #########################################################################    

Imports System
''' <summary>
''' Enables exposed needed properties from the Threading.Timer class
''' </summary>
''' <remarks></remarks>
Public Class TimerPlus
    Implements System.IDisposable

#Region " declarations "
    ' capture the parameters of System.Threading.Timer's constructor (the variables) 
    ' because we need to call Callback() 
    Private ReadOnly m_realCallback As System.Threading.TimerCallback
    Private ReadOnly m_timer As System.Threading.Timer

    ' declare the needed properties 
    Private m_period As Integer
    Private m_dueTime As Integer
    Private m_startedAt As System.DateTime
#End Region

#Region " new "
    ' initialize the timer & the needed properties 
    Public Sub New(ByVal realCallback As System.Threading.TimerCallback, ByVal state As Object, ByVal dueTime As Integer, ByVal period As Integer)
        ' keep the real callback to call it in Callback() 
        m_realCallback = realCallback

        m_period = period
        m_dueTime = dueTime
        ' The clock starts at construction, so before the first tick ElapsedTime and RemainingTime
        ' are measured against dueTime.
        m_startedAt = Now

        ' call Callback instead of the real callback 
        m_timer = New System.Threading.Timer(AddressOf Callback, state, dueTime, period)
    End Sub
#End Region

#Region " callback "
    Private Sub Callback(ByVal state As Object)
        ' mimic System.Threading.Timer's behavior: first time (dueTime) is not periodic 
        ' so we need to start the timer at this point even if 
        ' dueTime (m_dueTime) <> period (m_period) 
        m_startedAt = Now
        m_dueTime = m_period
        m_realCallback.Invoke(state)
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property Period() As Integer
        Get
            Return m_period
        End Get
    End Property

    Public ReadOnly Property RemainingTime() As Integer
        Get
            ' -1 means the timer never fires, so no remaining time is computed.
            If m_dueTime = -1 Then Return -1 ' infinite 

            ' Example: dueTime 5000 with 1200 ms since the clock started gives 3800.
            Return CInt(m_dueTime - Now.Subtract(m_startedAt).TotalMilliseconds)
        End Get
    End Property

    Public ReadOnly Property DueTime() As Integer
        Get
            Return m_dueTime
        End Get
    End Property

    Public ReadOnly Property ElapsedTime() As Integer
        Get
            ' Milliseconds since construction, the last Change or the last callback, whichever
            ' came latest.
            Return CInt(Now.Subtract(m_startedAt).TotalMilliseconds)
        End Get
    End Property
#End Region

#Region "methods"
    ' simply override 
    Public Function Change(ByVal dueTime As Integer, ByVal period As Integer) As Boolean
        m_period = period
        m_dueTime = dueTime
        ' Restart the clock so ElapsedTime and RemainingTime count from this Change.
        m_startedAt = Now

        Return m_timer.Change(dueTime, period)
    End Function
#End Region

#Region " Dispose "
    ' simply override - nothing special 
    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub
#End Region

End Class
