Imports System.ComponentModel
Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' Validating TextBox of the program's forms. DataType limits the keys typed, CaseType converts
''' the case, and on leaving the text is checked against Required and RangeMin/RangeMax.
''' Several enums below are other spellings of one setting that the forms' designer code uses;
''' their members share the values of the first enum of each kind.
''' </summary>
Public Class xtb
    Inherits TextBox

#Region " Enums "
    ''' <summary>0 text, 1 letters and digits, 2 letters, 3 money, 4 percentage, 5 decimal, 6 integer.</summary>
    Public Enum eDataType
        ''' <summary>
        ''' Names with equal values are one setting: the code tests only the values, so Qty_type
        ''' acts as Integer and FourDecimal as Decimal, whose decimals still come from
        ''' DecimalPlaces.
        ''' </summary>
        xString = 0
        DTString = 0
        Normal = 0
        Custom = 0
        AlphaNumeric = 1
        [Char] = 2
        ''' <summary>
        ''' IsNumeric treats every value from Money (3) up as a number, so the numeric members must
        ''' stay at 3 and above.
        ''' </summary>
        Money = 3
        eCurrency = 3
        Percentage = 4
        [Decimal] = 5
        [Double] = 5
        Float = 5
        FloatType = 5
        NumWithDecimal = 5
        FourDecimal = 5
        [Integer] = 6
        Int = 6
        IntType = 6
        IntegerData = 6
        Numeric = 6
        eNumeric = 6
        Qty_type = 6
    End Enum

    ''' <summary>
    ''' Aliases compare by value, so UpperCase sets CharacterCasing just as Upper does.
    ''' </summary>
    Public Enum eCaseType
        None = 0
        NoCase = 0
        NoChange = 0
        Normal = 0
        Original = 0
        AsIs = 0
        MixedCase = 0
        xtb_None = 0
        Upper = 1
        UpperCase = 1
        Lower = 2
        ''' <summary>
        ''' ProperCase is done by this class, not by CharacterCasing: word starts are capitalised
        ''' while typing and the whole text is title-cased on leaving.
        ''' </summary>
        ProperCase = 3
        eInitCap = 3
    End Enum

    ''' <summary>Values are those of HorizontalAlignment.</summary>
    Public Enum eAlignment
        ''' <summary>
        ''' Cast straight to HorizontalAlignment, where 1 is Right.
        ''' </summary>
        Left = 0
        Far = 1
    End Enum
    Public Enum eTextAlign
        Left = 0
    End Enum
    Public Enum ContentAlignment
        Left = 0
    End Enum
    Public Enum eAlignType
        Left_Align = 0
    End Enum
    Public Enum Alignments
        Left = 0
    End Enum

    Public Enum eAppearance
        Normal = 0
        Standard = 0
        ''' <summary>
        ''' Flat changes only a Fixed3D border; see ApplyBorder.
        ''' </summary>
        Flat = 1
    End Enum
    Public Enum eAppearanceType
        Normal = 0
    End Enum
    Public Enum Appear
        Flat = 1
    End Enum

    ''' <summary>Values are those of System.Windows.Forms.BorderStyle.</summary>
    Public Enum eBorderStyle
        ''' <summary>
        ''' Cast straight to BorderStyle, where 1 is FixedSingle and 2 is Fixed3D.
        ''' </summary>
        Bordered = 1
        SingleLine = 1
        FixedSingle = 1
    End Enum
    Public Enum eBorderStyleType
        FixedSingle = 1
    End Enum
    Public Enum BorderTypes
        FixedSingle = 1
    End Enum
    Public Enum ControlBorderStyle
        Fixed3D = 2
    End Enum
