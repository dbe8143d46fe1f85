' Stand-in for DevExpress (DevExpress.XtraEditors.Repository): editor settings shared by the
' editors made from them (a bar item makes its editor from its repository item). The events
' declared here are raised by those editors, with the editor as sender.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Repository

    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly m_oAppearance As New AppearanceObject
        Private ReadOnly m_oDisplayFormat As New FormatInfo

        Public Event EditValueChanged As EventHandler
        Public Event KeyDown As KeyEventHandler
        Public Event DoubleClick As EventHandler

        ''' <summary>Raised after EndInit or a change of appearance or format, for the editors to re-apply.</summary>
        Friend Event PropertiesChanged As EventHandler

        Public Sub New()
            AddHandler m_oAppearance.Changed, AddressOf OnPropertiesChanged
            AddHandler m_oDisplayFormat.Changed, AddressOf OnPropertiesChanged
        End Sub

        Public Property Name() As String
        Public Property AutoHeight() As Boolean = True

        Public ReadOnly Property Appearance() As AppearanceObject
            Get
                Return m_oAppearance
            End Get
        End Property

        Public ReadOnly Property DisplayFormat() As FormatInfo
            Get
                Return m_oDisplayFormat
            End Get
        End Property

        ''' <summary>A new editor that shows and edits values with these settings.</summary>
        Friend Overridable Function CreateEditor() As BaseEdit
            ' Every item kind that does not override this, including the time edit, combo box and
            ' checked combo box, gets a plain TextEdit here. In DevExpress each kind creates its
            ' own editor class.
            Return New TextEdit
        End Function

        Friend Sub RaiseEditValueChanged(ByVal editor As BaseEdit, ByVal e As EventArgs)
            RaiseEvent EditValueChanged(editor, e)
        End Sub

        Friend Sub RaiseKeyDown(ByVal editor As BaseEdit, ByVal e As KeyEventArgs)
            RaiseEvent KeyDown(editor, e)
        End Sub

        Friend Sub RaiseDoubleClick(ByVal editor As BaseEdit, ByVal e As EventArgs)
            RaiseEvent DoubleClick(editor, e)
        End Sub

        Protected Sub OnPropertiesChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent PropertiesChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' BeginInit is empty here. In DevExpress it holds back change notifications until EndInit,
        ''' but here each appearance, format or mask change during initialization raises
        ''' PropertiesChanged at once.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            OnPropertiesChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Private ReadOnly m_oMask As New Mask.MaskProperties

        Public Sub New()
            AddHandler m_oMask.Changed, AddressOf OnPropertiesChanged
        End Sub

        Public Property ValidateOnEnterKey() As Boolean

        Public ReadOnly Property Mask() As Mask.MaskProperties
            Get
                Return m_oMask
            End Get
        End Property
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit

        Private ReadOnly m_colButtons As New EditorButtonCollection

        Public ReadOnly Property Buttons() As EditorButtonCollection
            Get
                Return m_colButtons
            End Get
        End Property
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit

        ''' <summary>When False, the mouse wheel does not step through the list.</summary>
        Public Property UseCtrlScroll() As Boolean = True
    End Class

    Public Class RepositoryItemImageComboBox
        Inherits RepositoryItemComboBox

        Private ReadOnly m_colItems As New ImageComboBoxItemCollection

        Public ReadOnly Property Items() As ImageComboBoxItemCollection
            Get
                Return m_colItems
            End Get
        End Property

        Friend Overrides Function CreateEditor() As BaseEdit
            Return New ComboBoxEdit(Me)
        End Function
    End Class

    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit
    End Class

    Public Class RepositoryItemCheckedComboBoxEdit
        Inherits RepositoryItemButtonEdit

        Private ReadOnly m_colItems As New CheckedListBoxItemCollection

        Public Function GetItems() As CheckedListBoxItemCollection
            Return m_colItems
        End Function
    End Class

    Public Class RepositoryItemCollection
        Inherits ItemCollection(Of RepositoryItem)
    End Class

End Namespace
