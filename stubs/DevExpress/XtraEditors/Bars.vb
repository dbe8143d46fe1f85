' Stand-in for DevExpress (DevExpress.XtraBars, .ViewInfo): a bar manager that puts each bar as a
' WinForms ToolStrip into the dock control (or form) of its dock side. A bar's edit items become
' links, each hosting a live editor made from the item's repository item.
Imports DevExpress.XtraBars.ViewInfo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraBars

    Public Enum BarDockStyle
        None = 0
        Left = 1
        Top = 2
        Right = 3
        Bottom = 4
        Standalone = 5
    End Enum

    <Flags()> Public Enum BarOptionFlags
        None = 0
        UseWholeRow = 1
        MultiLine = 2
    End Enum

    <Flags()> Public Enum BarCanDockStyle
        Floating = 1
        Left = 2
        Top = 4
        Right = 8
        Bottom = 16
        Standalone = 32
        All = 63
    End Enum

    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly m_colBars As Bars
        Private ReadOnly m_colDockControls As New BarDockControls
        Private ReadOnly m_colItems As New BarItems
        Private ReadOnly m_colRepositoryItems As New RepositoryItemCollection
        Private m_ctlForm As Control
        Private m_oSelectionInfo As BarSelectionInfo
        Private m_bInitializing As Boolean

        Public Sub New()
            m_colBars = New Bars(Me)
        End Sub

        ''' <summary>
        ''' These options are stored and never read in this stub, whereas in DevExpress they decide
        ''' whether the user may customize the bars, move them and open the toolbars pop-up menu.
        ''' </summary>
        Public Property AllowCustomization() As Boolean = True
        Public Property AllowMoveBarOnToolbar() As Boolean = True
        Public Property AllowQuickCustomization() As Boolean = True
        Public Property AllowShowToolbarsPopup() As Boolean = True
        Public Property MaxItemId() As Integer

        Public ReadOnly Property Bars() As Bars
            Get
                Return m_colBars
            End Get
        End Property

        Public ReadOnly Property DockControls() As BarDockControls
            Get
                Return m_colDockControls
            End Get
        End Property

        Public ReadOnly Property Items() As BarItems
            Get
                Return m_colItems
            End Get
        End Property

        Public ReadOnly Property RepositoryItems() As RepositoryItemCollection
            Get
                Return m_colRepositoryItems
            End Get
        End Property

        ''' <summary>The form or user control whose bars this manager shows.</summary>
        Public Property Form() As Control
            Get
                Return m_ctlForm
            End Get
            Set(ByVal value As Control)
                m_ctlForm = value
                LayoutBars()
            End Set
        End Property

        Protected Overridable Function CreateSelectionInfo() As BarSelectionInfo
            Return New BarSelectionInfo(Me)
        End Function

        Friend ReadOnly Property SelectionInfo() As BarSelectionInfo
            Get
                If m_oSelectionInfo Is Nothing Then m_oSelectionInfo = CreateSelectionInfo()
                Return m_oSelectionInfo
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_bInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_bInitializing = False
            LayoutBars()
        End Sub

        Friend Sub LayoutBars()
            If m_bInitializing OrElse m_ctlForm Is Nothing Then Return
            For Each oBar As Bar In m_colBars
                oBar.Place()
            Next
        End Sub

        ''' <summary>The dock control on the bar's side, or the form when there is none.</summary>
        Friend Function DockParent(ByVal eDockStyle As BarDockStyle) As Control
            Dim eDock As DockStyle
            Select Case eDockStyle
                Case BarDockStyle.Left : eDock = System.Windows.Forms.DockStyle.Left
                Case BarDockStyle.Right : eDock = System.Windows.Forms.DockStyle.Right
                Case BarDockStyle.Bottom : eDock = System.Windows.Forms.DockStyle.Bottom
                ' None and Standalone also land here, so such a bar is docked at the top in this
                ' stub, unlike DevExpress, where None leaves the bar floating.
                Case Else : eDock = System.Windows.Forms.DockStyle.Top
            End Select
            For Each ctl As BarDockControl In m_colDockControls
                If ctl.Dock = eDock Then Return ctl
            Next
            Return m_ctlForm
        End Function
    End Class

    Public Class Bars
        Inherits ItemCollection(Of Bar)

        Private ReadOnly m_oManager As BarManager

        Friend Sub New(ByVal oManager As BarManager)
            m_oManager = oManager
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Bar)
            MyBase.InsertItem(index, item)
            item.Manager = m_oManager
        End Sub
    End Class

    Public Class BarDockControl
        Inherits Panel
    End Class

    Public Class BarDockControls
        Inherits System.Collections.ObjectModel.Collection(Of BarDockControl)
    End Class

    Public Class BarOptions
        Public Property AllowQuickCustomization() As Boolean = True
        Public Property DrawDragBorder() As Boolean = True
    End Class

    ''' <summary>A toolbar: its links, in LinksPersistInfo order, shown as one ToolStrip.</summary>
    Public Class Bar
        Inherits Component

        Private m_oManager As BarManager
        Private ReadOnly m_oLinksInfo As LinksInfo
        Private ReadOnly m_colLinks As New BarItemLinkCollection
        Private ReadOnly m_oOptionsBar As New BarOptions
        Private m_clrBack As Color = Color.Empty
        Private m_tls As ToolStrip

        Public Sub New()
            m_oLinksInfo = New LinksInfo(Me)
        End Sub

        Public Sub New(ByVal manager As BarManager)
            Me.New()
            If manager IsNot Nothing Then manager.Bars.Add(Me)
        End Sub

        Public Sub New(ByVal manager As BarManager, ByVal name As String)
            Me.New(manager)
            BarName = name
            Text = name
        End Sub

        Public Sub New(ByVal manager As BarManager, ByVal name As String, ByVal ADockStyle As BarDockStyle, ByVal AOptions As BarOptionFlags, ByVal floatRect As Rectangle, ByVal linksInfo As LinksInfo)
            Me.New(manager, name)
            ' AOptions and floatRect are ignored in this stub, whereas DevExpress applies them to
            ' the bar's options and floating bounds.
            DockStyle = ADockStyle
            If linksInfo IsNot Nothing Then
                For Each oInfo As LinkPersistInfo In linksInfo
                    AddLink(oInfo.Item)
                Next
            End If
        End Sub

        Public Sub New(ByVal manager As BarManager, ByVal name As String, ByVal ADockStyle As BarDockStyle, ByVal AOptions As BarOptionFlags, ByVal floatRect As Rectangle, ByVal linksInfo As LinksInfo, ByVal dockPos As Point, ByVal offset As Integer)
            Me.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo)
            ' The offset argument is ignored. DockRow and DockCol are only stored: Place adds each
            ' ToolStrip in the order of the Bars collection, unlike DevExpress, which arranges
            ' docked bars by row and column.
            DockRow = dockPos.Y
            DockCol = dockPos.X
        End Sub

        Public Sub New(ByVal manager As BarManager, ByVal name As String, ByVal ADockStyle As BarDockStyle, ByVal AOptions As BarOptionFlags, ByVal floatRect As Rectangle, ByVal linksInfo As LinksInfo, ByVal dockPos As Point, ByVal offset As Integer, ByVal canDockStyle As BarCanDockStyle)
            ' canDockStyle is ignored in this stub, so nothing limits where the bar may dock,
            ' unlike DevExpress.
            Me.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset)
        End Sub

        Public Sub New(ByVal manager As BarManager, ByVal name As String, ByVal ADockStyle As BarDockStyle, ByVal AOptions As BarOptionFlags, ByVal floatRect As Rectangle, ByVal linksInfo As LinksInfo, ByVal dockPos As Point, ByVal offset As Integer, ByVal canDockStyle As BarCanDockStyle, ByVal backColor As Color)
            Me.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset, canDockStyle)
            m_clrBack = backColor
        End Sub

        Public Sub New(ByVal manager As BarManager, ByVal name As String, ByVal ADockStyle As BarDockStyle, ByVal AOptions As BarOptionFlags, ByVal floatRect As Rectangle, ByVal linksInfo As LinksInfo, ByVal dockPos As Point, ByVal offset As Integer, ByVal canDockStyle As BarCanDockStyle, ByVal backColor As Color, ByVal backImage As Image)
            ' backImage is ignored in this stub.
            Me.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset, canDockStyle, backColor)
        End Sub

        Public Sub New(ByVal manager As BarManager, ByVal name As String, ByVal ADockStyle As BarDockStyle, ByVal AOptions As BarOptionFlags, ByVal floatRect As Rectangle, ByVal linksInfo As LinksInfo, ByVal dockPos As Point, ByVal offset As Integer, ByVal canDockStyle As BarCanDockStyle, ByVal backColor As Color, ByVal barItemHorzIndent As Integer, ByVal barItemVertIndent As Integer)
            ' The item indents are ignored in this stub.
            Me.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset, canDockStyle, backColor)
        End Sub

        Public Sub New(ByVal manager As BarManager, ByVal name As String, ByVal ADockStyle As BarDockStyle, ByVal AOptions As BarOptionFlags, ByVal floatRect As Rectangle, ByVal linksInfo As LinksInfo, ByVal dockPos As Point, ByVal offset As Integer, ByVal canDockStyle As BarCanDockStyle, ByVal backColor As Color, ByVal backImage As Image, ByVal barItemHorzIndent As Integer, ByVal barItemVertIndent As Integer)
            ' backImage and the item indents are ignored in this stub.
            Me.New(manager, name, ADockStyle, AOptions, floatRect, linksInfo, dockPos, offset, canDockStyle, backColor)
        End Sub

        Public Property BarName() As String
        Public Property DockCol() As Integer
        Public Property DockRow() As Integer
        Public Property DockStyle() As BarDockStyle = BarDockStyle.Top
        Public Property Text() As String

        Public ReadOnly Property OptionsBar() As BarOptions
            Get
                Return m_oOptionsBar
            End Get
        End Property

        Public ReadOnly Property LinksPersistInfo() As LinksInfo
            Get
                Return m_oLinksInfo
            End Get
        End Property

        ''' <summary>Whether the user may drag the bar; shown as the grip of its ToolStrip.</summary>
        Public Overridable ReadOnly Property CanMove() As Boolean
            Get
                Return True
            End Get
        End Property

        Friend Property Manager() As BarManager
            Get
                Return m_oManager
            End Get
            Set(ByVal value As BarManager)
                m_oManager = value
            End Set
        End Property

        Friend Sub AddLink(ByVal oItem As BarItem)
            Dim oLink As BarItemLink = oItem.CreateLink(Me)
            m_colLinks.Add(oLink)
            oItem.Links.Add(oLink)
            If m_tls IsNot Nothing Then m_tls.Items.Add(oLink.CreateToolStripItem())
        End Sub

        ''' <summary>Builds the ToolStrip once and docks it on the bar's side.</summary>
        Friend Sub Place()
            If m_tls Is Nothing Then
                m_tls = New ToolStrip With {.Text = Text, .Dock = System.Windows.Forms.DockStyle.Top, _
                                            .GripStyle = If(CanMove AndAlso m_oOptionsBar.DrawDragBorder, ToolStripGripStyle.Visible, ToolStripGripStyle.Hidden)}
                If Not m_clrBack.IsEmpty Then m_tls.BackColor = m_clrBack
                For Each oLink As BarItemLink In m_colLinks
                    m_tls.Items.Add(oLink.CreateToolStripItem())
                Next
            End If
            Dim ctlParent As Control = m_oManager.DockParent(DockStyle)
            If m_tls.Parent IsNot ctlParent Then ctlParent.Controls.Add(m_tls)
        End Sub
    End Class

    Public Class LinkPersistInfo
        Private ReadOnly m_oItem As BarItem

        Public Sub New(ByVal item As BarItem)
            m_oItem = item
        End Sub

        Friend ReadOnly Property Item() As BarItem
            Get
                Return m_oItem
            End Get
        End Property
    End Class

    ''' <summary>The links a bar is made of; adding one adds the item's link to the bar.</summary>
    Public Class LinksInfo
        Inherits ItemCollection(Of LinkPersistInfo)

        Private ReadOnly m_oBar As Bar

        Friend Sub New(ByVal oBar As Bar)
            m_oBar = oBar
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As LinkPersistInfo)
            MyBase.InsertItem(index, item)
            If m_oBar IsNot Nothing Then m_oBar.AddLink(item.Item)
        End Sub
    End Class

    Public MustInherit Class BarItem
        Inherits Component

        Private ReadOnly m_colLinks As New BarItemLinkCollection

        Public Property Caption() As String
        Public Property Id() As Integer
        Public Property Name() As String

        ''' <summary>One link per bar that shows this item.</summary>
        Public ReadOnly Property Links() As BarItemLinkCollection
            Get
                Return m_colLinks
            End Get
        End Property

        Friend MustOverride Function CreateLink(ByVal oBar As Bar) As BarItemLink
    End Class

    Public Class BarItems
        Inherits ItemCollection(Of BarItem)
    End Class

    ''' <summary>
    ''' An item holding an editor value. Setting EditValue shows it in every link's editor and raises
    ''' EditValueChanged; a value the user enters reaches EditValue when the editor is posted
    ''' (drop-down closed, Enter, or focus left).
    ''' </summary>
    Public Class BarEditItem
        Inherits BarItem

        Private m_oEditValue As Object

        Public Event EditValueChanged As EventHandler

        Public Property Edit() As RepositoryItem
        Public Property Width() As Integer = 100
        ''' <summary>
        ''' AutoHideEdit is never read in this stub: every link's editor is always shown in its
        ''' ToolStrip. In DevExpress, True shows the editor only while the link is being edited.
        ''' </summary>
        Public Property AutoHideEdit() As Boolean = True

        Public Property EditValue() As Object
            Get
                Return m_oEditValue
            End Get
            Set(ByVal value As Object)
                If Object.Equals(m_oEditValue, value) Then Return
                m_oEditValue = value
                For Each oLink As BarEditItemLink In Links
                    oLink.ShowItemValue()
                Next
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend Overrides Function CreateLink(ByVal oBar As Bar) As BarItemLink
            Return New BarEditItemLink(Me, oBar)
        End Function
    End Class

    Public MustInherit Class BarItemLink
        Private ReadOnly m_oItem As BarItem
        Private ReadOnly m_oBar As Bar
        Private m_bVisible As Boolean = True
        Private m_tsi As ToolStripItem

        Protected Sub New(ByVal oItem As BarItem, ByVal oBar As Bar)
            m_oItem = oItem
            m_oBar = oBar
        End Sub

        Public ReadOnly Property Item() As BarItem
            Get
                Return m_oItem
            End Get
        End Property

        Friend ReadOnly Property Bar() As Bar
            Get
                Return m_oBar
            End Get
        End Property

        Public Property Visible() As Boolean
            Get
                Return m_bVisible
            End Get
            Set(ByVal value As Boolean)
                m_bVisible = value
                ShowAvailable()
            End Set
        End Property

        Public MustOverride Sub Focus()

        Friend Function CreateToolStripItem() As ToolStripItem
            m_tsi = NewToolStripItem()
            ShowAvailable()
            Return m_tsi
        End Function

        Private Sub ShowAvailable()
            If m_tsi Is Nothing Then Return
            m_tsi.Available = m_bVisible
            ' Mono leaves the hosted control on screen when its item is hidden.
            If TypeOf m_tsi Is ToolStripControlHost Then DirectCast(m_tsi, ToolStripControlHost).Control.Visible = m_bVisible
        End Sub

        Protected MustOverride Function NewToolStripItem() As ToolStripItem
    End Class

    Public Class BarItemLinkCollection
        Inherits System.Collections.ObjectModel.Collection(Of BarItemLink)
    End Class

    ''' <summary>
    ''' The link of an edit item on one bar. Its editor (ActiveEditor) lives on the bar; the editor's
    ''' changes, keys and double-clicks are raised by the item's repository item, and closing the
    ''' editor's drop-down goes to the manager's selection info.
    ''' </summary>
    Public Class BarEditItemLink
        Inherits BarItemLink

        Private m_oEditor As BaseEdit
        Private m_bShowing As Boolean

        Friend Sub New(ByVal oItem As BarEditItem, ByVal oBar As Bar)
            MyBase.New(oItem, oBar)
        End Sub

        Public Shadows ReadOnly Property Item() As BarEditItem
            Get
                Return DirectCast(MyBase.Item, BarEditItem)
            End Get
        End Property

        Public ReadOnly Property ActiveEditor() As BaseEdit
            Get
                If m_oEditor Is Nothing Then CreateEditor()
                Return m_oEditor
            End Get
        End Property

        Public Overrides Sub Focus()
            ActiveEditor.Focus()
        End Sub

        Private Sub CreateEditor()
            Dim oRepository As RepositoryItem = If(Item.Edit, New RepositoryItem)
            m_oEditor = oRepository.CreateEditor()
            AddHandler m_oEditor.EditValueChanged, Sub(sender As Object, e As EventArgs) If Not m_bShowing Then oRepository.RaiseEditValueChanged(m_oEditor, e)
            AddHandler m_oEditor.KeyDown, AddressOf Editor_KeyDown
            AddHandler m_oEditor.DoubleClick, Sub(sender As Object, e As EventArgs) oRepository.RaiseDoubleClick(m_oEditor, e)
            AddHandler m_oEditor.Enter, Sub(sender As Object, e As EventArgs) SelectionInfo.EditingLink = Me
            AddHandler m_oEditor.Leave, Sub(sender As Object, e As EventArgs) If SelectionInfo.EditingLink Is Me Then SelectionInfo.PostEditor()
            If TypeOf m_oEditor Is PopupBaseEdit Then
                AddHandler DirectCast(m_oEditor, PopupBaseEdit).PopupClosed, AddressOf Editor_PopupClosed
            End If
            ShowItemValue()
        End Sub

        Private ReadOnly Property SelectionInfo() As BarSelectionInfo
            Get
                Return Bar.Manager.SelectionInfo
            End Get
        End Property

        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            Item.Edit.RaiseKeyDown(m_oEditor, e)
            If e.KeyCode = Keys.Enter Then
                SelectionInfo.EditingLink = Me
                SelectionInfo.PostEditor()
            End If
        End Sub

        Private Sub Editor_PopupClosed(ByVal sender As Object, ByVal e As ClosedEventArgs)
            SelectionInfo.EditingLink = Me
            SelectionInfo.ActiveEditorClosed(sender, e)
        End Sub

        ''' <summary>Puts the item's value into the editor without raising the repository event.</summary>
        Friend Sub ShowItemValue()
            If m_oEditor Is Nothing Then Return
            m_bShowing = True
            Try
                m_oEditor.EditValue = Item.EditValue
            Finally
                m_bShowing = False
            End Try
        End Sub

        Friend Sub PostValue()
            Item.EditValue = ActiveEditor.EditValue
        End Sub

        Protected Overrides Function NewToolStripItem() As ToolStripItem
            Return New ToolStripControlHost(ActiveEditor) With {.AutoSize = False, .Width = Item.Width, _
                                                                .ToolTipText = Item.Caption, .Name = Item.Name}
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraBars.ViewInfo

    ''' <summary>Which bar editor is being edited, and what posting, closing or hiding it does.</summary>
    Public Class BarSelectionInfo
        Private m_lnkEditing As BarEditItemLink

        ''' <summary>
        ''' The manager argument is ignored in this stub.
        ''' </summary>
        Public Sub New(ByVal manager As BarManager)
        End Sub

        Public Property EditingLink() As BarEditItemLink
            Get
                Return m_lnkEditing
            End Get
            Friend Set(ByVal value As BarEditItemLink)
                m_lnkEditing = value
            End Set
        End Property

        Public ReadOnly Property ActiveEditor() As BaseEdit
            Get
                If m_lnkEditing Is Nothing Then Return Nothing
                Return m_lnkEditing.ActiveEditor
            End Get
        End Property

        ''' <summary>Gives the editor's value to its item.</summary>
        Public Sub PostEditor()
            If m_lnkEditing IsNot Nothing Then m_lnkEditing.PostValue()
        End Sub

        ''' <summary>Posts the value and ends editing; True when it was taken.</summary>
        Public Function CloseEditor() As Boolean
            PostEditor()
            m_lnkEditing = Nothing
            ' This stub always reports success, unlike DevExpress, where a value that fails
            ' validation leaves the editor open and gives False.
            Return True
        End Function

        ''' <summary>Ends editing without posting: the editor shows its item's value again.</summary>
        Public Sub HideEditor()
            If m_lnkEditing IsNot Nothing Then m_lnkEditing.ShowItemValue()
            m_lnkEditing = Nothing
        End Sub

        Protected Overridable Sub OnActiveEditor_Closed(ByVal sender As Object, ByVal e As ClosedEventArgs)
            If e.CloseMode = PopupCloseMode.Normal Then
                CloseEditor()
            Else
                HideEditor()
            End If
        End Sub

        Friend Sub ActiveEditorClosed(ByVal sender As Object, ByVal e As ClosedEventArgs)
            OnActiveEditor_Closed(sender, e)
        End Sub
    End Class

End Namespace
