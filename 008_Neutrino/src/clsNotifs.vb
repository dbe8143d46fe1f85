' Collects market calls into groups and returns them all as one array sorted by call date-time.
' clsNotifs keys each group by the call's CallID, or by its _CallDtTm when CallID is -1. Each
' clsNotif keeps at most one call per CallType, so a later call of the same type replaces the
' earlier one. GetAllMktCalls flattens every group and wraps each call in a clsSortedCalls so that
' List.Sort can order them. Exceptions go to ErrorLog and are not rethrown.
Imports ClassLibrary
Imports GalneVex
Public Class clsNotifs
    Private dctNotifs As New Dictionary(Of Int64, clsNotif)
    Public Sub New()
    End Sub
    Public Sub Add(ByVal stCall As Custom.MktCall)
        Try
            Dim lKey As Int64 = stCall.CallID
            ' A CallID of -1 falls back to the date-time as the key, so such calls share a group
            ' only when their date-times are equal.
            If lKey = -1 Then lKey = stCall._CallDtTm
            If dctNotifs.ContainsKey(lKey) Then
                dctNotifs(lKey).AddUpd(stCall)
            Else
                dctNotifs.Add(lKey, New clsNotif(stCall))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Function GetAllMktCalls() As Custom.MktCall()
        Try
            Dim lstSortedCalls As New List(Of clsSortedCalls)
            ' With an empty dictionary the upper bound is -1, which gives a zero-length array, so
            ' the loops do nothing.
            Dim arCallKeys(dctNotifs.Count - 1) As Int64
            dctNotifs.Keys.CopyTo(arCallKeys, 0)
            For i As Int32 = 0 To arCallKeys.Length - 1
                For Each stCall As Custom.MktCall In dctNotifs(arCallKeys(i)).GetAllMktCalls
                    lstSortedCalls.Add(New clsSortedCalls(stCall._CallDtTm, stCall))
                Next
            Next

            Dim arCalls(lstSortedCalls.Count - 1) As Custom.MktCall
            ' Sorts ascending through CompareTo on CallDtTm. List.Sort is not stable, so calls
            ' with equal date-times can come out in any order.
            lstSortedCalls.Sort()
            For i As Int32 = 0 To lstSortedCalls.Count - 1
                arCalls(i) = lstSortedCalls.Item(i).MktCall
            Next

            Return arCalls
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        ' Reached only after an exception was logged.
        Return New Custom.MktCall() {}
    End Function
End Class
Public Class clsNotif
    ''' <summary>
    ''' Keyed by CallType, so each group holds at most one call of each type.
    ''' </summary>
    Private dctMktCalls As Dictionary(Of Byte, Custom.MktCall)
    Public Sub New(ByVal stCall As Custom.MktCall)
        Try
            dctMktCalls = New Dictionary(Of Byte, Custom.MktCall)
            Dim bKey As Byte = stCall.CallType
            dctMktCalls.Add(bKey, stCall)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub AddUpd(ByVal stCall As Custom.MktCall)
        Try
            Dim bKey As Byte = stCall.CallType
            If dctMktCalls.ContainsKey(bKey) Then
                ' Replaces the stored call: two calls with ID 7 and type 3 leave only the later
                ' one.
                dctMktCalls(bKey) = stCall
            Else
                dctMktCalls.Add(bKey, stCall)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    Public Function GetAllMktCalls() As Custom.MktCall()
        Try
            Dim arCalls(dctMktCalls.Count - 1) As Custom.MktCall
            dctMktCalls.Values.CopyTo(arCalls, 0)
            Return arCalls
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New Custom.MktCall() {}
    End Function
End Class

''' <summary>
''' Equality and hash use only CallDtTm, so two different calls with the same time count as equal.
''' </summary>
Public Class clsSortedCalls
    Implements IEquatable(Of clsSortedCalls), IComparable(Of clsSortedCalls) 'to help sorting mkt_calls

    Private m_CallDtTm As Int32

    Public Property CallDtTm() As Int32
        Get
            Return m_CallDtTm
        End Get
        Set(ByVal value As Int32)
            m_CallDtTm = value
        End Set
    End Property


    Private m_Call As Custom.MktCall
    Public Property MktCall() As Custom.MktCall
        Get
            Return m_Call
        End Get
        Set(ByVal value As Custom.MktCall)
            m_Call = value
        End Set
    End Property
    Public Sub New(ByVal CallDtTm As Int32, ByVal stCall As Custom.MktCall)
        m_CallDtTm = CallDtTm
        m_Call = stCall
    End Sub

    ''' <summary>
    ''' Falls through to the default False when obj is Nothing or is not a clsSortedCalls.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If (Not obj Is Nothing) Then
            Dim so As clsSortedCalls = TryCast(obj, clsSortedCalls)
            If (Not so Is Nothing) Then
                Return Equals(so)
            Else
            End If
        Else
        End If
    End Function

    Public Function CompareTo(ByVal other As clsSortedCalls) As Integer Implements System.IComparable(Of clsSortedCalls).CompareTo
        ' A Nothing argument sorts before any instance.
        If other Is Nothing Then Return 1
        Return CallDtTm.CompareTo(other.CallDtTm)
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return CallDtTm
    End Function

    Public Overloads Function Equals(ByVal other As clsSortedCalls) As Boolean Implements System.IEquatable(Of clsSortedCalls).Equals
        If Not other Is Nothing Then
            Return CallDtTm.Equals(other.CallDtTm)
        End If
    End Function
End Class
