Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Market activity of a segment: top gainers, top losers and most traded scrips as the server
''' ranks them, with last rates kept live from the market watch feed.
''' </summary>
Public Class frmMarketAnal

    Private Delegate Sub dgDispGL(ByVal Seg As ExchSegment, ByVal aGL() As stTopGainerLoser)
    Private Delegate Sub dgDispTrd(ByVal Seg As ExchSegment, ByVal aTrd() As stTopTraded)
    Private Delegate Function dgProcessMW(ByVal stMW As MktWatch) As Boolean

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        If Not rect.Location.IsEmpty Then Me.Location = rect.Location
        If Not rect.Size.IsEmpty Then Me.Size = rect.Size
        cmbSegment.Items.AddRange(New Object() {ExchSegment.NSECash, ExchSegment.BSECash, ExchSegment.NSEFO})
        cmbSegment.SelectedIndex = 0
    End Sub

    Private ReadOnly Property Segment() As ExchSegment
        Get
            Return CType(cmbSegment.SelectedItem, ExchSegment)
        End Get
    End Property

    Private Sub RequestAll()
        Try
            ReqTopGL(MessageCodes.TopGainerRequest, Segment)
            ReqTopGL(MessageCodes.TopLoserRequest, Segment)
            ReqTopTrd(Segment)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click, cmbSegment.SelectionChangeCommitted
        RequestAll()
    End Sub

    Private Sub frmMarketAnal_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        RequestAll()
    End Sub

    Private Sub FillGL(ByVal lvw As ListView, ByVal Seg As ExchSegment, ByVal aGL() As stTopGainerLoser)
        If Seg <> Segment OrElse aGL Is Nothing Then Exit Sub
        lvw.BeginUpdate()
        lvw.Items.Clear()
        For Each stGL As stTopGainerLoser In aGL
            If stGL.Token = 0 Then Continue For
            Dim sngChg As Single = stGL.LastRate - stGL.PrevClose
            Dim oItem As New ListViewItem(New String() {g_objScripMaster.GetSymbol(stGL.Token, "L"), stGL.LastRate.ToString("0.00"), _
                stGL.PrevClose.ToString("0.00"), sngChg.ToString("0.00"), (Divide(sngChg, stGL.PrevClose) * 100).ToString("0.00")})
            oItem.Tag = stGL.Token
            lvw.Items.Add(oItem)
            RequestBCastData(stGL.Token)
        Next
        lvw.EndUpdate()
    End Sub

    Public Sub DispTopGainer(ByVal Seg As ExchSegment, ByVal aGL() As stTopGainerLoser)
        If Me.InvokeRequired Then
            Me.Invoke(New dgDispGL(AddressOf DispTopGainer), Seg, aGL)
            Exit Sub
        End If
        FillGL(lvwGainers, Seg, aGL)
    End Sub

    Public Sub DispTopLoser(ByVal Seg As ExchSegment, ByVal aGL() As stTopGainerLoser)
        If Me.InvokeRequired Then
            Me.Invoke(New dgDispGL(AddressOf DispTopLoser), Seg, aGL)
            Exit Sub
        End If
        FillGL(lvwLosers, Seg, aGL)
    End Sub

    ''' <summary>
    ''' Traded value is shown divided by the user's preferred divisor.
    ''' </summary>
    Public Sub DispTopTrd(ByVal Seg As ExchSegment, ByVal aTrd() As stTopTraded)
        If Me.InvokeRequired Then
            Me.Invoke(New dgDispTrd(AddressOf DispTopTrd), Seg, aTrd)
            Exit Sub
        End If
        If Seg <> Segment OrElse aTrd Is Nothing Then Exit Sub
        lvwTraded.BeginUpdate()
        lvwTraded.Items.Clear()
        For Each stT As stTopTraded In aTrd
            If stT.Token = 0 Then Continue For
            Dim oItem As New ListViewItem(New String() {g_objScripMaster.GetSymbol(stT.Token, "L"), "", _
                Divide(stT.TradedValue, gblPref.TrdValDivisor).ToString("#,##0.00")})
            oItem.Tag = stT.Token
            lvwTraded.Items.Add(oItem)
            RequestBCastData(stT.Token)
        Next
        lvwTraded.EndUpdate()
    End Sub

    ''' <summary>
    ''' Live last rate (and change against the previous close) for the listed scrips.
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As MktWatch) As Boolean
        Try
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessMW(AddressOf ProcessMW_F), stMW))
            Dim bFound As Boolean
            For Each lvw As ListView In New ListView() {lvwGainers, lvwLosers, lvwTraded}
                For Each oItem As ListViewItem In lvw.Items
                    If CUInt(oItem.Tag) <> stMW.Token Then Continue For
                    bFound = True
                    oItem.SubItems(1).Text = stMW.LastRate.ToString("0.00")
                    If lvw IsNot lvwTraded AndAlso stMW.PClose > 0 Then
                        oItem.SubItems(2).Text = stMW.PClose.ToString("0.00")
                        oItem.SubItems(3).Text = (stMW.LastRate - stMW.PClose).ToString("0.00")
                        oItem.SubItems(4).Text = ((stMW.LastRate - stMW.PClose) / stMW.PClose * 100).ToString("0.00")
                    End If
                Next
            Next
            Return bFound
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Private Sub frmMarketAnal_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

End Class
