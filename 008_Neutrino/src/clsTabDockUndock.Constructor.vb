Partial Public Class clsTabDockUndock

    ''' <summary>The tab control whose pages this object undocks and docks back.</summary>
    Public Sub New(ByVal tab As TabControl)
        m_tab = tab
    End Sub

End Class
