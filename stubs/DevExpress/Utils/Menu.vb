' Stand-in for DevExpress (DevExpress.Utils.Menu): menu items that a grid turns into a
' WinForms context menu when it shows its pop-up menu.
Namespace DevExpress.Utils.Menu

    Public Class DXMenuItem
        Private ReadOnly m_sCaption As String
        Private ReadOnly m_dgClick As EventHandler

        Public Sub New(ByVal caption As String, ByVal click As EventHandler)
            m_sCaption = caption
            m_dgClick = click
        End Sub

        Protected Sub New(ByVal caption As String)
            Me.New(caption, Nothing)
        End Sub

        Public ReadOnly Property Caption() As String
            Get
                Return m_sCaption
            End Get
        End Property

        ''' <summary>A WinForms menu item that calls the click handler with this item as sender.</summary>
        Friend Overridable Function CreateToolStripItem() As ToolStripMenuItem
            Dim tsi As New ToolStripMenuItem(m_sCaption)
            If m_dgClick IsNot Nothing Then
                AddHandler tsi.Click, Sub(sender As Object, e As EventArgs) m_dgClick(Me, e)
            End If
            Return tsi
        End Function
    End Class

    Public Class DXMenuItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of DXMenuItem)
    End Class

    Public Class DXSubMenuItem
        Inherits DXMenuItem

        Private ReadOnly m_colItems As New DXMenuItemCollection

        Public Sub New(ByVal caption As String)
            MyBase.New(caption)
        End Sub

        Public ReadOnly Property Items() As DXMenuItemCollection
            Get
                Return m_colItems
            End Get
        End Property

        Friend Overrides Function CreateToolStripItem() As ToolStripMenuItem
            Dim tsi As ToolStripMenuItem = MyBase.CreateToolStripItem()
            For Each oItem As DXMenuItem In m_colItems
                tsi.DropDownItems.Add(oItem.CreateToolStripItem())
            Next
            Return tsi
        End Function
    End Class

    Public Class DXPopupMenu
        Inherits DXSubMenuItem

        Public Sub New()
            MyBase.New(String.Empty)
        End Sub

        ''' <summary>The menu as a WinForms context menu, or Nothing when it has no items.</summary>
        Friend Function CreateContextMenu() As ContextMenuStrip
            If Items.Count = 0 Then Return Nothing
            Dim cms As New ContextMenuStrip
            For Each oItem As DXMenuItem In Items
                cms.Items.Add(oItem.CreateToolStripItem())
            Next
            Return cms
        End Function
    End Class

End Namespace
