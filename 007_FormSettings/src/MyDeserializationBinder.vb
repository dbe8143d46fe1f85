Option Explicit On
Option Strict On

Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' Finds a stored type by assembly name alone, so settings written by another version of an
''' assembly still load.
''' </summary>
Public NotInheritable Class MyDeserializationBinder
    Inherits SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Dim sAsmName As String = assemblyName.Split(","c)(0).Trim
        For Each asm As [Assembly] In AppDomain.CurrentDomain.GetAssemblies()
            If asm.GetName().Name = sAsmName Then
                Dim t As Type = asm.GetType(typeName)
                If t IsNot Nothing Then Return t
            End If
        Next
        Return Type.GetType(typeName & ", " & assemblyName)
    End Function

End Class
