''' <summary>
''' Declares the class with no fields, properties or methods of its own.
''' </summary>
Public Class frmPatSearch

End Class
