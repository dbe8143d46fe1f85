' Stand-in for DevExpress (DevExpress.XtraEditors.Controls, .ViewInfo, .Mask): combo items and
' their collections, editor buttons, close notices and the combo's search state.
Namespace DevExpress.XtraEditors.Controls

    Public Class ComboBoxItem
        Private m_oValue As Object

        Public Sub New(ByVal value As Object)
            m_oValue = value
        End Sub

        Public ReadOnly Property Value() As Object
            Get
                Return m_oValue
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return If(m_oValue Is Nothing, String.Empty, m_oValue.ToString())
        End Function
    End Class

    ''' <summary>An item whose list text (Description) can differ from the Value it stands for.</summary>
    Public Class ImageComboBoxItem
        Inherits ComboBoxItem

        Private ReadOnly m_sDescription As String

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Public Sub New(ByVal value As Object)
            Me.New(If(value Is Nothing, String.Empty, value.ToString()), value)
        End Sub

        Public Sub New(ByVal description As String, ByVal value As Object)
            MyBase.New(value)
            m_sDescription = description
        End Sub

        Public ReadOnly Property Description() As String
            Get
                Return m_sDescription
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_sDescription
        End Function
    End Class

    ''' <summary>The stand-ins' collections: AddRange, and Changed after every change.</summary>
    Public Class ItemCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Friend Event Changed As EventHandler

        Public Sub AddRange(ByVal aItems() As T)
            For Each oItem As T In aItems
                Add(oItem)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            OnChanged()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            OnChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            OnChanged()
        End Sub

        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>The items of an image combo; the editors showing them follow every change.</summary>
    Public Class ImageComboBoxItemCollection
        Inherits ItemCollection(Of ImageComboBoxItem)

        ''' <summary>One Changed for the whole range.</summary>
        Public Shadows Sub AddRange(ByVal aItems() As ImageComboBoxItem)
            For Each oItem As ImageComboBoxItem In aItems
                Items.Add(oItem)
            Next
            OnChanged()
        End Sub

        ''' <summary>Position of the item that is, or whose Value equals, the given object; -1 if none.</summary>
        Public Overloads Function IndexOf(ByVal value As Object) As Integer
            For i As Integer = 0 To Count - 1
                If Me(i) Is value OrElse BaseEdit.ValuesEqual(Me(i).Value, value) Then Return i
            Next
            Return -1
        End Function

        Public Overloads Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function
    End Class

    Public Enum ButtonPredefines
        Glyph = 0
        Combo = 1
    End Enum

    ''' <summary>
    ''' The kind passed in is kept but never exposed or acted on in this stub, whereas DevExpress's
    ''' EditorButton exposes it through its Kind property and draws the button to match.
    ''' </summary>
    Public Class EditorButton
        Private ReadOnly m_eKind As ButtonPredefines

        Public Sub New()
            Me.New(ButtonPredefines.Combo)
        End Sub

        Public Sub New(ByVal kind As ButtonPredefines)
            m_eKind = kind
        End Sub
    End Class

    Public Class EditorButtonCollection
        Inherits ItemCollection(Of EditorButton)
    End Class

    Public Enum PopupCloseMode
        Normal = 0
        Cancel = 1
        Immediate = 2
        CloseUpKey = 3
    End Enum

    Public Class ClosedEventArgs
        Inherits EventArgs

        Private ReadOnly m_eCloseMode As PopupCloseMode

        Friend Sub New(ByVal closeMode As PopupCloseMode)
            m_eCloseMode = closeMode
        End Sub

        Public ReadOnly Property CloseMode() As PopupCloseMode
            Get
                Return m_eCloseMode
            End Get
        End Property
    End Class

    Public Class CheckedListBoxItem
        Public Property Value() As Object
        Public Property CheckState() As CheckState

        Public Sub New(ByVal value As Object)
            Me.Value = value
        End Sub

        Public Overrides Function ToString() As String
            Return If(Value Is Nothing, String.Empty, Value.ToString())
        End Function
    End Class

    Public Class CheckedListBoxItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of CheckedListBoxItem)

        ''' <summary>Values of the checked items, in list order.</summary>
        Public Function GetCheckedValues() As List(Of Object)
            Dim lst As New List(Of Object)
            For Each oItem As CheckedListBoxItem In Me
                If oItem.CheckState = CheckState.Checked Then lst.Add(oItem.Value)
            Next
            Return lst
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraEditors.ViewInfo

    ''' <summary>What a combo has matched of the text typed into it.</summary>
    Public Class ComboBoxViewInfo
        Public Property MatchedString() As String = String.Empty
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Mask

    Public Class MaskProperties
        Friend Event Changed As EventHandler
        Private m_sEditMask As String = String.Empty

        Public Property EditMask() As String
            Get
                Return m_sEditMask
            End Get
            Set(ByVal value As String)
                m_sEditMask = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

End Namespace
