Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Sets up and runs the quoting ladder (clsAbacus, held in g_objAbacus) on a contract, driven by
''' the price of a commodity (g_sTQCode) from the ICEX feed. UpdateLastRate shows each price and
''' the ladder's order log.
''' </summary>
Public Class frmAbacus

    Private Delegate Sub dgUpdateLastRate(ByVal stICEX As ICEXWQData)

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objFormSettings As New FormSettings.clsFormSettings
        With objFormSettings
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            ' rect gives the outer window size. The border and caption (Size minus ClientSize) are
            ' taken off it to get the client area: rect 400x300 with a 16x39 frame gives a 384x261
            ' client area. An empty size keeps the designer's size.
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, ClientSize))
        End With
        ' Appending "" turns a Nothing commodity code into an empty box.
        txtCommCode.Text = g_sTQCode & ""
        ShowState()
    End Sub

    Private Sub ShowState()
        ' Running means only that the shared g_objAbacus is set, and both buttons and the label
        ' follow from that one test.
        Dim bRunning As Boolean = g_objAbacus IsNot Nothing
        btnStart.Enabled = Not bRunning
        btnStop.Enabled = bRunning
        lblState.Text = If(bRunning, "Running", "Stopped")
    End Sub

    ''' <summary>
    ''' The contract's lot and tick size come from the scrip master.
    ''' </summary>
    Private Sub txtToken_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtToken.Validated
        Try
            Dim iToken As UInt32 = Conv2UInt(txtToken.Text)
            ' A token of 0 counts as nothing entered, so the labels keep their old text.
            If iToken = 0 Then Exit Sub
            lblContract.Text = g_objScripMaster.GetSymbol(iToken, "L")
            lblLot.Text = "Lot " & g_objScripMaster.GetMarketLot(iToken) & "   Tick " & g_objScripMaster.GetTickSize(iToken)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        Try
            Dim iToken As UInt32 = Conv2UInt(txtToken.Text)
            ' The tick gap and initial gap are not checked here. The token, commodity code, order
            ' count and quantity must be set, and the last two must be positive.
            If iToken = 0 OrElse txtCommCode.Text.Trim.Length = 0 OrElse Conv2Int(txtNoOfOrds.Text) <= 0 OrElse Conv2Int(txtQty.Text) <= 0 Then
                MsgBox("Enter the contract token, commodity code, number of orders and quantity", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If Not gblVar.RCConnected Then
                MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                Exit Sub
            End If
            ' The code is stored globally before the ladder starts, so the next instance of this
            ' window fills it in again.
            g_sTQCode = txtCommCode.Text.Trim
            g_objAbacus = New clsAbacus(iToken, g_objScripMaster.GetSymbol(iToken, "L"), g_objScripMaster.GetMarketLot(iToken), _
                g_objScripMaster.GetTickSize(iToken), Conv2Int(txtNoOfOrds.Text), Conv2Int(txtTickGap.Text), _
                Conv2Int(txtInitGap.Text), Conv2Int(txtQty.Text), chkRndQty.Checked)
            ShowState()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops quoting: no more modifications, and no new prices reach the ladder. Orders already in
    ''' the market stay there.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        Try
            If g_objAbacus IsNot Nothing Then
                ' The log is read before the reference is dropped, because after that this window
                ' can no longer reach it.
                g_objAbacus.AbortModify = True
                txtLog.Text = g_objAbacus.GetLog
            End If
            g_objAbacus = Nothing
            ShowState()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub UpdateLastRate(ByVal stICEX As ICEXWQData)
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.InvokeRequired Then
                ' BeginInvoke returns at once, so the feed thread does not wait for the window to
                ' repaint.
                Me.BeginInvoke(New dgUpdateLastRate(AddressOf UpdateLastRate), stICEX)
                Exit Sub
            End If
            ' With the code box blank, every commodity's price is shown; otherwise only the
            ' matching commodity's price is.
            If stICEX.Comm <> txtCommCode.Text.Trim AndAlso txtCommCode.Text.Trim.Length > 0 Then Exit Sub
            lblLastRate.Text = stICEX.Comm & "  " & stICEX.LastRate.ToString("0.00") & "  at " & Now.ToString("HH:mm:ss")
            If g_objAbacus IsNot Nothing Then
                txtLog.Text = g_objAbacus.GetLog
                ' Moving the caret to the end and scrolling keeps the newest log lines in view.
                txtLog.SelectionStart = txtLog.TextLength
                txtLog.ScrollToCaret()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
