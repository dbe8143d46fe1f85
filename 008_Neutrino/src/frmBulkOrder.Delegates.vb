' Adds to the form class a delegate type for parameterless subs that return nothing.
Imports CurrencyMW.Misc.Files
Imports GalneVex.EnumsStructs
Imports GalneVex.Structures
Imports ClientServer.Common
Imports CurrencyMW.Misc.Conversion


Partial Public Class frmBulkOrder
    Inherits System.Windows.Forms.Form

    Private Delegate Sub dgPopScripSelToolBar()

End Class
