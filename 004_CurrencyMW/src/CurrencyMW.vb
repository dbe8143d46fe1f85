' Shows a live quote for one contract: last trade time, last rate, best bid and ask (each split
' into a large and a small digit label), spread, low and high. Each price setter stores its value
' and refreshes its labels at once. Bid, ask and last rate are colored by comparing the new value
' with the previous one kept in the label's Tag. Mouse events from the child controls, buy and
' sell clicks, and combo selection are re-raised as the control's own events with matching names.
Imports System.Windows.Forms
Public Class CurrencyMW
    Public Event MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event CloseButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event BuyClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SellClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ContractChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim clrUpColor As Color = Color.LightBlue
    Dim clrDnColor As Color = Color.Red
    Dim clrSameColor As Color = Color.Black
    Dim clrBkUpColor As Color = Color.FromArgb(0, 0, 80) 'Color.Blue
    Dim clrBkDnColor As Color = Color.Red
    ''' <summary>
    ''' Written both by the Contract setter and by a selection in the contracts combo.
    ''' </summary>
    Dim m_sContract As String
    Dim m_Time As Date
    Dim m_LastRate As Single
    Dim m_BestBid As Single
    Dim m_BestAsk As Single
    Dim m_Low As Single
    Dim m_High As Single
    ''' <summary>
    ''' Spread in ten-thousandths of a price unit, truncated to an Integer.
    ''' </summary>
    Dim m_Spread As Integer
    Dim m_iToken As UInt32
    ''' <summary>
    ''' Setting this neither selects the combo item nor raises ContractChanged.
    ''' </summary>
    Public Property Contract() As String
        Get
            Contract = m_sContract
        End Get
        Set(ByVal Value As String)
            m_sContract = Value
        End Set
    End Property
    Public Property Time() As Date
        Get
            Time = m_Time
        End Get
        Set(ByVal Value As Date)
            m_Time = Value
            DispTime()
        End Set
    End Property
    Public Property LastRate() As Single
        Get
            LastRate = m_LastRate
        End Get
        Set(ByVal Value As Single)
            m_LastRate = Value
            DispLastRate()
        End Set
    End Property
    Public Property BestBid() As Single
        Get
            BestBid = m_BestBid
        End Get
        Set(ByVal Value As Single)
            m_BestBid = Value
            DispBestBid()
        End Set
    End Property
    Public Property BestAsk() As Single
        Get
            BestAsk = m_BestAsk
        End Get
        Set(ByVal Value As Single)
            m_BestAsk = Value
            DispBestAsk()
        End Set
    End Property

    Public Property Low() As Single
        Get
            Low = m_Low
        End Get
        Set(ByVal Value As Single)
            m_Low = Value
            DispLow()
        End Set
    End Property

    Public Property High() As Single
        Get
            High = m_High
        End Get
        Set(ByVal Value As Single)
            m_High = Value
            DispHigh()
        End Set
    End Property
    ''' <summary>
    ''' Only stored here; nothing in this control reads or displays it.
    ''' </summary>
    Public Property Token() As UInt32
        Get
            Token = m_iToken
        End Get
        Set(ByVal Value As UInt32)
            m_iToken = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the inner combo so the host can fill and read its items directly.
    ''' </summary>
    Public Property Contracts() As ComboBox
        Get
            Contracts = cmbContracts
        End Get
        Set(ByVal Value As ComboBox)
            cmbContracts = Value
        End Set
    End Property
    Private Sub DispTime()
        ' 24-hour clock; the date part is not shown.
        lblTime.Text = m_Time.ToString("HH:mm:ss")
    End Sub
    Private Sub DispLastRate()
        ' The color is computed before the Tag is overwritten, so the Tag still holds the previous
        ' rate. An equal rate keeps the current background.
        lblLastRate.BackColor = GetUpDnBkColor(lblLastRate.Tag, m_LastRate, lblLastRate.BackColor)
        ' A rate below 1 loses its leading zero, so 0.5 shows as ".5000".
        lblLastRate.Text = m_LastRate.ToString("##.0000")
        lblLastRate.Tag = m_LastRate
    End Sub
    Private Sub DispBestBid()
        ' Splits the price at two decimals. For 44.5678, f1 is 44.56 and i2 is 445678 - 445600 =
        ' 78, so the labels read "44.56" and "78". Single precision can shift the last digit.
        Dim f1 As Single = Math.Floor(m_BestBid * 100) / 100
        Dim i2 As Integer = ((m_BestBid * 10000) - (f1 * 10000))
        lblBestBid1.Text = f1.ToString("##.00")
        lblBestBid2.Text = i2.ToString("00")
        ' Only the first label's Tag keeps the previous bid; the second label copies its color.
        lblBestBid1.ForeColor = GetUpDnColor(lblBestBid1.Tag, m_BestBid, lblBestBid1.ForeColor)
        lblBestBid2.ForeColor = lblBestBid1.ForeColor
        lblBestBid1.Tag = m_BestBid
        ' Both bid and ask setters recompute this, so the spread is current whichever side arrives
        ' last. For example, a bid of 44.5678 and an ask of 44.5681 give 3.
        m_Spread = ((m_BestAsk - m_BestBid) * 10000)
        DispSpread()
    End Sub
    Private Sub DispBestAsk()
        Dim f1 As Single = Math.Floor(m_BestAsk * 100) / 100
        Dim i2 As Integer = ((m_BestAsk * 10000) - (f1 * 10000))
        lblBestAsk1.Text = f1.ToString("##.00")
        lblBestAsk2.Text = i2.ToString("00")
        lblBestAsk1.ForeColor = GetUpDnColor(lblBestAsk1.Tag, m_BestAsk, lblBestAsk1.ForeColor)
        lblBestAsk2.ForeColor = lblBestAsk1.ForeColor
        lblBestAsk1.Tag = m_BestAsk
        ' Mirrors the bid path, so a new ask also refreshes the spread.
        m_Spread = ((m_BestAsk - m_BestBid) * 10000)
        DispSpread()
    End Sub
    Private Sub DispSpread()
        ' Goes negative when the ask is below the bid.
        lblSpread.Text = m_Spread.ToString("#0")
    End Sub

    Private Sub DispLow()
        lblLow.Text = "L: " + m_Low.ToString("##.0000")
        ' Stored for symmetry with the other labels, but no color comparison uses it.
        lblLow.Tag = m_Low
    End Sub
    Private Sub DispHigh()
        lblHigh.Text = m_High.ToString("##.0000") & " :H"
        lblHigh.Tag = m_High
    End Sub
    ''' <summary>
    ''' Rising picks the up color, equal keeps the caller's current color, and anything else picks
    ''' the down color. A previous 44.50 and a current 44.60 give light blue.
    ''' </summary>
    Private Function GetUpDnColor(ByVal PrevValue As Single, ByVal CurrValue As Single, ByVal clrCurr As Color) As Color
        If (CurrValue > PrevValue) Then
            GetUpDnColor = clrUpColor
        ElseIf (CurrValue = PrevValue) Then
            GetUpDnColor = clrCurr
        Else
            GetUpDnColor = clrDnColor
        End If

    End Function
    ''' <summary>
    ''' Same three-way comparison as GetUpDnColor, but with the background palette.
    ''' </summary>
    Private Function GetUpDnBkColor(ByVal PrevValue As Single, ByVal CurrValue As Single, ByVal clrCurr As Color) As Color
        If (CurrValue > PrevValue) Then
            GetUpDnBkColor = clrBkUpColor
        ElseIf (CurrValue = PrevValue) Then
            GetUpDnBkColor = clrCurr
        Else
            GetUpDnBkColor = clrBkDnColor
        End If
    End Function

    Private Sub CurrencyMW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only direct children are iterated, so controls nested inside a panel are not hooked
        ' themselves. Buy and Sell are skipped by a case-insensitive name match, so presses on
        ' them are not forwarded as mouse events.
        For Each ctl As Control In Me.Controls
            If String.Compare(ctl.Name, "lblBuy", True) <> 0 AndAlso String.Compare(ctl.Name, "lblSell", True) <> 0 Then
                AddHandler ctl.MouseDown, AddressOf ctlMouseDown
                AddHandler ctl.MouseMove, AddressOf ctlMouseMove
                AddHandler ctl.MouseUp, AddressOf ctlMouseUp
            End If
        Next
        ToolTip1.SetToolTip(lblSpread, "Spread - Difference between Best Bid and Best Ask price")
        ToolTip1.SetToolTip(lblLastRate, "Last Traded Price")
        ToolTip1.SetToolTip(lblTime, "Last Traded Time")
        ToolTip1.SetToolTip(pnlBestBid, "Best Bid")
        ToolTip1.SetToolTip(lblBestBid1, "Best Bid")
        ToolTip1.SetToolTip(lblBestBid2, "Best Bid")
        ToolTip1.SetToolTip(pnlBestAsk, "Best Ask")
        ToolTip1.SetToolTip(lblBestAsk1, "Best Ask")
        ToolTip1.SetToolTip(lblBestAsk2, "Best Ask")
        ' Seeds the comparison Tags with "0". The string converts to 0 when compared, so the first
        ' positive price shows as a rise.
        lblLastRate.Tag = "0"
        lblBestBid1.Tag = "0"
        lblBestAsk1.Tag = "0"
    End Sub
    Private Sub ctlMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Passes the child control as sender, so handlers see which child was pressed.
        RaiseEvent MouseDown(sender, e)
    End Sub
    Private Sub ctlMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseMove(sender, e)
    End Sub
    Private Sub ctlMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent MouseUp(sender, e)
    End Sub
    Private Sub CloseButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent CloseButtonClicked(sender, e)
    End Sub
    Private Sub CloseButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent CloseButtonClicked(sender, e)
    End Sub
    Private Sub lblBuy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBuy.Click
        ' Sends Me rather than the label, so the host receives the quote control itself.
        RaiseEvent BuyClicked(Me, e)
    End Sub
    Private Sub lblBuySell_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBuy.MouseEnter, lblSell.MouseEnter
        ' The cursor is set on the whole control, but this only happens while the pointer is over
        ' Buy or Sell.
        Cursor = Cursors.Hand
    End Sub
    Private Sub lblBuySell_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBuy.MouseLeave, lblSell.MouseLeave
        Cursor = Cursors.Default
    End Sub
    Private Sub lblSell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSell.Click
        RaiseEvent SellClicked(Me, e)
    End Sub
    Private Sub cmbContracts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbContracts.SelectedIndexChanged
        ' The field is updated before the event is raised, so a handler reading Contract gets the
        ' new selection.
        m_sContract = cmbContracts.Text
        RaiseEvent ContractChanged(Me, e)
    End Sub

End Class
