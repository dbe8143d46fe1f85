Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Demat holdings of a client (ReqHolding): the beginning-of-day quantity, what has been sold on
''' each exchange since and the quantity still free to sell, valued at the live rate. The selected
''' row is what the order form sells (HotToken, HotQty, HotLastRate, HotClCd, Segment).
''' </summary>
Public Class frmHoldings

    Private Const cCOLLTP As Integer = 11
    Private Const cCOLVALUE As Integer = 12

    Private m_sClientCode As String = String.Empty

    Private Delegate Sub dgDisplayDet(ByVal aHldgData() As HoldingData, ByVal sClCd As String)
    Private Delegate Function dgProcessMW(ByVal stMW As MktWatch) As Boolean
    Private Delegate Sub dgNoArgs()

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
    End Sub

    Private ReadOnly Property HotHolding() As HoldingData
        Get
            If lvwHoldings.SelectedItems.Count = 0 Then Return New HoldingData
            Return DirectCast(lvwHoldings.SelectedItems(0).Tag, HoldingData)
        End Get
    End Property

    ''' <summary>
    ''' The NSE code when the scrip has one, else the BSE code.
    ''' </summary>
    Public ReadOnly Property HotToken() As UInt32
        Get
            Dim stH As HoldingData = HotHolding
            Return If(stH.NSECode <> 0, stH.NSECode, stH.BSECode)
        End Get
    End Property

    Public ReadOnly Property Segment() As ExchSegment
        Get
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
            If lvwHoldings.SelectedItems.Count = 0 Then Return 0
            Return Conv2Sng(lvwHoldings.SelectedItems(0).SubItems(cCOLLTP).Text)
        End Get
    End Property

    Public ReadOnly Property HotClCd() As String
        Get
            Return m_sClientCode
        End Get
    End Property

    Private Shared Function FreeQty(ByVal stH As HoldingData) As Int32
        Return Math.Max(stH.BoDQty - stH.SoldInNSE - stH.SoldInBSE, 0)
    End Function

    Private Sub frmHoldings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            UpdateClCdColl()
            RequestHoldings()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub UpdateClCdColl()
        cmbClientCode.Items.Clear()
        If g_acsClientCodes IsNot Nothing AndAlso g_acsClientCodes.Length > 0 Then
            cmbClientCode.Items.AddRange(g_acsClientCodes)
        ElseIf Not String.IsNullOrEmpty(gblVar.ClientCode) Then
            cmbClientCode.Items.Add(New clsValDescPair(gblVar.ClientCode, gblVar.ClientCode))
        End If
        SelectClient(gblVar.ClientCode)
    End Sub

    Private Sub SelectClient(ByVal sClCd As String)
        If String.IsNullOrEmpty(sClCd) Then Exit Sub
        Dim iPos As Integer = cmbClientCode.FindString(sClCd.Trim, 0)
        If iPos <> -1 Then cmbClientCode.SelectedIndex = iPos
    End Sub

    Private Function SelClientCode() As String
        If cmbClientCode.SelectedItem Is Nothing Then Return gblVar.ClCdForOrder
        If TypeOf cmbClientCode.SelectedItem Is clsValDescPair Then Return DirectCast(cmbClientCode.SelectedItem, clsValDescPair).Value.ToString
        Return cmbClientCode.SelectedItem.ToString
    End Function

    Private Sub RequestHoldings()
        Dim sClCd As String = SelClientCode()
        If String.IsNullOrEmpty(sClCd) Then Exit Sub
        m_sClientCode = sClCd
        lvwHoldings.Items.Clear()
        ReqHolding(sClCd)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        RequestHoldings()
    End Sub

    ''' <summary>
    ''' A client picked here becomes the global client and the other windows follow it.
    ''' </summary>
    Private Sub cmbClientCode_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cmbClientCode.SelectionChangeCommitted
        Try
            Dim sClCd As String = SelClientCode()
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
        If Me.InvokeRequired Then
            Me.Invoke(New dgNoArgs(AddressOf OnClientCodeChanged))
            Exit Sub
        End If
        SelectClient(gblVar.ClientCode)
        If SelClientCode() <> m_sClientCode Then RequestHoldings()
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
            m_sClientCode = sClCd
            lblClient.Text = sClCd
            lvwHoldings.BeginUpdate()
            lvwHoldings.Items.Clear()
            If aHldgData IsNot Nothing Then
                For Each stH As HoldingData In aHldgData
                    Dim iToken As UInt32 = If(stH.NSECode <> 0, stH.NSECode, stH.BSECode)
                    If iToken = 0 Then Continue For
                    Dim oItem As New ListViewItem(New String() {g_objScripMaster.GetSymbol(iToken, "L"), _
                        stH.NSECode.ToString, stH.BSECode.ToString, stH.BoDQty.ToString, stH.SoldInNSE.ToString, _
                        stH.SoldInBSE.ToString, FreeQty(stH).ToString, stH.BuyMargin.ToString, stH.DP.ToString, _
                        stH.BEN.ToString, stH.SIT.ToString, "", ""})
                    oItem.Tag = stH
                    lvwHoldings.Items.Add(oItem)
                    RequestBCastData(iToken)
                Next
            End If
            lvwHoldings.EndUpdate()
            If lvwHoldings.Items.Count > 0 Then lvwHoldings.Items(0).Selected = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Values every holding of the token at its last rate; True when one is shown here.
    ''' </summary>
    Public Function ProcessMW(ByVal stMW As MktWatch) As Boolean
        Try
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessMW(AddressOf ProcessMW), stMW))
            Dim bFound As Boolean
            For Each oItem As ListViewItem In lvwHoldings.Items
                Dim stH As HoldingData = DirectCast(oItem.Tag, HoldingData)
                If stH.NSECode = stMW.Token OrElse stH.BSECode = stMW.Token Then
                    oItem.SubItems(cCOLLTP).Text = stMW.LastRate.ToString("0.00")
                    oItem.SubItems(cCOLVALUE).Text = (stH.BoDQty * stMW.LastRate).ToString("#,##0.00")
                    bFound = True
                End If
            Next
            If bFound Then UpdateTotal()
            Return bFound
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Private Sub UpdateTotal()
        Dim dTot As Double
        For Each oItem As ListViewItem In lvwHoldings.Items
            dTot += Conv2Dbl(oItem.SubItems(cCOLVALUE).Text)
        Next
        lblTotal.Text = "Value of Holdings: " & dTot.ToString("#,##0.00")
    End Sub

    ''' <summary>
    ''' A double click sells the selected holding through the order form.
    ''' </summary>
    Private Sub lvwHoldings_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvwHoldings.DoubleClick
        Try
            If HotToken = 0 Then Exit Sub
            OpenOrderForm(Me, eOrderType.Sell, New Rectangle(0, 0, 0, 0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmHoldings_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
