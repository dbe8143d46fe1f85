' A dialog for viewing and editing the settings of one ArbToRun value. Assigning the ArbToRun
' property stores the value and fills the form's fields from it. OK parses the edited text back
' into the stored value and closes with DialogResult.OK, while Close closes with Cancel. The
' property should be set before OK is pressed, because OK writes into the stored value.
Option Explicit On

Imports xCharts.mdlCommon
Imports ClassLibrary.mdlCommon

Public Class frmArb
    Private m_ArbToRun As xCharts.mdlCommon.ArbToRun

    Public Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim clsFS As New FormSettings.clsFormSettings

        clsFS.ParentForm = Me
        clsFS.FormName = Me.Name
        clsFS.UserId = gblVar.UserID

        With rect
            clsFS.Location = .Location
            ' The rect size is treated as the outer form size, so the border and title bar (Size
            ' minus ClientSize) are subtracted. For example, a 400x300 rect on a 416x339 form with
            ' a 400x300 client area gives a client size of 384x261. An empty size leaves the
            ' client size unchanged.
            If Not .Size.IsEmpty Then clsFS.ClientSize = .Size - (Me.Size - Me.ClientSize)
        End With

    End Sub

    Public Property ArbToRun() As xCharts.mdlCommon.ArbToRun
        Get
            Return Me.m_ArbToRun
        End Get
        Set(ByVal Value As xCharts.mdlCommon.ArbToRun)

            Me.m_ArbToRun = Value
            ' Setting the property refreshes the displayed fields immediately.
            Me.PopulateForm()
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            With Me.m_ArbToRun
                .MaxDiff = Conv2Sng(xtbMaxDiff.Text)
                .MaxQty = Conv2Int(xtbMaxQty.Text)
                ' The tokens are read back from the labels that PopulateForm filled.
                .BSEToken = Conv2UInt(lblBSEToken.Text)
                .NSEToken = Conv2UInt(lblNSEToken.Text)
                .TkProf = Conv2Sng(xtbTkProf.Text)
                .BECost = Conv2Sng(xtbBECost.Text)
                .AtMkt = chkAtMkt.Checked
            End With
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' If any field fails to convert, the error is logged and the dialog stays open with no
            ' result set.
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PopulateForm()
        Try
            With Me.m_ArbToRun
                Me.lblBSEToken.Text = .BSEToken.ToString
                Me.lblNSEToken.Text = .NSEToken.ToString
                ' The symbol is looked up by NSE token first. An empty result falls back to the
                ' BSE token.
                Me.lblScrip.Text = g_objScripMaster.GetSymbol(.NSEToken, "L")
                If Me.lblScrip.Text = String.Empty Then
                    Me.lblScrip.Text = g_objScripMaster.GetSymbol(.BSEToken, "L")
                End If
                Me.xtbMaxDiff.Text = .MaxDiff.ToString("#0.00")
                Me.xtbMaxQty.Text = .MaxQty.ToString("#0")
                Me.xtbTkProf.Text = .TkProf.ToString("#0.00")
                Me.xtbBECost.Text = .BECost.ToString("#0.00")
                Me.chkAtMkt.Checked = .AtMkt
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
