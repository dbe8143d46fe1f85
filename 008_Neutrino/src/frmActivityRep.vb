' Shows an activity report for one client code in a DevExpress grid. The constructor sets up a
' settings helper that places and sizes the window and raises AfterFormLoad. Load fills the
' client-code combo from g_acsClientCodes. AfterFormLoad, Refresh and the ClientCode setter then
' each choose a code and pass it to ReqActivityRep. Rows reach the grid through PopData, which may
' be called from another thread and moves itself onto the UI thread before binding. For retail,
' retail-child and professional sessions, gblVar.ClCdForOrder replaces the session client code.
Imports FormSettings


Public Class frmActivityRep
    ''' <summary>
    ''' Holds the last code set through ClientCode, so the setter can skip repeated values.
    ''' </summary>
    Private m_sClientCode As String = String.Empty

    ''' <summary>
    ''' Lets PopData call itself again through Invoke on the thread that owns the form.
    ''' </summary>
    Private Delegate Sub dgPopData(ByVal dt As DataTable)
    Public Sub New(ByVal rect As Rectangle)
        Dim ofs As FormSettings.clsFormSettings
        InitializeComponent()

        StartPosition = FormStartPosition.Manual

        ofs = New clsFormSettings
        With ofs
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True

            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
            If Not rect.Size.IsEmpty Then
                ' Subtracts the window's border and caption size from rect.Size, so the whole
                ' window matches rect. Example: Size 816x639 with ClientSize 800x600 gives chrome
                ' 16x39, and rect 800x600 becomes a client area of 784x561. An empty size keeps
                ' the designer size.
                .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            End If

        End With
    End Sub

    Public Property ClientCode() As String
        Get
            Return m_sClientCode
        End Get
        Set(ByVal Value As String)
            ' Only a change of value calls ReqActivityRep, so assigning the same code twice, or
            ' assigning an empty string at first, does nothing.
            If Value <> m_sClientCode Then
                m_sClientCode = Value

                ReqActivityRep(m_sClientCode)
            End If
        End Set
    End Property

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            Dim sClCd As String = String.Empty

            ' A visible combo means a list of codes was loaded, so the user's choice wins over the
            ' session code.
            If cmbClientCode.Visible Then
                ' With nothing selected the code stays empty and is still passed to
                ' ReqActivityRep.
                If Not IsNothing(cmbClientCode.SelectedItem) Then sClCd = CType(cmbClientCode.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString()
            Else
                sClCd = gblVar.ClientCode

                ' These client types report on the order client code rather than the session code.
                If gblVar.ClientType = enumClientTypes.emuRetail OrElse _
                    gblVar.ClientType = enumClientTypes.emuRetailChild OrElse _
                    gblVar.ClientType = enumClientTypes.emuProfessional Then
                    sClCd = gblVar.ClCdForOrder
                End If
            End If
            ReqActivityRep(sClCd)
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbClientCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClientCode.SelectedIndexChanged
        Try
            ' Looks up the client description by the combo text and clears the label when the text
            ' is not a known key.
            If g_htClients.ContainsKey(cmbClientCode.Text) Then
                lblClient.Text = g_htClients(cmbClientCode.Text)
            Else
                lblClient.Text = String.Empty
            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbClientCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClientCode.Validated
        Try
            ' Nothing is picked when the combo is left blank: there is no code to take.
            If cmbClientCode.SelectedItem Is Nothing Then Exit Sub
            ' Takes the selected pair's value, not the displayed text, in upper case.
            Dim sClientCode As String = CType(cmbClientCode.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString.ToUpper
            If gblVar.ClientCode <> sClientCode Then
                Dim sCLCode As String
                sCLCode = sClientCode
                If sCLCode.IndexOf("|") <> -1 Then sCLCode = Split(cmbClientCode.Text.Trim, "|")(0)

            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmbClientCode_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbClientCode.Validating

        Try
            Dim sClCd As String = cmbClientCode.Text
            ' Prefers the selected pair's value over whatever text was typed.
            If Not IsNothing(cmbClientCode.SelectedItem) Then sClCd = CType(cmbClientCode.SelectedItem, ClassLibrary.clsValDescPair).Value.ToString()
            ' Cancelling keeps focus in the combo until a listed code, OWN or --ALL-- is chosen,
            ' except in retail sessions and for a window closed at logout.
            e.Cancel = g_acsAllClientCodes.IndexOf(sClCd) = -1 AndAlso sClCd <> "OWN" AndAlso sClCd <> "--ALL--" AndAlso _
                        gblVar.ClientType <> enumClientTypes.emuRetail AndAlso gblVar.AppLoginStatus
        Catch ex As Exception

            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmActivityRep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            UpdateClCdColl(g_acsClientCodes)
            ' Hiding the combo when no codes exist makes Refresh and AfterFormLoad fall back to
            ' the session code.
            cmbClientCode.Visible = g_acsClientCodes.Length > 0
            lblClientCode.Visible = g_acsClientCodes.Length > 0
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Sub AfterFormLoad()
        Try
            Dim sClCd As String = gblVar.ClientCode

            If gblVar.ClientType = enumClientTypes.emuRetail OrElse _
              gblVar.ClientType = enumClientTypes.emuRetailChild OrElse _
              gblVar.ClientType = enumClientTypes.emuProfessional Then
                sClCd = gblVar.ClCdForOrder
            End If

            ' AndAlso binds tighter than OrElse: the report is requested when a remembered
            ' non-empty code exists, or whenever the combo is hidden, even with an empty code.
            If gblPref.RemClCd AndAlso sClCd <> "" OrElse Not cmbClientCode.Visible Then
                SelectClient2Cmb(sClCd)
                ReqActivityRep(sClCd)
            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Sub SelectClient2Cmb(ByVal sItem As String)
        Try
            ' FindString matches item text that begins with sItem, ignoring case, so a short code
            ' can select a longer one. No match leaves the current selection alone.
            Dim i As Integer = cmbClientCode.FindString(sItem, 0)
            If i <> -1 Then
                cmbClientCode.SelectedIndex = i
            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Sub SetUpGrid()
        Try
            ' One width per column position, applied in order to the first 33 columns.
            Dim aiWidth() As Integer = {90, 90, 75, 75, 125, 50, 75, 200, 45, 60, 75, _
              45, 45, 75, 45, 120, 120, 150, 45, 45, 60, 60, 60, 60, 50, 250, 45, 45, 60, 45, 150, 100, 45}
            ' Parallel to asFldFormat: entry i names the column that gets format i. For example,
            ' BrokerOrderTime shows milliseconds while ExchOrderTime does not.
            Dim asFldName() As String = {"Rate", "SLTriggerRate", "BrokerOrderTime", "ExchOrderTime", "ValidityDate"}
            Dim asFldFormat() As String = {"#,##0.00", "#,##0.00", "dd-MMM-yy HH:mm:ss.fff", "dd-MMM-yy HH:mm:ss", "dd-MMM-yy HH:mm:ss"}

            For i As Integer = 0 To aiWidth.Length - 1
                gdvActvRep.Columns(i).Width = aiWidth(i)
            Next

            For i As Integer = 0 To asFldName.Length - 1
                gdvActvRep.Columns(asFldName(i)).DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                gdvActvRep.Columns(asFldName(i)).DisplayFormat.FormatString = asFldFormat(i)
            Next
            grdActvRep.UseEmbeddedNavigator = True
            ' Turning auto width off keeps the widths above from being squeezed to the grid width.
            ' BestFitColumns then resizes columns to their content.
            gdvActvRep.OptionsView.ColumnAutoWidth = False
            gdvActvRep.BestFitColumns()

        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgUpdateClCdColl(ByVal acsClCds() As ClassLibrary.clsValDescPair)
    Public Sub UpdateClCdColl(ByVal acsClCds() As ClassLibrary.clsValDescPair)
        Try
            ' Called from a non-UI thread, it re-runs itself synchronously on the form's thread.
            If InvokeRequired Then
                Invoke(New dgUpdateClCdColl(AddressOf UpdateClCdColl), New Object() {acsClCds})
            Else
                With cmbClientCode
                    .Items.Clear()

                    If acsClCds.Length > 0 Then
                        ' Proprietary sessions get OWN placed first, so index 0 is OWN.
                        If gblVar.ClientType = enumClientTypes.emuProprietary Then .Items.Add(New ClassLibrary.clsValDescPair("OWN", "OWN|Proprietary"))

                        .Items.AddRange(acsClCds)

                        ' Without a session code the first item is selected, which is OWN for
                        ' proprietary sessions.
                        If gblVar.ClientCode = "" Then .SelectedIndex = 0
                        If gblPref.RemClCd AndAlso gblVar.ClientCode <> "" Then SelectClient2Cmb(gblVar.ClientCode)
                    Else
                        ' With no list, the session code alone is offered, even when it is an
                        ' empty string.
                        If gblVar.ClientCode IsNot Nothing Then
                            .Items.Add(New ClassLibrary.clsValDescPair(gblVar.ClientCode, gblVar.ClientCode))
                        End If

                        If .Items.Count > 0 Then .SelectedIndex = 0
                    End If
                End With
            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try
    End Sub

    Public Sub PopData(ByVal dt As DataTable)
        Try
            If InvokeRequired Then
                Invoke(New dgPopData(AddressOf PopData), New Object() {dt})
            Else
                grdActvRep.DataSource = dt
                ' Runs after binding on every call, so the columns from the new table exist before
                ' widths and formats are applied.
                SetUpGrid()
            End If
        Catch ex As Exception
            ClassLibrary.ErrorLog(ex)
        End Try

    End Sub

End Class
