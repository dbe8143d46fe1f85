Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Picks the market events the event tracker shows and the colour of each: a checked list of
''' every eEvents value; Colour sets the colour of the selected event.
''' </summary>
Public Class frmSelEvents

    ''' <summary>
    ''' Colours picked so far, keyed by the eEvents value; an event unchecked later keeps its entry
    ''' here, but SelectedEvents leaves it out because it reads only the checked items.
    ''' </summary>
    Private m_htColours As New Hashtable

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            ' Only the location of rect is used; its size is ignored.
            .Location = rect.Location
            .UserId = gblVar.UserID
        End With
        ' The items are eEvents values themselves, not text, so the CType casts in the other
        ' methods turn them back into the same values; None is never offered.
        For Each ev As eEvents In [Enum].GetValues(GetType(eEvents))
            If ev <> eEvents.None Then clbEvents.Items.Add(ev)
        Next
    End Sub

    ''' <summary>
    ''' Checked events with their row colours, keyed by the eEvents value.
    ''' </summary>
    Public Property SelectedEvents() As Hashtable
        Get
            Dim ht As New Hashtable
            For Each ev As eEvents In clbEvents.CheckedItems
                ' A checked event with no colour picked gets Color.Black, the same default the
                ' colour label shows on selection.
                ht(ev) = If(m_htColours.Contains(ev), m_htColours(ev), Color.Black)
            Next
            Return ht
        End Get
        Set(ByVal value As Hashtable)
            ' Setting replaces both the checks and the colours: an event missing from value, or
            ' every event when value is Nothing, ends up unchecked with no colour.
            m_htColours = New Hashtable
            For i As Integer = 0 To clbEvents.Items.Count - 1
                Dim ev As eEvents = CType(clbEvents.Items(i), eEvents)
                clbEvents.SetItemChecked(i, value IsNot Nothing AndAlso value.Contains(ev))
                If value IsNot Nothing AndAlso value.Contains(ev) Then m_htColours(ev) = value(ev)
            Next
        End Set
    End Property

    Private Sub btnColour_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColour.Click
        Try
            ' With no row selected, no colour can be tied to an event, so nothing happens.
            If clbEvents.SelectedItem Is Nothing Then Exit Sub
            Dim ev As eEvents = CType(clbEvents.SelectedItem, eEvents)
            Using dlg As New ColorDialog
                If m_htColours.Contains(ev) Then dlg.Color = CType(m_htColours(ev), Color)
                If dlg.ShowDialog() = DialogResult.OK Then
                    m_htColours(ev) = dlg.Color
                    ' Choosing a colour also checks the event, so it appears in SelectedEvents;
                    ' Cancel changes nothing.
                    clbEvents.SetItemChecked(clbEvents.SelectedIndex, True)
                    lblColour.BackColor = dlg.Color
                End If
            End Using
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub clbEvents_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles clbEvents.SelectedIndexChanged
        Try
            If clbEvents.SelectedItem Is Nothing Then Exit Sub
            Dim ev As eEvents = CType(clbEvents.SelectedItem, eEvents)
            lblColour.BackColor = If(m_htColours.Contains(ev), CType(m_htColours(ev), Color), Color.Black)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAll.Click
        Try
            ' Checks every event but sets no colours, so events without a picked colour come out
            ' black.
            For i As Integer = 0 To clbEvents.Items.Count - 1
                clbEvents.SetItemChecked(i, True)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
