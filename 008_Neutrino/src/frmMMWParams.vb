' Lets the user edit a market-making parameter set for a pair of contracts. The caller sets
' MMtoRun, MMToken and NMToken before showing the form, because Load reads them at once. Load then
' looks up the lot and tick size of the NM contract and fills the labels and text boxes. The
' Validating handlers use that lot and tick to refuse bad quantities and price offsets. OK copies
' the text back into the parameter set and closes with DialogResult.OK, and the caller reads the
' result through MMtoRun.
Imports xCharts
Imports CurrencyMW
Imports ClassLibrary.mdlCommon

Public Class frmMMWParams
    ''' <summary>
    ''' The parameter set being edited. Only btnOK_Click writes to it, so Cancel leaves it as it was
    ''' passed in.
    ''' </summary>
    Private m_MMtoRun As xCharts.mdlCommon.MMToRun
    ''' <summary>
    ''' Used only to show the contract symbol. Lot and tick size come from the NM token instead.
    ''' </summary>
    Private m_iMMToken As UInt32
    Private m_iNMToken As UInt32
    ''' <summary>
    ''' Lot size of the NM contract, read on load and used by the quantity check.
    ''' </summary>
    Private m_MktLot As Integer
    ''' <summary>
    ''' Tick size of the NM contract. Zero turns off the price check.
    ''' </summary>
    Private m_TickSize As Single

    Public Property MMtoRun() As xCharts.mdlCommon.MMToRun
        Get
            Return m_MMtoRun
        End Get
        Set(ByVal value As xCharts.mdlCommon.MMToRun)
            m_MMtoRun = value
        End Set
    End Property
    Public Property MMToken() As UInt32
        Get
            Return m_iMMToken
        End Get
        Set(ByVal value As UInt32)
            m_iMMToken = value
        End Set
    End Property
    Public Property NMToken() As UInt32
        Get
            Return m_iNMToken
        End Get
        Set(ByVal value As UInt32)
            m_iNMToken = value
        End Set
    End Property
    ''' <summary>
    ''' If any lookup throws, the error is logged and the form still opens, with the rest of the
    ''' fields left blank.
    ''' </summary>
    Private Sub frmJobStrat2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '********************************************************
            ' GET THE MKT LOT & TICK SIZE
            '********************************************************
            m_MktLot = mdlCommon1.g_objScripMaster.GetMarketLot(m_iNMToken)
            ' A zero lot becomes 1, so the Mod in xtbQty_Validating never divides by zero.
            If m_MktLot = 0 Then m_MktLot = 1
            m_TickSize = mdlCommon1.g_objScripMaster.GetTickSize(m_iNMToken)
            '********************************************************
            ' FILL THE CONTRACTS
            '********************************************************
            lblMMCont.Text = mdlCommon1.g_objScripMaster.GetSymbol(m_iMMToken, "L")
            lblNMCont.Text = mdlCommon1.g_objScripMaster.GetSymbol(m_iNMToken, "L")
            '********************************************************
            ' FILL VALUES WHICH CAN BE CHANGED
            '********************************************************
            xtbBidQty.Text = m_MMtoRun.BidQty.ToString("#0")
            ' Two decimals match the rounding done in xtbPrice_Validating.
            xtbBidPrDecr.Text = m_MMtoRun.BidMarkDn.ToString("#0.00")
            xtbBids.Text = m_MMtoRun.NoOfBids.ToString("#0")
            xtbAskQty.Text = m_MMtoRun.AskQty.ToString("#0")
            xtbAskPrIncr.Text = m_MMtoRun.AskMarkUp.ToString("#0.00")
            xtbAsks.Text = m_MMtoRun.NoOfAsks.ToString("#0")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' If a conversion throws, the error is logged and the form stays open. Fields assigned before
    ''' the failure keep their new values.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            '********************************************************
            ' SET PROPERTIES
            '********************************************************
            m_MMtoRun.BidQty = Conv2Int(xtbBidQty.Text)
            m_MMtoRun.BidMarkDn = Conv2Sng(xtbBidPrDecr.Text)
            m_MMtoRun.NoOfBids = Conv2Int(xtbBids.Text)
            m_MMtoRun.AskQty = Conv2Int(xtbAskQty.Text)
            m_MMtoRun.AskMarkUp = Conv2Sng(xtbAskPrIncr.Text)
            m_MMtoRun.NoOfAsks = Conv2Int(xtbAsks.Text)
            '********************************************************
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' One handler for both quantity boxes. Setting e.Cancel keeps focus in the box. For example,
    ''' with a lot of 50, 120 Mod 50 = 20 is refused and 150 passes. Zero also passes.
    ''' </summary>
    Private Sub xtbQty_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles xtbBidQty.Validating, xtbAskQty.Validating
        Try
            ' Check if it is multiple of fut lot
            Dim objxtb As xtb.xtb
            Dim iVal As Integer
            Dim strError As String

            ' sender is whichever quantity box raised the event.
            objxtb = sender
            iVal = Conv2Int(objxtb.Text)
            strError = String.Empty

            If iVal Mod m_MktLot <> 0 Then
                MsgBox(strError & "Quantity should be in multiple of regular lot size of " & m_MktLot)
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' One handler for both the bid decrement and the ask increment boxes.
    ''' </summary>
    Private Sub xtbPrice_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles xtbBidPrDecr.Validating, xtbAskPrIncr.Validating
        Try
            ' Check if it is multiple of tick size
            Dim objxtb As xtb.xtb
            Dim dValue As Single

            objxtb = sender
            dValue = Conv2Sng(objxtb.Text)

            ' The price is rounded to two decimals and both values are compared as Decimal so Mod
            ' is exact, and only two decimals of the price count. For example, 2.50 with tick 0.05
            ' gives 2.50 Mod 0.05 = 0 and passes, while 2.53 leaves 0.03 and is refused. A tick of
            ' zero skips the check.
            If m_TickSize <> 0 AndAlso Math.Round(CDec(dValue), 2) Mod CDec(m_TickSize) <> 0 Then
                MsgBox("Price Incr/Decr should be in multiple of tick size of Rs " & m_TickSize.ToString("#.00"))
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