#End Region

    ''' <summary>
    ''' The default type takes any text and is never parsed as a number.
    ''' </summary>
    Private m_eDataType As eDataType = eDataType.xString
    Private m_eCaseType As eCaseType = eCaseType.None
    Private m_eAlignment As eAlignment = eAlignment.Left
    Private m_eAppearance As eAppearance = eAppearance.Normal
    ''' <summary>
    ''' ApplyBorder runs only from the Appearance and BorderStyle1 setters, so until one is set the
    ''' base TextBox keeps its own border.
    ''' </summary>
    Private m_eBorderStyle As eBorderStyle = eBorderStyle.FixedSingle
    Private m_iDecimalPlaces As Short
    Private m_dblRangeMax As Double
    Private m_dblRangeMin As Double
    Private m_sDateMask As String = ""
    Private m_sDefaultText As String = ""
    Private m_sFieldName As String = ""
    Private m_sInlineLabel As String = ""
    Private m_sAssocCtl As String = ""
    Private m_sValidKeys As String = ""
    Private m_aValidKeysData As String()
    ''' <summary>
    ''' Color.Empty means unset: every place that applies these colours skips an empty one.
    ''' </summary>
    Private m_DisabledColor As Color = Color.Empty
    Private m_GotFocusColor As Color = Color.Empty
    Private m_LockedColor As Color = Color.Empty
    Private m_LockedForeColor As Color = Color.Empty
    Private m_LostFocusColor As Color = Color.Empty
    Private m_MustFillColor As Color = Color.Empty
    ''' <summary>
    ''' Fore colour saved while the locked fore colour is shown, to be restored on unlocking; Empty
    ''' when nothing is saved.
    ''' </summary>
    Private m_UnlockedForeColor As Color = Color.Empty
    Private m_bAllowNegative As Boolean
    Private m_bAllowSpaces As Boolean = True
    Private m_bAllowSplChars As Boolean
    Private m_bAllowDefaultDate As Boolean
    Private m_bAutoCorrectDates As Boolean
    Private m_bEditable As Boolean = True
    Private m_bMaintainState As Boolean
    Private m_bPersist As Boolean
    Private m_bRequired As Boolean
    Private m_bSaveData As Boolean
    Private m_bTabOnReturnKey As Boolean
    ''' <summary>
    ''' Starts True so OnLeave applies the normal colours before any check has run.
    ''' </summary>
    Private m_bValidData As Boolean = True
    ''' <summary>
    ''' Created on the first error and disposed with the box.
    ''' </summary>
    Private m_ErrorProvider As ErrorProvider

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        ' Joining the designer's container lets it dispose the box with its other components.
        If container IsNot Nothing Then container.Add(Me)
    End Sub

