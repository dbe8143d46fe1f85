Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Demat holdings of a client (ReqHolding): the beginning-of-day quantity, what has been sold on
''' each exchange since and the quantity still free to sell, valued at the live rate. The selected
''' row is what the order form sells (HotToken, HotQty, HotLastRate, HotClCd, Segment).
''' </summary>
Public Class frmHoldings

    ' Columns, as Layouts/Holdings.grd names them.
    Private Const cSCRIP As String = "Scrip"
    Private Const cNSECODE As String = "NSECode"
    Private Const cBSECODE As String = "BSECode"
    Private Const cBODQTY As String = "BoDQty"
    Private Const cSOLDNSE As String = "SoldNSE"
    Private Const cSOLDBSE As String = "SoldBSE"
    Private Const cFREEQTY As String = "FreeQty"
    Private Const cBUYMGN As String = "BuyMgn"
    Private Const cDP As String = "DP"
    Private Const cBEN As String = "BEN"
    Private Const cSIT As String = "SIT"
    ''' <summary>
    ''' The rate and value columns are written only by ProcessMW, so they stay empty until a quote
    ''' arrives for the row's token.
    ''' </summary>
    Private Const cCOLLTP As String = "LTP"
    Private Const cCOLVALUE As String = "Value"

    ''' <summary>
    ''' Kept as a field so the grid settings, and the AfterFormLoad handler they raise, stay tied to
    ''' this form.
    ''' </summary>
    Private m_objGS As New GridSettings.clsGridSettings
    ''' <summary>
    ''' This is the client whose holdings are shown or were last asked for. It is set when a request
    ''' goes out and again from the reply, and OnClientCodeChanged compares against it to avoid a
    ''' second request.
    ''' </summary>
    Private m_sClientCode As String = String.Empty

    ''' <summary>
    ''' These delegates let the feed-thread entry points re-run themselves on the UI thread through
    ''' Invoke.
    ''' </summary>
    Private Delegate Sub dgDisplayDet(ByVal aHldgData() As HoldingData, ByVal sClCd As String)
    Private Delegate Function dgProcessMW(ByVal stMW As MktWatch) As Boolean
    Private Delegate Sub dgNoArgs()

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
        ' Colours are compared by ToArgb because Color equality also compares the colour's name,
        ' not just its value.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
        With m_objGS
            .ParentForm = Me
            .GridName = "Holdings"
            .Grid = cfgHoldings
            .UserId = gblVar.UserID
            ' The holdings are asked for once the grid settings have named the columns.
            AddHandler .AfterFormLoad, AddressOf AfterFormLoad
        End With
    End Sub

    Private ReadOnly Property HotHolding() As HoldingData
        Get
            ' With no data row selected, this gives a new HoldingData rather than Nothing, so
            ' callers read its fields without a null check.
            If cfgHoldings.Row < cfgHoldings.Rows.Fixed OrElse cfgHoldings.Rows(cfgHoldings.Row).UserData Is Nothing Then Return New HoldingData
            Return DirectCast(cfgHoldings.Rows(cfgHoldings.Row).UserData, HoldingData)
        End Get
    End Property

    ''' <summary>
    ''' The NSE code when the scrip has one, else the BSE code.
    ''' </summary>
    Public ReadOnly Property HotToken() As UInt32
        Get
            Dim stH As HoldingData = HotHolding
            ' NSE is preferred: NSECode 0 with BSECode 500 gives 500, while a scrip with both
            ' codes gives its NSE code.
            Return If(stH.NSECode <> 0, stH.NSECode, stH.BSECode)
        End Get
    End Property

    Public ReadOnly Property Segment() As ExchSegment
        Get
            ' This uses the same NSE-first test as HotToken, so the token and the segment given to
            ' the order form always agree.
            Return If(HotHolding.NSECode <> 0, ExchSegment.NSECash, ExchSegment.BSECash)
        End Get
    End Property

    Public ReadOnly Property HotQty() As Int32
        Get
            Return FreeQty(HotHolding)
        End Get
    End Property

    Public ReadOnly Property HotLastRate() As Single
        Get
            If cfgHoldings.Row < cfgHoldings.Rows.Fixed Then Return 0
            ' The rate is read from the grid cell ProcessMW fills, not from the stored
            ' HoldingData, which holds no rate.
            Return Conv2Sng(cfgHoldings(cfgHoldings.Row, cCOLLTP))
        End Get
    End Property

    Public ReadOnly Property HotClCd() As String
        Get
            Return m_sClientCode
        End Get
    End Property

    Private Shared Function FreeQty(ByVal stH As HoldingData) As Int32
        ' This is clamped at zero: BoDQty 100 with 30 sold on NSE and 80 on BSE gives -10, shown
        ' and sold as 0.
        Return Math.Max(stH.BoDQty - stH.SoldInNSE - stH.SoldInBSE, 0)
    End Function

    Private Sub AfterFormLoad()
        Try
            ' The client list is filled before the request, so RequestHoldings can read the
            ' selected client.
            UpdateClCdColl()
            RequestHoldings()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub UpdateClCdColl()
        cmbClientCode.Items.Clear()
        ' The shared client list is used when there is one; otherwise only the global client is
        ' offered.
        If g_acsClientCodes IsNot Nothing AndAlso g_acsClientCodes.Length > 0 Then
            cmbClientCode.Items.AddRange(g_acsClientCodes)
        ElseIf Not String.IsNullOrEmpty(gblVar.ClientCode) Then
            cmbClientCode.Items.Add(New clsValDescPair(gblVar.ClientCode, gblVar.ClientCode))
        End If
        SelectClient(gblVar.ClientCode)
    End Sub

    Private Sub SelectClient(ByVal sClCd As String)
        If String.IsNullOrEmpty(sClCd) Then Exit Sub
        ' FindString matches items that begin with the code. When none matches, it gives -1 and
        ' the current selection is left alone.
        Dim iPos As Integer = cmbClientCode.FindString(sClCd.Trim, 0)
        If iPos <> -1 Then cmbClientCode.SelectedIndex = iPos
    End Sub

    Private Function SelClientCode() As String
        ' With nothing selected, the client used for orders is taken instead.
        If cmbClientCode.SelectedItem Is Nothing Then Return gblVar.ClCdForOrder
        ' Items may be clsValDescPair entries, whose Value is the code, or plain items, whose text
        ' is used.
        If TypeOf cmbClientCode.SelectedItem Is clsValDescPair Then Return DirectCast(cmbClientCode.SelectedItem, clsValDescPair).Value.ToString
        Return cmbClientCode.SelectedItem.ToString
    End Function

    Private Sub RequestHoldings()
        Dim sClCd As String = SelClientCode()
        ' With no client, nothing is asked for and the rows already shown stay.
        If String.IsNullOrEmpty(sClCd) Then Exit Sub
        m_sClientCode = sClCd
        ' The old client's rows are cleared before asking, so they never sit under the new
        ' client's name.
        cfgHoldings.Rows.Count = cfgHoldings.Rows.Fixed
        ReqHolding(sClCd)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        Try
            RequestHoldings()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A client picked here becomes the global client and the other windows follow it.
    ''' </summary>
    Private Sub cmbClientCode_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cmbClientCode.SelectionChangeCommitted
        Try
            Dim sClCd As String = SelClientCode()
            ' Other windows are told only when the client really changed. The holdings are asked
            ' for again either way, so picking the same client refreshes them.
            If gblVar.ClientCode <> sClCd Then
                gblVar.ClientCode = sClCd
                ClientCodeChanged(Me)
            End If
            RequestHoldings()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Another window changed the global client: show that client's holdings.
    ''' </summary>
    Public Sub OnClientCodeChanged()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgNoArgs(AddressOf OnClientCodeChanged))
                Exit Sub
            End If
            SelectClient(gblVar.ClientCode)
            ' A new request goes out only when the selection now differs from the client shown. If
            ' SelectClient found no match, the selection is unchanged and nothing is asked for.
            If SelClientCode() <> m_sClientCode Then RequestHoldings()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the list with the holdings of sClCd and asks for quotes of every scrip.
    ''' </summary>
    Public Sub DisplayDet(ByVal aHldgData() As HoldingData, ByVal sClCd As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgDisplayDet(AddressOf DisplayDet), New Object() {aHldgData, sClCd})
                Exit Sub
            End If
            ' The client code comes from the reply, so the label and the Hot properties follow the
            ' data actually shown.
            m_sClientCode = sClCd
            lblClient.Text = sClCd
            With cfgHoldings
                .Redraw = False
                .Rows.Count = .Rows.Fixed
                If aHldgData IsNot Nothing Then
                    For Each stH As HoldingData In aHldgData
                        Dim iToken As UInt32 = If(stH.NSECode <> 0, stH.NSECode, stH.BSECode)
                        ' A holding with neither code has no token to quote or sell and is left
                        ' out.
                        If iToken = 0 Then Continue For
                        Dim r As C1.Win.C1FlexGrid.Row = .Rows.Add
                        r(cSCRIP) = g_objScripMaster.GetSymbol(iToken, "L")
                        r(cNSECODE) = stH.NSECode
                        r(cBSECODE) = stH.BSECode
                        r(cBODQTY) = stH.BoDQty
                        r(cSOLDNSE) = stH.SoldInNSE
                        r(cSOLDBSE) = stH.SoldInBSE
                        r(cFREEQTY) = FreeQty(stH)
                        r(cBUYMGN) = stH.BuyMargin
                        r(cDP) = stH.DP
                        r(cBEN) = stH.BEN
                        r(cSIT) = stH.SIT
                        r.UserData = stH
                        ' A quote is asked for each token, so that ProcessMW later fills the rate
                        ' and value columns.
                        RequestBCastData(iToken)
                    Next
                End If
                .Redraw = True
                ' The first data row is selected, so the Hot properties have a row to read without
                ' a click.
                If .Rows.Count > .Rows.Fixed Then .Row = .Rows.Fixed
            End With
        Catch ex As Exception
            cfgHoldings.Redraw = True
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Values every holding of the token at its last rate; True when one is shown here.
    ''' </summary>
    Public Function ProcessMW(ByVal stMW As MktWatch) As Boolean
        Try
            ' This is marshalled with Invoke, which waits, so the caller still gets the found
            ' flag.
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessMW(AddressOf ProcessMW), stMW))
            Dim bFound As Boolean
            ' Every row is checked, since the token may be either a row's NSE or its BSE code.
            For i As Integer = cfgHoldings.Rows.Fixed To cfgHoldings.Rows.Count - 1
                Dim stH As HoldingData = DirectCast(cfgHoldings.Rows(i).UserData, HoldingData)
                If stH.NSECode = stMW.Token OrElse stH.BSECode = stMW.Token Then
                    cfgHoldings(i, cCOLLTP) = stMW.LastRate.ToString("0.00")
                    ' The value uses the beginning-of-day quantity, not the free one: 100 shares
                    ' at 250.5 give 25,050.00.
                    cfgHoldings(i, cCOLVALUE) = (stH.BoDQty * stMW.LastRate).ToString("#,##0.00")
                    bFound = True
                End If
            Next
            ' The total is summed again only when a row's value changed.
            If bFound Then UpdateTotal()
            Return bFound
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Private Sub UpdateTotal()
        Dim dTot As Double
        For i As Integer = cfgHoldings.Rows.Fixed To cfgHoldings.Rows.Count - 1
            ' The total re-reads the formatted Value text of every row, so it includes only rows
            ' that have had a quote.
            dTot += Conv2Dbl(cfgHoldings(i, cCOLVALUE))
        Next
        lblTotal.Text = "Value of Holdings: " & dTot.ToString("#,##0.00")
    End Sub

    ''' <summary>
    ''' A double click sells the selected holding through the order form.
    ''' </summary>
    Private Sub cfgHoldings_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles cfgHoldings.DoubleClick
        Try
            ' A token of 0 means no data row is selected, so nothing is opened.
            If HotToken = 0 Then Exit Sub
            OpenOrderForm(Me, eOrderType.Sell, New Rectangle(0, 0, 0, 0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
