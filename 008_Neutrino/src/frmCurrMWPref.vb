' Lets the user pick how many contracts a window shows and a rows-by-columns layout for them. The
' caller sets NoOfContracts and LayoutMatrix before showing the form. Load fills the layout list
' for that count, and leaving the count box refills the list when the count has changed. OK copies
' the edited values back into the properties and sets Dirty only if either one differs; Close
' leaves the properties as they were.
Imports FormSettings
Imports ClassLibrary.mdlCommon

Public Class frmCurrMWPref
    Dim m_sLayoutMatrix As String
    Dim m_iNoOfContracts As Integer
    Dim m_bDirty As Boolean
    Dim m_iShownContracts As Integer

    ''' <summary>
    ''' Filled in Load: entry i holds the layout choices for i+1 contracts, so valid counts run from
    ''' 1 to 12.
    ''' </summary>
    Dim m_alLayout As New ArrayList

#Region " Windows Form Designer generated code "


    Public Sub New(ByVal rect As Drawing.Rectangle)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim formSize As Drawing.Size

        Dim frmSettings As clsFormSettings = New clsFormSettings()

        With frmSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = Neutrino.gblVar.UserID
            .Location = rect.Location
            formSize = rect.Size
            If Not formSize.IsEmpty Then
                ' Removes the border and title margin (Size minus ClientSize) from the requested
                ' outer size. Example: a margin of 16x39 and a rect of 500x400 give a client size
                ' of 484x361. An empty rect size skips this step.
                .ClientSize = Drawing.Size.Subtract(rect.Size, Drawing.Size.Subtract(Me.Size, Me.ClientSize))
            End If
        End With

        ' A black broker colour scheme switches this form to grey with light text.
        If (gBrokerRights.ColorScheme.ToArgb = System.Drawing.Color.Black.ToArgb) Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

    End Sub

#End Region

    Public Property LayoutMatrix() As String
        Get
            Return m_sLayoutMatrix
        End Get
        Set(ByVal Value As String)
            m_sLayoutMatrix = Value
        End Set
    End Property

    Public Property NoOfContracts() As Integer
        Get
            Return m_iNoOfContracts
        End Get
        Set(ByVal Value As Integer)
            m_iNoOfContracts = Value
        End Set
    End Property

    Public ReadOnly Property Dirty() As Boolean
        Get
            Return m_bDirty
        End Get
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()

        Catch ex As Exception
            ErrorLog(ex)

        End Try
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            ' CInt throws on non-numeric text, and that is logged before DialogResult is set, so
            ' the form stays open. When both values are unchanged, Dirty stays False.
            If Not (cmbLayout.Text = m_sLayoutMatrix AndAlso CInt(xtbNoOfContracts.Text) = m_iNoOfContracts) Then
                m_bDirty = True
                m_iNoOfContracts = CInt(xtbNoOfContracts.Text)
                m_sLayoutMatrix = cmbLayout.Text

            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ErrorLog(ex)

        End Try
    End Sub

    Private Sub frmCurrMWPref_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Declare arrays of layout windows

            'Only 1 contract contained in a window
            m_alLayout.Add(New String() {"1 x 1"})
            'Only 2 contract contained in a window
            m_alLayout.Add(New String() {"1 x 2", "2 x 1"})
            'Only 3 contract contained in a window
            m_alLayout.Add(New String() {"1 x 3", "3 x 1", "2 x 2"})
            'Only 4 contract contained in a window
            m_alLayout.Add(New String() {"1 x 4", "4 x 1", "2 x 2"})
            'Only 5 contract contained in a window
            m_alLayout.Add(New String() {"1 x 5", "5 x 1", "2 x 3", "3 x 2"})
            'Only 6 contract contained in a window
            m_alLayout.Add(New String() {"1 x 6", "6 x 1", "2 x 3", "3 x 2"})
            'Only 7 contract contained in a window
            m_alLayout.Add(New String() {"2 x 4", "4 x 2"})
            'Only 8 contract contained in a window
            m_alLayout.Add(New String() {"2 x 4", "4 x 2"})
            'Only 9 contract contained in a window
            m_alLayout.Add(New String() {"3 x 3", "2 x 5", "5 x 2"})
            'Only 10 contract contained in a window
            m_alLayout.Add(New String() {"3 x 4", "4 x 3", "2 x 5", "5 x 2"})
            'Only 11 contract contained in a window
            m_alLayout.Add(New String() {"2 x 6", "6 x 2", "3 x 4", "4 x 3"})
            'Only 12 contract contained in a window
            m_alLayout.Add(New String() {"2 x 6", "6 x 2", "3 x 4", "4 x 3"})

            xtbNoOfContracts.Text = m_iNoOfContracts.ToString()
            ' Records which count the combo currently lists, so Validated rebuilds the combo only
            ' when the count really changes.
            m_iShownContracts = m_iNoOfContracts

            cmbLayout.Items.Clear()
            ' Table index is count minus one. A count of 0 or above 12 throws here and is logged,
            ' which leaves the combo empty.
            cmbLayout.Items.AddRange(CType(m_alLayout(m_iNoOfContracts - 1), String()))
            ' The stored layout is shown as text, even if it is not one of the listed choices.
            cmbLayout.Text = m_sLayoutMatrix
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub xtbNoOfContracts_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles xtbNoOfContracts.Validated
        Try
            ' CInt throws on invalid text, and that is logged, so the combo keeps its previous
            ' choices.
            If Not m_iShownContracts = CInt(xtbNoOfContracts.Text) Then
                cmbLayout.Items.Clear()
                cmbLayout.Items.AddRange(CType(m_alLayout(CInt(xtbNoOfContracts.Text) - 1), String()))
                ' The old layout may not suit the new count, so the first choice is selected.
                ' Example: changing 4 to 7 lists "2 x 4" and "4 x 2" and selects "2 x 4".
                cmbLayout.SelectedIndex = 0
                m_iShownContracts = CInt(xtbNoOfContracts.Text)
            End If
        Catch ex As Exception
            ErrorLog(ex)

        End Try
    End Sub

End Class
