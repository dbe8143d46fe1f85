Imports System.ComponentModel
Imports System.Windows.Forms
Imports ClassLibrary

Public Class frmTabsCH
    'Create an instance of the Tab Dock/Undock Class
    Private m_objTDUForms As clsTabDockUndock

    'Create an Object of Tab that was Right Clicked
    Dim m_tpgRtClk As TabPage

    ''' <summary>
    ''' Size and position are restored through FormSettings; its AfterFormLoad callback creates the
    ''' dock/undock helper.
    ''' </summary>
    Sub New()
        'Windows Forms Designer Required Procedure
        InitializeComponent()

        'Apply Stored Position and Size to any Visible Window
        Dim objFormSetting As New FormSettings.clsFormSettings
        objFormSetting.ParentForm = Me
        objFormSetting.FormName = Me.Name
        objFormSetting.UserId = gblVar.UserID

        'Add an event handler the AfterFormLoad delegate
        AddHandler objFormSetting.AfterFormLoad, AddressOf AfterFormLoad

        ' Colours are compared by ARGB value, because Color equality also compares the colour's
        ' name.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
 
    End Sub

    ''' <summary>
    ''' m_objTDUForms is assigned only here, so double-click undocking works only after this has
    ''' run.
    ''' </summary>
    Private Sub AfterFormLoad()

        Try
            'Add Event Listners
            Me.m_objTDUForms = New clsTabDockUndock(Me.tabForms)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub tabForms_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tabForms.MouseDoubleClick
        'Handle Mouse Events that are not handled by the clsDragDropTabData Object

        Try

            If e.Button = Windows.Forms.MouseButtons.Left Then
                'Left Clicked
                'Undock Page
                Me.m_objTDUForms.Undock(Me.tabForms.SelectedTab)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Pressing any button records the tab header under the pointer for the context menu. A press
    ''' outside every header keeps the earlier tab.
    ''' </summary>
    Private Sub tabForms_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tabForms.MouseDown

        Try
            For iCnt As Integer = 0 To Me.tabForms.TabPages.Count - 1
                If Me.tabForms.GetTabRect(iCnt).Contains(e.X, e.Y) Then
                    'Assign Tab to Global TAB Object to be used when a Menu Item is Clicked
                    Me.m_tpgRtClk = tabForms.TabPages.Item(iCnt)
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The first control on the tab must be the hosted Form. It is closed before its tab is
    ''' removed.
    ''' </summary>
    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click

        Try
            'Typecast object to Form Object
            Dim objParentfrm As System.Windows.Forms.Form = CType(m_tpgRtClk.Controls.Item(0), System.Windows.Forms.Form)

            'Close
            objParentfrm.Close()

            'Remove Tab 
            Me.tabForms.TabPages.Remove(Me.m_tpgRtClk)
            Me.m_tpgRtClk.Dispose()

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Delegate Sub dgOpenChart(ByVal objFrmChart As xCharts.frmChart, ByVal bNewChart As Boolean, ByVal iToken As UInt32, ByVal bDrawChart As Boolean)

    ''' <summary>
    ''' bNewChart adds a fresh tab. Otherwise the tab whose Name equals iToken is used, falling back
    ''' to the selected tab.
    ''' </summary>
    Public Sub OpenChart(ByVal objFrmChart As xCharts.frmChart, ByVal bNewChart As Boolean, ByVal iToken As UInt32, ByVal bDrawChart As Boolean)

        Try
            If Me.InvokeRequired = True Then
                Dim d As New dgOpenChart(AddressOf OpenChart)
                Me.Invoke(d, New Object() {objFrmChart, bNewChart, iToken, bDrawChart})
            Else

                ' The chosen tab is renamed to iToken so later calls find it, e.g. token 42 gives
                ' Name "42".
                Dim objTabPageCh As TabPage = Nothing

                If bNewChart = True Then

                    'Form Properties
                    objFrmChart.FormBorderStyle = FormBorderStyle.None
                    ' A Form can only be added to another control's Controls once TopLevel is
                    ' False.
                    objFrmChart.TopLevel = False

                    'Add new Tab Page
                    Me.tabForms.TabPages.Add(objFrmChart.Text)

                    'Get the New Page
                    objTabPageCh = Me.tabForms.TabPages.Item(Me.tabForms.TabPages.Count - 1)

                    'Add Form to Tab Page
                    objTabPageCh.Controls.Add(objFrmChart)
                    ' Looks the chart up by its Name, so objFrmChart.Name must be set and unique
                    ' on the page.
                    objTabPageCh.Controls.Item(objFrmChart.Name).Dock = DockStyle.Fill
                Else

                    'Loop through all the Tabs and Find the Tab of this Chart
                    For Each objTabpage As TabPage In tabForms.TabPages

                        'Comparing Tab Page Name with the Server ID which would be iToken
                        If objTabpage.Name = iToken.ToString Then
                            'This is the Server ID Tab 
                            objTabPageCh = objTabpage
                            ' The first tab with a matching name wins.
                            Exit For
                        End If
                    Next

                End If

                'If objTabPageCh is nothing then Gets the TabPage for the ActiveForm 
                If objTabPageCh Is Nothing Then objTabPageCh = Me.tabForms.SelectedTab


                'Assign the Server ID to the Name Property of TabPage
                objTabPageCh.Name = iToken.ToString
                'Show
                objFrmChart.Show()

                If bDrawChart = True Then
                    ' Draw the Chart
                    objFrmChart.DrawChart(False, True)
                End If


                'Make the new tab the SelectedTab.
                tabForms.SelectTab(objTabPageCh)
                ' Caption is copied after drawing so the tab shows the chart's current text.
                objTabPageCh.Text = objFrmChart.Text
                Me.Text = "Charts"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
End Class
