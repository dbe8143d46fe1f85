Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Dealer book: dealer-wise and client-wise exposure, scrip-wise net position and the drill-downs
''' (one client's positions across scrips, one scrip's positions across clients). Each tab is
''' filled packet by packet; the first packet of a download clears it.
''' </summary>
Public Class frmGlobalReps

    Private Delegate Sub dgFill(ByVal lvw As ListView, ByVal aData As IEnumerable, ByVal bClear As Boolean)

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
    End Sub

    ''' <summary>
    ''' Lists records in a ListView: one column per public field and readable property of the
    ''' record type, in declaration order. Records whose first column is empty or zero (the unused
    ''' tail of a packet) are skipped.
    ''' </summary>
    Friend Shared Sub FillList(ByVal lvw As ListView, ByVal aData As IEnumerable, ByVal bClear As Boolean)
        If lvw.InvokeRequired Then
            lvw.Invoke(New dgFill(AddressOf FillList), lvw, aData, bClear)
            Exit Sub
        End If
        If bClear Then lvw.Items.Clear()
        If aData Is Nothing Then Exit Sub
        Dim lstMembers As List(Of Reflection.MemberInfo) = Nothing
        lvw.BeginUpdate()
        For Each oRec As Object In aData
            If lstMembers Is Nothing Then
                lstMembers = New List(Of Reflection.MemberInfo)
                For Each mi As Reflection.MemberInfo In oRec.GetType.GetMembers(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
                    If TypeOf mi Is Reflection.FieldInfo Then
                        If Not DirectCast(mi, Reflection.FieldInfo).FieldType.IsArray Then lstMembers.Add(mi)
                    ElseIf TypeOf mi Is Reflection.PropertyInfo Then
                        With DirectCast(mi, Reflection.PropertyInfo)
                            If .CanRead AndAlso .GetIndexParameters.Length = 0 Then lstMembers.Add(mi)
                        End With
                    End If
                Next
                If lvw.Columns.Count = 0 Then
                    For Each mi As Reflection.MemberInfo In lstMembers
                        lvw.Columns.Add(mi.Name, 90)
                    Next
                End If
            End If
            Dim aText(lstMembers.Count - 1) As String
            For i As Integer = 0 To lstMembers.Count - 1
                Dim oVal As Object
                If TypeOf lstMembers(i) Is Reflection.FieldInfo Then
                    oVal = DirectCast(lstMembers(i), Reflection.FieldInfo).GetValue(oRec)
                Else
                    oVal = DirectCast(lstMembers(i), Reflection.PropertyInfo).GetValue(oRec, Nothing)
                End If
                If TypeOf oVal Is Double OrElse TypeOf oVal Is Single Then
                    aText(i) = CDbl(oVal).ToString("#,##0.00")
                Else
                    aText(i) = Convert.ToString(oVal)
                End If
            Next
            If aText.Length = 0 OrElse aText(0) Is Nothing OrElse aText(0).Trim = "" OrElse aText(0) = "0" Then Continue For
            Dim oItem As New ListViewItem(aText)
            oItem.Tag = oRec
            lvw.Items.Add(oItem)
        Next
        lvw.EndUpdate()
    End Sub

    ''' <summary>
    ''' Lists records in a ListView under the given captions, one row per record as fnRow gives
    ''' it. Records whose first value is empty or zero (the unused tail of a packet) are skipped.
    ''' </summary>
    Private Sub FillList(Of T)(ByVal lvw As ListView, ByVal aData() As T, ByVal bClear As Boolean, ByVal asCaptions() As String, ByVal fnRow As Func(Of T, Object()))
        If lvw.InvokeRequired Then
            lvw.Invoke(New MethodInvoker(Sub() FillList(lvw, aData, bClear, asCaptions, fnRow)))
            Exit Sub
        End If
        If bClear Then lvw.Items.Clear()
        If lvw.Columns.Count = 0 Then
            For Each sCaption As String In asCaptions
                lvw.Columns.Add(sCaption, 90)
            Next
        End If
        If aData Is Nothing Then Exit Sub
        lvw.BeginUpdate()
        For Each oRec As T In aData
            Dim aText() As String = fnRow(oRec).Select(Function(o) If(TypeOf o Is Double OrElse TypeOf o Is Single, CDbl(o).ToString("#,##0.00"), Convert.ToString(o))).ToArray
            If aText(0) Is Nothing OrElse aText(0).Trim = "" OrElse aText(0) = "0" Then Continue For
            lvw.Items.Add(New ListViewItem(aText) With {.Tag = oRec})
        Next
        lvw.EndUpdate()
    End Sub

    ''' <summary>
    ''' The exposure columns of the dealer-wise and client-wise tabs, named as the margin summary
    ''' and the net position name theirs.
    ''' </summary>
    Private Shared ReadOnly m_asExpCols() As String = {"Buy Value", "Sell Value", "Gross Traded", "Exposure", "Booked P/L", "MTM P/L",
        "Open Margin", "Addl Margin", "Margin on Open", "Margin on Pending", "Avlb Margin"}

    Public Sub PopulateCfgDlrwiseExp(ByVal stDlrExp As DlrwiseExp, ByVal bNew As Boolean)
        FillList(lvwDlrExp, stDlrExp.Data, bNew, New String() {"Dealer", "Dealer Name", "Clients"}.Concat(m_asExpCols).ToArray,
                 Function(d As DlrwiseExp_Data) New Object() {d.DealerCode, d.DealerName, d.Clients, d.BuyVal, d.SellVal, d.GrossTrd, d.Exposure,
                                                              d.BkdPL, d.MTMPL, d.OpenMgn, d.AddlMgn, d.MgnOnOpen, d.MgnOnPend, d.AvlbMgn})
    End Sub

    Public Sub PopulateCfgClwiseExp(ByVal stClExp As ClwiseExp, ByVal bNew As Boolean)
        FillList(lvwClExp, stClExp.Data, bNew, New String() {"Client", "Client Name", "Dealer"}.Concat(m_asExpCols).ToArray,
                 Function(d As ClwiseExp_Data) New Object() {d.ClientCode, d.ClientName, d.DealerCode, d.BuyVal, d.SellVal, d.GrossTrd, d.Exposure,
                                                             d.BkdPL, d.MTMPL, d.OpenMgn, d.AddlMgn, d.MgnOnOpen, d.MgnOnPend, d.AvlbMgn})
    End Sub

    Public Sub PopulateCfgScripwiseNetPosn(ByVal stNetPosn As ScripwiseNetPosn, ByVal bNew As Boolean)
        FillList(lvwScripNP, stNetPosn.Data, bNew, New String() {"Token", "Contract", "Our Qty", "Exch Qty"},
                 Function(d As ScripwiseNetPosn_Data) New Object() {d.ScripCode, g_objScripMaster.GetSymbol(d.ScripCode, "L"), d.OurQty, d.ExchQty})
    End Sub

    ''' <summary>
    ''' The positions of the client-scrip and scrip-client drill-downs, named as the net position
    ''' names its columns.
    ''' </summary>
    Private Sub FillNetPosn(ByVal lvw As ListView, ByVal stNetPosn As AllNetPosn, ByVal bNew As Boolean)
        FillList(lvw, stNetPosn.Data, bNew, New String() {"Token", "Client", "Client Name", "Contract", "Exch", "Category", "Hold Qty", "Hold Rate",
                 "Hold Value", "Buy Qty", "Avg Buy", "Buy Value", "Sell Qty", "Avg Sell", "Sell Value", "Net Qty", "LTP", "Liq Value", "Gross Traded",
                 "Exposure", "Booked P/L", "MTM P/L"},
                 Function(d As AllNetPosn_Data) New Object() {d.ScripCode, d.ClientCode, d.ClientName, d.ScripName, d.Segment, d.Category, d.HoldQty,
                 d.HoldRate, d.HoldVal, d.BuyQty, d.BuyRate, d.BuyVal, d.SellQty, d.SellRate, d.SellVal, d.NetQty, d.LTP, d.LiqVal, d.GrossTrd,
                 d.Exposure, d.BkdPL, d.MTMPL})
    End Sub

    ''' <summary>
    ''' One client's positions (asked for from the client-wise tab).
    ''' </summary>
    Public Sub PopulateCfgCSNetPosn(ByVal stNetPosn As AllNetPosn, ByVal bNew As Boolean)
        FillNetPosn(lvwCSNP, stNetPosn, bNew)
    End Sub

    ''' <summary>
    ''' One scrip's positions across clients (asked for from the scrip-wise tab).
    ''' </summary>
    Public Sub PopulateCfgSCNetPosn(ByVal stNetPosn As AllNetPosn, ByVal bNew As Boolean)
        FillNetPosn(lvwSCNP, stNetPosn, bNew)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        Try
            If tabReps.SelectedTab Is tpgDlrExp Then
                ReqDlrwiseExp()
            ElseIf tabReps.SelectedTab Is tpgClExp Then
                ReqClwiseExp()
            ElseIf tabReps.SelectedTab Is tpgScripNP Then
                ReqScripwiseNetPosn()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmGlobalReps_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ReqDlrwiseExp()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub lvwClExp_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvwClExp.DoubleClick
        Try
            If lvwClExp.SelectedItems.Count = 0 Then Exit Sub
            ReqCSNetPosn(DirectCast(lvwClExp.SelectedItems(0).Tag, ClwiseExp_Data).ClientCode)
            tabReps.SelectedTab = tpgCSNP
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub lvwScripNP_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvwScripNP.DoubleClick
        Try
            If lvwScripNP.SelectedItems.Count = 0 Then Exit Sub
            ReqSCNetPosn(DirectCast(lvwScripNP.SelectedItems(0).Tag, ScripwiseNetPosn_Data).ScripCode)
            tabReps.SelectedTab = tpgSCNP
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub tabReps_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tabReps.SelectedIndexChanged
        Try
            If tabReps.SelectedTab Is tpgClExp AndAlso lvwClExp.Items.Count = 0 Then ReqClwiseExp()
            If tabReps.SelectedTab Is tpgScripNP AndAlso lvwScripNP.Items.Count = 0 Then ReqScripwiseNetPosn()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
