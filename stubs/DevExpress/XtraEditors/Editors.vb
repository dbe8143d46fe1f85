' Stand-in for DevExpress (DevExpress.XtraEditors): the form, label, button and editors, each a
' WinForms control. An editor holds its value in EditValue, shows it in an inner WinForms control
' and raises EditValueChanged whenever the value changes, by code or by the user.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.ViewInfo

Namespace DevExpress.XtraEditors

    ''' <summary>A Form whose Appearance sets its font and colours.</summary>
    Public Class XtraForm
        Inherits Form

        Private ReadOnly m_oAppearance As New AppearanceObject

        Public Sub New()
            AddHandler m_oAppearance.Changed, Sub(sender As Object, e As EventArgs) m_oAppearance.ApplyTo(Me)
        End Sub

        Public ReadOnly Property Appearance() As AppearanceObject
            Get
                Return m_oAppearance
            End Get
        End Property
    End Class

    Public Class LabelControl
        Inherits Label

        Private ReadOnly m_oAppearance As New AppearanceObject

        Public Sub New()
            AutoSize = True
            AddHandler m_oAppearance.Changed, Sub(sender As Object, e As EventArgs) m_oAppearance.ApplyTo(Me)
        End Sub

        Public ReadOnly Property Appearance() As AppearanceObject
            Get
                Return m_oAppearance
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A plain WinForms Button in this stub, with none of the Appearance or image options that
    ''' DevExpress's SimpleButton offers.
    ''' </summary>
    Public Class SimpleButton
        Inherits Button
    End Class

    ''' <summary>
    ''' Base of the editors. EditValue is the value; the inner control (filling the editor) shows it.
    ''' Keys and double-clicks on the inner control are raised as the editor's own.
    ''' </summary>
    Public Class BaseEdit
        Inherits Control

        Private ReadOnly m_ctlInner As Control
        Private m_oEditValue As Object
        Private m_bShowing As Boolean

        Public Event EditValueChanged As EventHandler

        Protected Sub New(ByVal ctlInner As Control)
            m_ctlInner = ctlInner
            Size = New Size(100, 20)
            If ctlInner IsNot Nothing Then
                ctlInner.Dock = DockStyle.Fill
                Controls.Add(ctlInner)
                AddHandler ctlInner.KeyDown, Sub(sender As Object, e As KeyEventArgs) OnKeyDown(e)
                AddHandler ctlInner.DoubleClick, Sub(sender As Object, e As EventArgs) OnDoubleClick(e)
            End If
        End Sub

        Protected ReadOnly Property InnerControl() As Control
            Get
                Return m_ctlInner
            End Get
        End Property

        Public Overridable Property EditValue() As Object
            Get
                Return m_oEditValue
            End Get
            Set(ByVal value As Object)
                If ValuesEqual(m_oEditValue, value) Then Return
                m_oEditValue = value
                m_bShowing = True
                Try
                    ShowEditValue()
                Finally
                    m_bShowing = False
                End Try
                OnEditValueChanged(EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Takes a value the user entered in the inner control (ignored while the editor shows its own value).</summary>
        Protected Sub SetEditValueFromUser(ByVal value As Object)
            If m_bShowing OrElse ValuesEqual(m_oEditValue, value) Then Return
            m_oEditValue = value
            OnEditValueChanged(EventArgs.Empty)
        End Sub

        Protected ReadOnly Property IsShowingValue() As Boolean
            Get
                Return m_bShowing
            End Get
        End Property

        ''' <summary>Puts EditValue into the inner control.</summary>
        Protected Overridable Sub ShowEditValue()
        End Sub

        Protected Overridable Sub OnEditValueChanged(ByVal e As EventArgs)
            RaiseEvent EditValueChanged(Me, e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If m_ctlInner IsNot Nothing AndAlso m_ctlInner.CanFocus Then m_ctlInner.Focus()
        End Sub

        ''' <summary>
        ''' Values are equal when Equals says so, or when both are numbers or enums of the same
        ''' number (an ExchSegment against the Integer stored in an item).
        ''' </summary>
        Friend Shared Function ValuesEqual(ByVal a As Object, ByVal b As Object) As Boolean
            If Object.Equals(a, b) Then Return True
            If a Is Nothing OrElse b Is Nothing Then Return False
            If IsNumber(a) AndAlso IsNumber(b) Then Return Convert.ToDecimal(a) = Convert.ToDecimal(b)
            Return False
        End Function

        Private Shared Function IsNumber(ByVal o As Object) As Boolean
            Select Case Type.GetTypeCode(o.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, _
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function
    End Class

    ''' <summary>A one-line text editor; Text and EditValue are the same text.</summary>
    Public Class TextEdit
        Inherits BaseEdit

        Public Sub New()
            Me.New(New TextBox)
        End Sub

        Protected Sub New(ByVal ctlInner As Control)
            MyBase.New(ctlInner)
            AddHandler ctlInner.TextChanged, Sub(sender As Object, e As EventArgs) OnInnerTextChanged()
        End Sub

        Public Overrides Property Text() As String
            Get
                If InnerControl Is Nothing Then Return MyBase.Text
                Return InnerControl.Text
            End Get
            Set(ByVal value As String)
                If InnerControl Is Nothing Then
                    MyBase.Text = value
                Else
                    EditValue = value
                End If
            End Set
        End Property

        Protected Overridable Sub OnInnerTextChanged()
            SetEditValueFromUser(InnerControl.Text)
        End Sub

        Protected Overrides Sub ShowEditValue()
            InnerControl.Text = If(EditValue Is Nothing, String.Empty, EditValue.ToString())
        End Sub
    End Class

    Public Class MemoEdit
        Inherits TextEdit

        Public Sub New()
            MyBase.New(New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical})
        End Sub
    End Class

    ''' <summary>An editor with a drop-down; PopupClosed tells the bar that owns it when the drop-down closes.</summary>
    Public MustInherit Class PopupBaseEdit
        Inherits TextEdit

        Friend Event PopupClosed(ByVal sender As Object, ByVal e As ClosedEventArgs)

        Protected Sub New(ByVal ctlInner As Control)
            MyBase.New(ctlInner)
        End Sub

        Public MustOverride Sub ShowPopup()

        Public MustOverride Sub ClosePopup()

        Protected Sub OnPopupClosed(ByVal eCloseMode As PopupCloseMode)
            RaiseEvent PopupClosed(Me, New ClosedEventArgs(eCloseMode))
        End Sub
    End Class

    ''' <summary>
    ''' A combo over the items of an image-combo repository item: EditValue is the Value of the
    ''' chosen item, or the typed text when no item has that text. AutoSearchText holds the text
    ''' typed since an item was last chosen from the list.
    ''' </summary>
    Public Class ComboBoxEdit
        Inherits PopupBaseEdit

        Private ReadOnly m_cbo As ComboBox
        Private ReadOnly m_ricmb As RepositoryItemImageComboBox
        Private ReadOnly m_oViewInfo As New ComboBoxViewInfo
        Private m_sAutoSearchText As String = String.Empty
        Private m_bFilling As Boolean

        ''' <summary>
        ''' This stub's combo can only be built from a RepositoryItemImageComboBox through this
        ''' Friend constructor, whereas DevExpress's ComboBoxEdit has a public parameterless
        ''' constructor and its own Properties.
        ''' </summary>
        Friend Sub New(ByVal ricmb As RepositoryItemImageComboBox)
            MyBase.New(New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown, .MaxDropDownItems = 20})
            m_cbo = DirectCast(InnerControl, ComboBox)
            m_ricmb = ricmb
            AddHandler m_cbo.SelectedIndexChanged, AddressOf cbo_SelectedIndexChanged
            AddHandler m_cbo.TextUpdate, AddressOf cbo_TextUpdate
            AddHandler m_cbo.DropDownClosed, AddressOf cbo_DropDownClosed
            AddHandler m_cbo.MouseWheel, AddressOf cbo_MouseWheel
            AddHandler ricmb.Items.Changed, Sub(sender As Object, e As EventArgs) FillList()
            AddHandler ricmb.PropertiesChanged, Sub(sender As Object, e As EventArgs) ricmb.Appearance.ApplyTo(m_cbo)
            ricmb.Appearance.ApplyTo(m_cbo)
            FillList()
        End Sub

        Public Property AutoSearchText() As String
            Get
                Return m_sAutoSearchText
            End Get
            Set(ByVal value As String)
                m_sAutoSearchText = If(value, String.Empty)
            End Set
        End Property

        Public Function GetViewInfo() As Object
            Return m_oViewInfo
        End Function

        Public Overrides Sub ShowPopup()
            If Not m_cbo.DroppedDown Then m_cbo.DroppedDown = True
        End Sub

        Public Overrides Sub ClosePopup()
            If m_cbo.DroppedDown Then m_cbo.DroppedDown = False
        End Sub

        Private Sub FillList()
            m_bFilling = True
            Try
                m_cbo.BeginUpdate()
                m_cbo.Items.Clear()
                For Each oItem As ImageComboBoxItem In m_ricmb.Items
                    m_cbo.Items.Add(oItem)
                Next
                m_cbo.EndUpdate()
                ShowEditValue()
            Finally
                m_bFilling = False
            End Try
        End Sub

        Protected Overrides Sub ShowEditValue()
            Dim bFilling As Boolean = m_bFilling
            m_bFilling = True
            Try
                Dim i As Integer = m_ricmb.Items.IndexOf(EditValue)
                If i >= 0 AndAlso i < m_cbo.Items.Count Then
                    m_cbo.SelectedIndex = i
                Else
                    m_cbo.SelectedIndex = -1
                    m_cbo.Text = If(EditValue Is Nothing, String.Empty, EditValue.ToString())
                End If
            Finally
                m_bFilling = bFilling
            End Try
        End Sub

        Protected Overrides Sub OnInnerTextChanged()
            ' The value follows the list choice or the typed text (see below), not every text change.
        End Sub

        Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            If m_bFilling OrElse IsShowingValue OrElse m_cbo.SelectedIndex < 0 Then Return
            m_sAutoSearchText = String.Empty
            SetEditValueFromUser(DirectCast(m_cbo.SelectedItem, ImageComboBoxItem).Value)
        End Sub

        Private Sub cbo_TextUpdate(ByVal sender As Object, ByVal e As EventArgs)
            Dim sText As String = m_cbo.Text
            Dim oValue As Object = sText
            m_sAutoSearchText = sText
            For Each oItem As ImageComboBoxItem In m_ricmb.Items
                If String.Compare(oItem.Description, sText, True) = 0 Then
                    oValue = oItem.Value
                    Exit For
                End If
            Next
            SetEditValueFromUser(oValue)
        End Sub

        Private Sub cbo_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)
            ' Deferred, so that the item picked with the mouse is taken before the close is told.
            If IsHandleCreated Then
                BeginInvoke(New MethodInvoker(Sub() OnPopupClosed(PopupCloseMode.Normal)))
            Else
                OnPopupClosed(PopupCloseMode.Normal)
            End If
        End Sub

        Private Sub cbo_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
            If Not m_ricmb.UseCtrlScroll AndAlso Not m_cbo.DroppedDown AndAlso TypeOf e Is HandledMouseEventArgs Then
                DirectCast(e, HandledMouseEventArgs).Handled = True
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A drop-down list of check boxes. EditValue is the checked values joined with ", ";
    ''' setting it (or SetEditValue) checks the items it names.
    ''' </summary>
    Public Class CheckedComboBoxEdit
        Inherits PopupBaseEdit

        Private ReadOnly m_oProperties As New RepositoryItemCheckedComboBoxEdit
        Private ReadOnly m_cmsPopup As New ContextMenuStrip

        Public Sub New()
            MyBase.New(New TextBox With {.ReadOnly = True, .Cursor = Cursors.Default})
            AddHandler InnerControl.MouseDown, Sub(sender As Object, e As MouseEventArgs) ShowPopup()
            AddHandler m_oProperties.PropertiesChanged, Sub(sender As Object, e As EventArgs) m_oProperties.Appearance.ApplyTo(InnerControl)
            AddHandler m_cmsPopup.Closing, AddressOf cmsPopup_Closing
            AddHandler m_cmsPopup.Closed, Sub(sender As Object, e As ToolStripDropDownClosedEventArgs) OnPopupClosed(PopupCloseMode.Normal)
        End Sub

        Public ReadOnly Property Properties() As RepositoryItemCheckedComboBoxEdit
            Get
                Return m_oProperties
            End Get
        End Property

        Public Sub CheckAll()
            For Each oItem As CheckedListBoxItem In m_oProperties.GetItems()
                oItem.CheckState = CheckState.Checked
            Next
            EditValue = CheckedText()
        End Sub

        Public Sub SetEditValue(ByVal value As Object)
            EditValue = value
        End Sub

        Public Overrides Sub ShowPopup()
            m_cmsPopup.Items.Clear()
            For Each oItem As CheckedListBoxItem In m_oProperties.GetItems()
                Dim tsi As New ToolStripMenuItem(oItem.ToString()) With {.CheckOnClick = True, .Tag = oItem, _
                                                                         .Checked = (oItem.CheckState = CheckState.Checked)}
                AddHandler tsi.CheckedChanged, AddressOf tsi_CheckedChanged
                m_cmsPopup.Items.Add(tsi)
            Next
            If m_cmsPopup.Items.Count > 0 Then m_cmsPopup.Show(Me, New Point(0, Height))
        End Sub

        Public Overrides Sub ClosePopup()
            m_cmsPopup.Close()
        End Sub

        Protected Overrides Sub ShowEditValue()
            Dim asValues() As String = If(EditValue Is Nothing, String.Empty, EditValue.ToString()).Split(","c)
            For Each oItem As CheckedListBoxItem In m_oProperties.GetItems()
                oItem.CheckState = If(Array.Exists(asValues, Function(s) s.Trim() = oItem.ToString()), CheckState.Checked, CheckState.Unchecked)
            Next
            MyBase.ShowEditValue()
        End Sub

        Protected Overrides Sub OnInnerTextChanged()
        End Sub

        Private Function CheckedText() As String
            Return String.Join(", ", m_oProperties.GetItems().GetCheckedValues().ConvertAll(Function(o) Convert.ToString(o)).ToArray())
        End Function

        Private Sub tsi_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim tsi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            DirectCast(tsi.Tag, CheckedListBoxItem).CheckState = If(tsi.Checked, CheckState.Checked, CheckState.Unchecked)
            EditValue = CheckedText()
        End Sub

        Private Sub cmsPopup_Closing(ByVal sender As Object, ByVal e As ToolStripDropDownClosingEventArgs)
            ' Stays open while items are ticked.
            If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then e.Cancel = True
        End Sub
    End Class

    ''' <summary>A time editor (up-down picker); EditValue and Time are a Date, shown in the mask or display format.</summary>
    Public Class TimeEdit
        Inherits TextEdit

        Private ReadOnly m_dtp As DateTimePicker
        Private ReadOnly m_oProperties As New RepositoryItemTimeEdit

        Public Sub New()
            MyBase.New(New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "HH:mm:ss", .ShowUpDown = True})
            m_dtp = DirectCast(InnerControl, DateTimePicker)
            AddHandler m_dtp.ValueChanged, Sub(sender As Object, e As EventArgs) SetEditValueFromUser(m_dtp.Value)
            AddHandler m_oProperties.PropertiesChanged, AddressOf Properties_Changed
        End Sub

        Public ReadOnly Property Properties() As RepositoryItemTimeEdit
            Get
                Return m_oProperties
            End Get
        End Property

        Public Property Time() As Date
            Get
                If TypeOf EditValue Is Date Then Return CDate(EditValue)
                Return Date.MinValue
            End Get
            Set(ByVal value As Date)
                EditValue = value
            End Set
        End Property

        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                Dim dt As Date
                If Date.TryParse(value, dt) Then EditValue = dt
            End Set
        End Property

        Protected Overrides Sub OnInnerTextChanged()
        End Sub

        Protected Overrides Sub ShowEditValue()
            ' A Date outside the picker's range, such as Date.MinValue, stays in EditValue while
            ' the picker keeps showing its previous time; DevExpress's TimeEdit shows the time
            ' part of any Date.
            If TypeOf EditValue Is Date AndAlso CDate(EditValue) >= m_dtp.MinDate AndAlso CDate(EditValue) <= m_dtp.MaxDate Then
                m_dtp.Value = CDate(EditValue)
            End If
        End Sub

        Private Sub Properties_Changed(ByVal sender As Object, ByVal e As EventArgs)
            Dim sFormat As String = m_oProperties.Mask.EditMask
            If String.IsNullOrEmpty(sFormat) Then sFormat = m_oProperties.DisplayFormat.EffectiveFormat
            If Not String.IsNullOrEmpty(sFormat) Then m_dtp.CustomFormat = sFormat
            m_oProperties.Appearance.ApplyTo(m_dtp)
        End Sub
    End Class

    ''' <summary>A check box; Checked and EditValue (a Boolean) are the same state.</summary>
    Public Class CheckEdit
        Inherits BaseEdit

        Private ReadOnly m_chk As CheckBox

        Public Sub New()
            MyBase.New(New CheckBox)
            m_chk = DirectCast(InnerControl, CheckBox)
            EditValue = False
            AddHandler m_chk.CheckedChanged, Sub(sender As Object, e As EventArgs) SetEditValueFromUser(m_chk.Checked)
        End Sub

        Public Property Checked() As Boolean
            Get
                Return m_chk.Checked
            End Get
            Set(ByVal value As Boolean)
                EditValue = value
            End Set
        End Property

        Protected Overrides Sub ShowEditValue()
            m_chk.Checked = CBool(If(EditValue, False))
        End Sub
    End Class

    ''' <summary>Holds the value of the chosen option (the callers only read and write EditValue).</summary>
    Public Class RadioGroup
        Inherits BaseEdit

        ''' <summary>
        ''' With no inner control and no Properties.Items, this stub draws no option buttons, and
        ''' EditValue changes only by code; DevExpress's RadioGroup shows one radio button per item
        ''' and sets EditValue from the one the user picks.
        ''' </summary>
        Public Sub New()
            MyBase.New(Nothing)
        End Sub
    End Class

End Namespace
