' Holds order packet wrappers keyed by Integer, and every write to the underlying dictionary is
' done under a lock on it. Lookups by local, broker or exchange ID, and the pending-entry filter,
' each work on a snapshot array from Values, scan it in a line and return the first match. Add
' also remembers the most recently added stop-loss and take-profit wrappers in SLOrd and TPOrd.
' Remove and Clear leave those two references as they were.
Option Explicit On

Imports ClassLibrary

Public Class clsTinyOrdPkts
    Inherits System.Collections.DictionaryBase

    Private m_SLOrd As clsTinyOrdPkt
    Private m_TPOrd As clsTinyOrdPkt

    Default Public Property Item(ByVal key As Integer) As clsTinyOrdPkt
        Get
            ' A missing key yields Nothing rather than an error, because the underlying Hashtable
            ' returns null for it.
            Return CType(Dictionary(key), clsTinyOrdPkt)
        End Get
        Set(ByVal value As clsTinyOrdPkt)
            SyncLock Dictionary
                Dictionary(key) = value
            End SyncLock
        End Set
    End Property
    Public ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property
    Public ReadOnly Property Values() As clsTinyOrdPkt()
        Get
            SyncLock Dictionary
                ' With an empty dictionary the upper bound is -1, which gives an empty array.
                Dim arrValues(Dictionary.Count - 1) As clsTinyOrdPkt
                Dictionary.Values.CopyTo(arrValues, 0)
                Return arrValues
            End SyncLock
        End Get
    End Property
    Public ReadOnly Property SLOrd As clsTinyOrdPkt
        Get
            Return m_SLOrd
        End Get
    End Property
    Public ReadOnly Property TPOrd As clsTinyOrdPkt
        Get
            Return m_TPOrd
        End Get
    End Property
    Public Sub Add(ByVal key As Integer, ByVal value As clsTinyOrdPkt)
        SyncLock Dictionary
            ' A duplicate key throws here, so SLOrd and TPOrd are not updated for that value.
            Dictionary.Add(key, value)
        End SyncLock
        If value.SSOrdType = eSSOrdType.StopLoss Then m_SLOrd = value
        If value.SSOrdType = eSSOrdType.TakeProfit Then m_TPOrd = value
    End Sub
    Public Sub Edit(ByVal key As Integer, ByVal value As xCharts.mdlCommon.TinyOrdPkt)
        ' An absent key is ignored, and for a present key the whole packet inside the stored
        ' wrapper is replaced.
        If Contains(key) Then item(key).OrdPkt = value
    End Sub
    Public Function Contains(ByVal key As Integer) As Boolean
        Contains = Dictionary.Contains(key)
    End Function
    Public Sub Remove(ByVal key As Integer)
        If Contains(key) Then
            SyncLock Dictionary
                Dictionary.Remove(key)
            End SyncLock
        End If
    End Sub
    Public Sub Clear()
        SyncLock Dictionary
            Dictionary.Clear()
        End SyncLock
    End Sub
    Public Function GetPendEntryOrders() As clsTinyOrdPkt()
        ' This empty array is the result if anything below throws.
        GetPendEntryOrders = New clsTinyOrdPkt() {}
        Try
            Dim Ords() As clsTinyOrdPkt = Values
            ' A local array: the function's own name with an index would call it again.
            Dim aPend(Ords.Length - 1) As clsTinyOrdPkt
            Dim i As Integer = 0
            For ii As Integer = 0 To Ords.Length - 1
                ' Keeps only entry orders that are not filled, either in whole or in part.
                If Ords(ii).SSOrdType <> eSSOrdType.Entry OrElse _
                    Ords(ii).OrdPkt.Status = xCharts.mdlCommon.eOrdState.Completed OrElse _
                    Ords(ii).OrdPkt.Status = xCharts.mdlCommon.eOrdState.Partial_Trade Then Continue For
                aPend(i) = Ords(ii)
                i += 1
            Next
            ' With no match i is 0, and ReDim to -1 leaves an empty array.
            ReDim Preserve aPend(i - 1)
            GetPendEntryOrders = aPend
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function GetOrdByLOI(ByVal iLOI As Integer) As clsTinyOrdPkt
        Try
            Dim Ords() As clsTinyOrdPkt = Values
            For i As Integer = 0 To Ords.Length - 1
                ' The first match in snapshot order wins, and Nothing is returned when none match.
                If Ords(i).OrdPkt.LocalOrdID = iLOI Then Return Ords(i)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    Public Function GetOrdByBOI(ByVal iBOI As ULong) As clsTinyOrdPkt
        Try
            Dim Ords() As clsTinyOrdPkt = Values
            For i As Integer = 0 To Ords.Length - 1
                If Ords(i).OrdPkt.BrokerOrdID = iBOI Then Return Ords(i)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    Public Function GetOrdByEOI(ByVal EOI As String) As clsTinyOrdPkt
        Try
            Dim Ords() As clsTinyOrdPkt = Values
            For i As Integer = 0 To Ords.Length - 1
                If Ords(i).OrdPkt.ExchOrdID = EOI Then Return Ords(i)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
End Class
