' Shows a dialog for editing a quantity, take-profit and stop-loss values, a market-or-limit
' choice and a double-on-reverse flag. The caller sets the properties before showing the form.
' Load copies them into the controls. Start parses the controls back into the fields and returns
' OK. Close returns Cancel and leaves the fields unchanged.
Imports ClassLibrary

Public Class frmStrat
    Inherits System.Windows.Forms.Form
    Private m_iQty As Integer
    Private m_TkProf As Single
    Private m_StopLoss As Single
    Public m_bAtMkt As Boolean
    Private m_bDblOnRev As Boolean

    Public Property Qty() As Integer
        Get
            Qty = m_iQty
        End Get
        Set(ByVal Value As Integer)
            m_iQty = Value
        End Set
    End Property
    Public Property TkProf() As Single
        Get
            TkProf = m_TkProf
        End Get
        Set(ByVal Value As Single)
            m_TkProf = Value
        End Set
    End Property
    Public Property StopLoss() As Single
        Get
            StopLoss = m_StopLoss
        End Get
        Set(ByVal Value As Single)
            m_StopLoss = Value
        End Set
    End Property
    Public Property AtMkt() As Boolean
        Get
            AtMkt = m_bAtMkt
        End Get
        Set(ByVal Value As Boolean)
            m_bAtMkt = Value
        End Set
    End Property
    Public Property DblOnRev() As Boolean
        Get
            DblOnRev = m_bDblOnRev
        End Get
        Set(ByVal Value As Boolean)
            m_bDblOnRev = Value
        End Set
    End Property
    ''' <summary>
    ''' If any conversion throws, the error is logged and DialogResult stays unset, so the dialog
    ''' stays open. Fields assigned before the failing conversion keep their new values.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Try
            m_iQty = Conv2Int(xtbQty.Text)
            m_TkProf = Conv2Sng(xtbTkProf.Text)
            m_StopLoss = Conv2Sng(xtbStopLoss.Text)
            m_bAtMkt = optAtMkt.Checked
            m_bDblOnRev = chkDblRev.Checked
            ' Setting DialogResult closes a form shown modally and hands OK back to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub frmStrat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            xtbQty.Text = m_iQty.ToString
            ' "#0.00" always shows two decimals, so 1.5 displays as "1.50".
            xtbTkProf.Text = m_TkProf.ToString("#0.00")
            xtbStopLoss.Text = m_StopLoss.ToString("#0.00")
            optAtMkt.Checked = m_bAtMkt
            ' Both options are set so that exactly one of market or limit appears selected.
            optAtLimit.Checked = Not m_bAtMkt
            chkDblRev.Checked = m_bDblOnRev
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
