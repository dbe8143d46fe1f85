Imports System
Imports GalneVex.Custom

''' <summary>
''' Class to store and maintain Tick Data.
'''   Tic Data is stored for a scrip Feed for a day
''' </summary>
''' <remarks></remarks>
Public Class clsTickData
    ''' <summary>
    ''' Keyed by token as Integer. Each value is a TickList.
    ''' </summary>
    Private m_htTickData As Hashtable

    Public Sub New()
        Try
            m_htTickData = New Hashtable
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns all the Tick data from the 
    '''   class 
    ''' </summary>
    ''' <param name="iToken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTickData(ByVal iToken As UInteger) As Tick_Data()
        ' An empty array is returned when data is missing or incomplete, and also on error.
        Dim ret As Tick_Data() = New Tick_Data(-1) {}
        Try
            ' Keys are stored as boxed Integer, so the token must be converted before lookup. A
            ' token above Integer.MaxValue is never looked up, and a request is made for it
            ' instead.
            If iToken <= Integer.MaxValue AndAlso m_htTickData.Contains(CInt(iToken)) Then
                Dim tkTmp As TickList = CType(m_htTickData.Item(CInt(iToken)), TickList)
                If tkTmp.isComplete Then
                    ' The caller gets a copy, so changing the result does not touch the cached
                    ' list.
                    SyncLock (m_htTickData)
                        ret = New Tick_Data(tkTmp.Data.Count - 1) {}
                        tkTmp.Data.CopyTo(ret)
                    End SyncLock
                Else
                    RequestTickData(iToken, 0, 0)
                End If
            Else
                RequestTickData(iToken, 0, 0)
            End If
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Clear all Tick Data for a 
    '''   token
    ''' </summary>
    ''' <param name="iToken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ClearTickData(ByVal iToken As Integer) As Boolean
        ' Returns False when the token is absent or an error is logged.
        Try
            If m_htTickData.Contains(iToken) Then
                ' TickList is a Structure, so this is a copy. Data still refers to the same
                ' ArrayList, but isComplete must be written back.
                Dim tkTmp As TickList = CType(m_htTickData.Item(iToken), TickList)
                tkTmp.Data.Clear()
                tkTmp.isComplete = False
                SyncLock (m_htTickData)
                    m_htTickData.Item(iToken) = tkTmp
                End SyncLock
                Return True
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Add a new instance of Tick 
    '''   Data
    ''' </summary>
    ''' <param name="iToken"></param>
    ''' <param name="stTickData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddNewTickData(ByVal iToken As Integer, ByVal stTickData As Tick_Data) As Boolean
        ' Returns False only when an error is logged.
        Try
            Dim tkTmp As TickList
            SyncLock (m_htTickData)
                If m_htTickData.Contains(iToken) Then
                    tkTmp = CType(m_htTickData.Item(iToken), TickList)
                    tkTmp.Data.Add(stTickData)
                Else
                    ' A new token starts with isComplete False.
                    tkTmp = New TickList
                    tkTmp.Data = New ArrayList
                    tkTmp.Data.Add(stTickData)
                End If
                m_htTickData.Item(iToken) = tkTmp
            End SyncLock
            Return True
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Updates the status flag to indicate 
    '''   the tickdata has already been cached
    '''   and ready for consumption
    ''' </summary>
    ''' <param name="iToken"></param>
    ''' <param name="bStatus"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateTickDataStatus(ByVal iToken As Integer, ByVal bStatus As Boolean) As Boolean
        Try
            ' Returns False when the token is absent.
            If m_htTickData.Contains(iToken) Then
                Dim tkTmp As TickList
                tkTmp = CType(m_htTickData.Item(iToken), TickList)
                tkTmp.isComplete = bStatus
                SyncLock (m_htTickData)
                    m_htTickData.Item(iToken) = tkTmp
                End SyncLock
                Return True
            End If
        Catch ex As Exception : ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Value type: every change to isComplete must be stored back into the table to take effect.
    ''' </summary>
    Private Structure TickList
        Public isComplete As Boolean
        Public Data As ArrayList
    End Structure

End Class
