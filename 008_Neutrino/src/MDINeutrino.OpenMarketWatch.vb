Imports ClassLibrary

Partial Public Class MDINeutrino

    ''' <summary>
    ''' Shows a new figure on the index item keyed sKey ("tlsb" &amp; ID &amp; "Value", "Change" or
    ''' "Percent"), formatted as ShowIndexOnToolBar formats it: percent in percent units, so 1.25
    ''' shows as "1.25%".
    ''' </summary>
    Private Sub UpdIndex(ByVal sKey As String, ByVal sngValue As Single)
        Dim objItem As ToolStripItem
        If gBrokerRights.SeparateIndicesToolBar Then
            objItem = tlsIndices.Items(sKey)
        Else
            objItem = mnsNeutrino.Items(sKey)
        End If
        If objItem Is Nothing Then Exit Sub
        If sKey.EndsWith("Percent") Then
            objItem.Text = (sngValue / 100).ToString("#0.00%")
        Else
            objItem.Text = sngValue.ToString("#0.00")
        End If
    End Sub

    ''' <summary>
    ''' The one tabbed market watch window, made at rect when none is open. A new one reopens the
    ''' watches it held when last closed if bRestoreLastMW is set (bNew tells the caller).
    ''' </summary>
    Private Function GetTabsMW(ByVal rect As Rectangle, ByVal bRestoreLastMW As Boolean, ByRef bNew As Boolean) As frmTabsMW
        For Each frm As Form In Me.MdiChildren
            If TypeOf frm Is frmTabsMW AndAlso Not frm.IsDisposed Then
                bNew = False
                ShowForm(frm)
                Return DirectCast(frm, frmTabsMW)
            End If
        Next
        Dim frmTabs As New frmTabsMW(rect)
        frmTabs.RestoreLastMW = bRestoreLastMW
        frmTabs.MdiParent = Me
        ShowForm(frmTabs)
        bNew = True
        Return frmTabs
    End Function

    ''' <summary>
    ''' Opens a market watch as a new tab of the tabbed market watch window. Opened without
    ''' tokens on a new window that already reopened its last watches, nothing more is added.
    ''' </summary>
    Public Sub OpenMarketWatch(ByVal rect As Rectangle, ByVal aTokens() As UInt32, ByVal sStockListName As String, ByVal bWasDirty As Boolean, ByVal sDDEFileName As String, Optional ByVal iID As Integer = 0, Optional ByVal bRestoreTokens As Boolean = False, Optional ByVal bRestoreLastMW As Boolean = False)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOpenMarketWatch(AddressOf OpenMarketWatch), New Object() {rect, aTokens, sStockListName, bWasDirty, sDDEFileName, iID, bRestoreTokens, bRestoreLastMW})
                Exit Sub
            End If
            Dim bNew As Boolean
            Dim frmTabs As frmTabsMW = GetTabsMW(rect, bRestoreLastMW, bNew)
            If bNew AndAlso aTokens Is Nothing AndAlso frmTabs.tabForms.TabPages.Count > 0 Then Exit Sub
            frmTabs.OpenMarketWatch(aTokens, sStockListName, bWasDirty, sDDEFileName, iID, bRestoreTokens)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>A spread market watch as a new tab of the tabbed market watch window.</summary>
    Public Sub OpenSpdMW(ByVal rect As Rectangle, ByVal aTokens() As String, ByVal sStockListName As String, ByVal bWasDirty As Boolean, ByVal sDDEFileName As String, Optional ByVal iID As Integer = 0, Optional ByVal bRestoreTokens As Boolean = False, Optional ByVal bRestoreLastMW As Boolean = False)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOpenSpdMW(AddressOf OpenSpdMW), New Object() {rect, aTokens, sStockListName, bWasDirty, sDDEFileName, iID, bRestoreTokens, bRestoreLastMW})
                Exit Sub
            End If
            Dim bNew As Boolean
            Dim frmTabs As frmTabsMW = GetTabsMW(rect, bRestoreLastMW, bNew)
            If bNew AndAlso aTokens Is Nothing AndAlso frmTabs.tabForms.TabPages.Count > 0 Then Exit Sub
            frmTabs.OpenSpdMW(aTokens, sStockListName, bWasDirty, sDDEFileName, iID, bRestoreTokens)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
