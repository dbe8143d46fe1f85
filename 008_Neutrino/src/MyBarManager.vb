' Swaps the bar manager's selection-info object so that a normally closed in-bar editor popup is
' handled by custom logic that either posts the value or tries to close the editor, falling back
' to hiding it.
Imports DevExpress.XtraBars.ViewInfo
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Public Class MyBarManager
    Inherits BarManager
    Protected Overrides Function CreateSelectionInfo() As BarSelectionInfo
        Return New MyBarSelectionInfo(Me)
    End Function
End Class

Friend Class MyBarSelectionInfo
    Inherits BarSelectionInfo
    Public Sub New(ByVal barManager As BarManager)
        MyBase.New(barManager)
    End Sub
    Protected Overrides Sub OnActiveEditor_Closed(ByVal sender As Object, ByVal e As ClosedEventArgs)
        ' Only a normal close is handled here; other close modes do nothing and the base handler
        ' is not called. Without an active editor or link, or for auto-hide items, the value is
        ' posted; otherwise the editor is hidden if CloseEditor returns False.
        If e.CloseMode = PopupCloseMode.Normal Then
            If ActiveEditor Is Nothing OrElse EditingLink Is Nothing OrElse EditingLink.Item.AutoHideEdit Then
                PostEditor()
                Return
            End If

            If Not CloseEditor() Then
                HideEditor()
            End If
        End If
    End Sub


End Class
