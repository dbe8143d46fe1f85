' Keeps drawing objects in a list typed to clsDrawObject, so callers can add, index, remove and
' deselect them without casting.
Option Strict On
Option Explicit On

Imports ClassLibrary

<Serializable()> Public Class clsDrawObjColl
    Inherits CollectionBase

    Public Sub Add(ByVal o As clsDrawObject)
        Me.List.Add(o)
    End Sub
    Default Public Property Item(ByVal index As Integer) As clsDrawObject
        Get
            Return CType(Me.List(index), clsDrawObject)
        End Get
        Set(ByVal Value As clsDrawObject)
            Me.List(index) = Value
        End Set
    End Property

    Public Sub Remove(ByVal o As clsDrawObject)
        Me.List.Remove(o)
    End Sub

    ''' <summary>
    ''' Clears the selection flag on each stored object. An exception partway through is logged and
    ''' leaves the later objects unchanged.
    ''' </summary>
    Public Sub DeSelectAll()

        Try
            Dim d As clsDrawObject
            For Each d In List
                d.Selected = False
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub
End Class
