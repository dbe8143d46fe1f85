''' <summary>
''' Declares a public class that defines no members, state or behavior.
''' </summary>
Public Class frmBrokerLevel

End Class