#Region " Properties "
    Public Property DataType() As eDataType
        Get
            Return m_eDataType
        End Get
        Set(ByVal value As eDataType)
            ' The existing text is not rechecked; the new type applies from the next key and the
            ' next validation.
            m_eDataType = value
        End Set
    End Property

    Public Property CaseType() As eCaseType
        Get
            Return m_eCaseType
        End Get
        Set(ByVal value As eCaseType)
            m_eCaseType = value
            ' Upper and Lower also let the base TextBox convert typed and pasted text at once;
            ' every other value, ProperCase included, leaves CharacterCasing Normal.
            If value = eCaseType.Upper Then
                MyBase.CharacterCasing = Windows.Forms.CharacterCasing.Upper
            ElseIf value = eCaseType.Lower Then
                MyBase.CharacterCasing = Windows.Forms.CharacterCasing.Lower
            Else
                MyBase.CharacterCasing = Windows.Forms.CharacterCasing.Normal
            End If
        End Set
    End Property

    Public Property Alignment() As eAlignment
        Get
            Return m_eAlignment
        End Get
        Set(ByVal value As eAlignment)
            m_eAlignment = value
            MyBase.TextAlign = CType(value, HorizontalAlignment)
        End Set
    End Property

    ''' <summary>Flat draws a 3D border as a single line.</summary>
    Public Property Appearance() As eAppearance
        Get
            Return m_eAppearance
        End Get
        Set(ByVal value As eAppearance)
            m_eAppearance = value
            ' ApplyBorder reads both fields, so Appearance and BorderStyle1 may be set in either
            ' order.
            ApplyBorder()
        End Set
    End Property

    Public Property BorderStyle1() As eBorderStyle
        Get
            Return m_eBorderStyle
        End Get
        Set(ByVal value As eBorderStyle)
            m_eBorderStyle = value
            ApplyBorder()
        End Set
    End Property

    Public Property DecimalPlaces() As Short
        Get
            Return m_iDecimalPlaces
        End Get
        Set(ByVal value As Short)
            ' At 0 or less, Decimal, Money and Percentage boxes take no decimal point and are not
            ' reformatted on leaving.
            m_iDecimalPlaces = value
        End Set
    End Property

    ''' <summary>With RangeMin and RangeMax both 0 the value is not range-checked.</summary>
    Public Property RangeMax() As Double
        Get
            Return m_dblRangeMax
        End Get
        Set(ByVal value As Double)
            ' A Percentage box with both limits 0 is still checked, against 0 to 100 (see
            ' CheckData).
            m_dblRangeMax = value
        End Set
    End Property

    Public Property RangeMin() As Double
        Get
            Return m_dblRangeMin
        End Get
        Set(ByVal value As Double)
            m_dblRangeMin = value
        End Set
    End Property

    Public Property DateMask() As String
        Get
            Return m_sDateMask
        End Get
        Set(ByVal value As String)
            m_sDateMask = value
        End Set
    End Property

    ''' <summary>Text put in the box when it is left empty.</summary>
    Public Property DefaultText() As String
        Get
            Return m_sDefaultText
        End Get
        Set(ByVal value As String)
            ' Filled in by CheckData when the text is empty or only spaces.
            m_sDefaultText = value
        End Set
    End Property

    ''' <summary>Key under which FormSettings saves the text when SaveData is set.</summary>
    Public Property FieldName() As String
        Get
            Return m_sFieldName
        End Get
        Set(ByVal value As String)
            m_sFieldName = value
        End Set
    End Property

    Public Property InlineLabel() As String
        Get
            Return m_sInlineLabel
        End Get
        Set(ByVal value As String)
            m_sInlineLabel = value
        End Set
    End Property

    Public Property AssocCtl() As String
        Get
            Return m_sAssocCtl
        End Get
        Set(ByVal value As String)
            m_sAssocCtl = value
        End Set
    End Property

    ''' <summary>When not empty, only these keys are accepted.</summary>
    Public Property ValidKeys() As String
        Get
            Return m_sValidKeys
        End Get
        Set(ByVal value As String)
            ' Nothing is kept as an empty string, so the empty test in OnKeyPress means no key
            ' list.
            m_sValidKeys = If(value, "")
        End Set
    End Property

    ''' <summary>Text put in the box for the ValidKeys key at the same index.</summary>
    Public Property ValidKeysData() As String()
        Get
            Return m_aValidKeysData
        End Get
        Set(ByVal value As String())
            ' Entries pair with ValidKeys characters by index; keys past the end of the array are
            ' typed as they are.
            m_aValidKeysData = value
        End Set
    End Property

    Public Property DisabledColor() As Color
        Get
            Return m_DisabledColor
        End Get
        Set(ByVal value As Color)
            m_DisabledColor = value
        End Set
    End Property

    Public Property GotFocusColor() As Color
        Get
            Return m_GotFocusColor
        End Get
        Set(ByVal value As Color)
            m_GotFocusColor = value
        End Set
    End Property

    Public Property LockedColor() As Color
        Get
            Return m_LockedColor
        End Get
        Set(ByVal value As Color)
            m_LockedColor = value
        End Set
    End Property

    Public Property LockedForeColor() As Color
        Get
            Return m_LockedForeColor
        End Get
        Set(ByVal value As Color)
            m_LockedForeColor = value
        End Set
    End Property

    Public Property LostFocusColor() As Color
        Get
            Return m_LostFocusColor
        End Get
        Set(ByVal value As Color)
            m_LostFocusColor = value
        End Set
    End Property

    Public Property MustFillColor() As Color
        Get
            Return m_MustFillColor
        End Get
        Set(ByVal value As Color)
            m_MustFillColor = value
        End Set
    End Property

    Public Property AllowNegative() As Boolean
        Get
            Return m_bAllowNegative
        End Get
        Set(ByVal value As Boolean)
            m_bAllowNegative = value
        End Set
    End Property

    Public Property AllowSpaces() As Boolean
        Get
            Return m_bAllowSpaces
        End Get
        Set(ByVal value As Boolean)
            m_bAllowSpaces = value
        End Set
    End Property

    ''' <summary>Lets AlphaNumeric and Char boxes take characters other than letters and digits.</summary>
    Public Property AllowSplChars() As Boolean
        Get
            Return m_bAllowSplChars
        End Get
        Set(ByVal value As Boolean)
            m_bAllowSplChars = value
        End Set
    End Property

    Public Property AllowDefaultDate() As Boolean
        Get
            Return m_bAllowDefaultDate
        End Get
        Set(ByVal value As Boolean)
            m_bAllowDefaultDate = value
        End Set
    End Property

    Public Property AutoCorrectDates() As Boolean
        Get
            Return m_bAutoCorrectDates
        End Get
        Set(ByVal value As Boolean)
            m_bAutoCorrectDates = value
        End Set
    End Property

    ''' <summary>A box that is not editable takes no keys and shows the locked colours.</summary>
    Public Property Editable() As Boolean
        Get
            Return m_bEditable
        End Get
        Set(ByVal value As Boolean)
            ' Colours change only on a real change of value.
            If m_bEditable <> value Then
                m_bEditable = value
                SetColors()
            End If
        End Set
    End Property

    Public Property MaintainState() As Boolean
        Get
            Return m_bMaintainState
        End Get
        Set(ByVal value As Boolean)
            m_bMaintainState = value
        End Set
    End Property

    Public Property Persist() As Boolean
        Get
            Return m_bPersist
        End Get
        Set(ByVal value As Boolean)
            m_bPersist = value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return m_bRequired
        End Get
        Set(ByVal value As Boolean)
            m_bRequired = value
        End Set
    End Property

    Public Property SaveData() As Boolean
        Get
            Return m_bSaveData
        End Get
        Set(ByVal value As Boolean)
            m_bSaveData = value
        End Set
    End Property

    Public Property TabOnReturnKey() As Boolean
        Get
            Return m_bTabOnReturnKey
        End Get
        Set(ByVal value As Boolean)
            m_bTabOnReturnKey = value
        End Set
    End Property

    ''' <summary>Result of the last check on leaving (or False after ShowError).</summary>
    Public Property ValidData() As Boolean
        Get
            Return m_bValidData
        End Get
        Set(ByVal value As Boolean)
            m_bValidData = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Marks the box with the message (an error icon whose tooltip is msg) and MustFillColor,
    ''' and puts the focus in it. The mark goes when the text changes.
    ''' </summary>
    Public Sub ShowError(ByVal msg As String)
        MarkError(msg)
        ' CanFocus is False for a hidden or disabled box, which is then marked but not focused.
        If Me.CanFocus Then Me.Focus()
    End Sub

    ''' <summary>ShowError without moving the focus, which the Validating event must not do.</summary>
    Private Sub MarkError(ByVal msg As String)
        If m_ErrorProvider Is Nothing Then m_ErrorProvider = New ErrorProvider
        m_ErrorProvider.SetError(Me, msg)
        ' ValidData stays False until a later CheckData passes.
        m_bValidData = False
        ' OnLeave skips SetColors while ValidData is False, so this colour stays after the focus
        ' leaves.
        If Not m_MustFillColor.IsEmpty Then MyBase.BackColor = m_MustFillColor
    End Sub

    Private Function IsNumeric() As Boolean
        Return m_eDataType >= eDataType.Money
    End Function

    ''' <summary>True when the text typed so far may still become a valid value.</summary>
    Private Function IsValidPartial(ByVal sText As String) As Boolean
        ' The minus is allowed only as the first character.
        Dim sSign As String = If(m_bAllowNegative, "-?", "")
        Select Case m_eDataType
            Case eDataType.Integer
                ' The pattern also matches "" and a lone "-", so text still being typed or deleted
                ' passes.
                Return Regex.IsMatch(sText, "^" & sSign & "[0-9]*$")
            Case eDataType.Decimal, eDataType.Money, eDataType.Percentage
                If m_iDecimalPlaces <= 0 Then Return Regex.IsMatch(sText, "^" & sSign & "[0-9]*$")
                ' Example, DecimalPlaces 2: "12.", ".5" and "12.34" pass, while "12.345" and
                ' "1.2.3" fail.
                Return Regex.IsMatch(sText, "^" & sSign & "[0-9]*(\.[0-9]{0," & m_iDecimalPlaces & "})?$")
        End Select
        ' Text types have no partial rule; IsValidChar alone limits them.
        Return True
    End Function

    Private Function IsValidChar(ByVal ch As Char) As Boolean
        ' Spaces are decided before the type: AllowSpaces True lets one through here, but
        ' IsValidPartial still rejects it in a numeric box.
        If ch = " "c Then Return m_bAllowSpaces
        Select Case m_eDataType
            Case eDataType.AlphaNumeric
                ' With AllowSplChars any character passes.
                Return Char.IsLetterOrDigit(ch) OrElse m_bAllowSplChars
            Case eDataType.Char
                ' With AllowSplChars anything but a digit passes.
                Return Char.IsLetter(ch) OrElse (m_bAllowSplChars AndAlso Not Char.IsDigit(ch))
        End Select
        Return True
    End Function

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        ' The base call runs the form's KeyPress handlers first, so one that sets Handled ends the
        ' checks.
        MyBase.OnKeyPress(e)
        ' Control characters such as Backspace and Ctrl+V pass unchecked, so deletions and pastes
        ' are never validated here.
        If e.Handled OrElse Char.IsControl(e.KeyChar) Then Exit Sub

        ' Editable False blocks typing while ReadOnly stays False.
        If Me.ReadOnly OrElse Not m_bEditable Then
            e.Handled = True
            Exit Sub
        End If

        ' A key list replaces every check below, type and case alike; IndexOf is case-sensitive.
        If m_sValidKeys <> "" Then
            Dim iKey As Integer = m_sValidKeys.IndexOf(e.KeyChar)
            If iKey = -1 Then
                e.Handled = True
            ElseIf m_aValidKeysData IsNot Nothing AndAlso iKey < m_aValidKeysData.Length Then
                ' The key stands for a whole text, e.g. "b" for "BUY".
                e.Handled = True
                Me.Text = m_aValidKeysData(iKey)
                ' All selected, so the next key replaces the whole text.
                Me.SelectAll()
            End If
            ' A listed key without a text entry is typed as it is, unchecked by DataType.
            Exit Sub
        End If

        Dim ch As Char = e.KeyChar
        ' The test for SelectionStart = 0 comes first, so Substring never reads before the start;
        ' e.g. "s" typed after "new " becomes "S".
        If m_eCaseType = eCaseType.ProperCase AndAlso (Me.SelectionStart = 0 OrElse Me.Text.Substring(Me.SelectionStart - 1, 1) = " ") Then
            ch = Char.ToUpper(ch)
        End If

        Dim sText As String = Me.Text
        ' Text as it would read after the key replaces the selection, e.g. "12.5" with the caret
        ' at 2 and key "3" gives "123.5"; the Mins keep the indices inside the text.
        Dim iStart As Integer = Math.Min(Me.SelectionStart, sText.Length)
        Dim iLen As Integer = Math.Min(Me.SelectionLength, sText.Length - iStart)
        Dim sNew As String = sText.Substring(0, iStart) & ch & sText.Substring(iStart + iLen)
        If Not IsValidChar(ch) OrElse Not IsValidPartial(sNew) Then
            e.Handled = True
        Else
            ' Hands back the converted character so the uppercased one is inserted.
            e.KeyChar = ch
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Multiline boxes keep Return for new lines; SuppressKeyPress stops the Return character
        ' from reaching KeyPress.
        If Not e.Handled AndAlso m_bTabOnReturnKey AndAlso e.KeyCode = Keys.Return AndAlso Not Me.Multiline Then
            e.Handled = True
            e.SuppressKeyPress = True
            ' Shift+Return moves backwards; the flags are tabStopOnly, nested and wrap.
            If Me.Parent IsNot Nothing Then Me.Parent.SelectNextControl(Me, Not e.Shift, True, True, True)
        End If
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        ' Cleared before the base raises TextChanged; CheckData changes the text before marking
        ' any error, so its own mark survives.
        If m_ErrorProvider IsNot Nothing Then m_ErrorProvider.SetError(Me, "")
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        ' The focus colour is for editable boxes only, so locked ones keep their locked colour.
        If Me.Enabled AndAlso Not Me.ReadOnly AndAlso m_bEditable AndAlso Not m_GotFocusColor.IsEmpty Then
            MyBase.BackColor = m_GotFocusColor
        End If
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
        ' An invalid box keeps MustFillColor after the focus leaves.
        If m_bValidData Then SetColors()
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
        ' CheckData runs first, so Validating handlers see the normalised text and ValidData;
        ' e.Cancel is not set here, so unless a handler sets it the focus leaves even when the
        ' check fails.
        CheckData()
        MyBase.OnValidating(e)
    End Sub

    ''' <summary>
    ''' Fills the default text, converts the case, writes numbers with DecimalPlaces decimals and
    ''' checks Required and the range. Sets ValidData and the colour.
    ''' </summary>
    Private Sub CheckData()
        Dim sErr As String = ""

        ' The default goes in first, so the case, Required and range checks see it.
        If Me.Text.Trim = "" AndAlso m_sDefaultText <> "" Then SetText(m_sDefaultText)

        Select Case m_eCaseType
            Case eCaseType.Upper
                SetText(Me.Text.ToUpper)
            Case eCaseType.Lower
                SetText(Me.Text.ToLower)
            Case eCaseType.ProperCase
                ' Lowered first because ToTitleCase leaves all-capital words unchanged: "nEW YORK"
                ' becomes "new york", then "New York".
                SetText(CultureInfo.CurrentCulture.TextInfo.ToTitleCase(Me.Text.ToLower))
        End Select

        If Me.Text.Trim = "" Then
            ' An empty box that is not Required is valid, even for a numeric type.
            If m_bRequired Then sErr = "Value required"
        ElseIf IsNumeric() Then
            Dim dblValue As Double
            ' Invariant culture, so the point is the decimal separator, as the typing rules
            ' expect; NumberStyles.Float takes a sign, an exponent and surrounding spaces but no
            ' thousands separators.
            If Not Double.TryParse(Me.Text, NumberStyles.Float, CultureInfo.InvariantCulture, dblValue) Then
                sErr = "Invalid number"
            Else
                Dim dblMax As Double = m_dblRangeMax
                ' Example: a Percentage box with no limits and the text "150" fails with "Value
                ' should be between 0 and 100".
                If m_eDataType = eDataType.Percentage AndAlso m_dblRangeMin = 0 AndAlso dblMax = 0 Then dblMax = 100
                ' Example, RangeMin 1 and RangeMax 10: "12" fails; a value inside the range goes
                ' on to reformatting.
                If (m_dblRangeMin <> 0 OrElse dblMax <> 0) AndAlso (dblValue < m_dblRangeMin OrElse dblValue > dblMax) Then
                    sErr = "Value should be between " & m_dblRangeMin & " and " & dblMax
                ElseIf m_eDataType <> eDataType.Integer AndAlso m_iDecimalPlaces > 0 Then
                    ' Only a value that passed the range is reformatted, e.g. DecimalPlaces 2
                    ' turns "5" into "5.00"; Integer boxes keep their text.
                    SetText(dblValue.ToString("F" & m_iDecimalPlaces, CultureInfo.InvariantCulture))
                End If
            End If
        End If

        If sErr <> "" Then
            MarkError(sErr)
        Else
            m_bValidData = True
            ' Passing sets ValidData and the colour of the box's state; with that colour unset the
            ' back colour stays as it is.
            SetColors()
        End If
    End Sub

    ''' <summary>Changes the text only when it differs, so TextChanged handlers do not run for nothing.</summary>
    Private Sub SetText(ByVal sText As String)
        If Me.Text <> sText Then Me.Text = sText
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Enabled and ReadOnly changes recolour the box at once.
        SetColors()
    End Sub

    Protected Overrides Sub OnReadOnlyChanged(ByVal e As EventArgs)
        MyBase.OnReadOnlyChanged(e)
        SetColors()
    End Sub

    ''' <summary>Disabled, locked (ReadOnly or not Editable) or normal colours; unset colours change nothing.</summary>
    Private Sub SetColors()
        Dim clrBack As Color
        ' Precedence: disabled, then locked, then normal.
        If Not Me.Enabled Then
            clrBack = m_DisabledColor
        ElseIf Me.ReadOnly OrElse Not m_bEditable Then
            clrBack = m_LockedColor
            ' Saves the normal fore colour only when none is saved yet, so a second call does not
            ' save the locked colour over it.
            If Not m_LockedForeColor.IsEmpty AndAlso m_UnlockedForeColor.IsEmpty Then
                m_UnlockedForeColor = MyBase.ForeColor
                MyBase.ForeColor = m_LockedForeColor
            End If
        Else
            clrBack = m_LostFocusColor
        End If
        ' On unlocking, the saved fore colour is put back and the slot is emptied for the next
        ' lock.
        If Me.Enabled AndAlso Not Me.ReadOnly AndAlso m_bEditable AndAlso Not m_UnlockedForeColor.IsEmpty Then
            MyBase.ForeColor = m_UnlockedForeColor
            m_UnlockedForeColor = Color.Empty
        End If
        If Not clrBack.IsEmpty Then MyBase.BackColor = clrBack
    End Sub

    Private Sub ApplyBorder()
        Dim eBorder As BorderStyle = CType(m_eBorderStyle, BorderStyle)
        ' Flat changes only Fixed3D; None and FixedSingle pass unchanged.
        If m_eAppearance = eAppearance.Flat AndAlso eBorder = Windows.Forms.BorderStyle.Fixed3D Then eBorder = Windows.Forms.BorderStyle.FixedSingle
        MyBase.BorderStyle = eBorder
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes only the ErrorProvider this box created.
        If disposing AndAlso m_ErrorProvider IsNot Nothing Then
            m_ErrorProvider.Dispose()
            m_ErrorProvider = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
