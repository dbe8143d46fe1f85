' Shows a query window where the user picks a report (order book, trade book or net position), an
' exchange segment, a client, an intraday filter and a product type, then requests that report.
' The constructor hands placement, size and close-on-Escape behaviour to a settings object, and
' applies a dark palette when the colour scheme is black. Load fills every combo box and selects
' its first item. The Fetch click then reads each selection and passes the values to ReqQryBooks.
Imports ClassLibrary
Imports FormSettings
Imports GalneVex

Public Class frmQryBooks
    ' For storing the form settings
    Private m_objFS As New clsFormSettings

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Me.StartPosition = FormStartPosition.Manual
        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        m_objFS.CloseOnEscapeKey = True
        AddHandler m_objFS.AfterFormLoad, AddressOf AfterFormLoad
        If rect.Size.IsEmpty = False Then
            ' rect gives the outer window size, so the border and caption overhead is subtracted
            ' from it. For example, rect 400x300 with Size 416x339 and ClientSize 400x300 gives a
            ' client area of 384x261.
            m_objFS.ClientSize = Drawing.Size.Subtract(rect.Size, (Drawing.Size.Subtract(Me.Size, Me.ClientSize)))
        End If
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
    End Sub

    Private Sub btnFetch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFetch.Click
        Try
            ' If any combo has no selection, SelectedItem is Nothing and reading Value throws. The
            ' catch logs the exception and no request is sent.
            Dim eRepType As Custom.eRepType = CInt(CType(cmbBooks.SelectedItem, clsValDescPair).Value)
            Dim eSegment As Custom.ExchSegment = CInt(CType(cmbSeg.SelectedItem, clsValDescPair).Value)
            Dim strClientCode As String
            ' The client combo accepts typed text, so when no list item is selected the code is
            ' taken from Text as entered.
            If cmbClient.SelectedIndex <> -1 Then
                strClientCode = Conv2Str(CType(cmbClient.SelectedItem, clsValDescPair).Value)
            Else
                strClientCode = cmbClient.Text
            End If
            Dim strIntra As String = Conv2Str(CType(cmbIntra.SelectedItem, clsValDescPair).Value)
            ' Only the Intraday entry (value 1) sets the flag; ALL (0) and Expiry (2) both give
            ' False.
            Dim bIntra As Boolean = strIntra = "1"
            Dim eProdType As Custom.eProdType = CShort(CType(cmbProd.SelectedItem, clsValDescPair).Value)
            ReqQryBooks(eRepType, eSegment, strClientCode, bIntra, eProdType)
        Catch ex As System.Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmQryBooks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            PopulateControls()
        Catch ex As System.Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AfterFormLoad()

    End Sub

    Private Sub PopulateControls()
        Try
            With cmbBooks.Items
                .AddRange(New clsValDescPair() { _
                New clsValDescPair(eRepType.eOrdBook, "Order Book"), _
                New clsValDescPair(eRepType.eTradeBook, "Trade Book"), _
                New clsValDescPair(eRepType.eNetPos, "Net Position")})
            End With

            ' Each value from 0 to 17 is tried as a segment. It is listed only where gblVar(0,
            ' segment) is true, and it is labelled by its enum name.
            For value As Integer = 0 To 17
                Dim eSegment As Custom.ExchSegment = CType(value, Custom.ExchSegment)
                If gblVar(0, eSegment) Then
                    cmbSeg.Items.Add(New clsValDescPair(eSegment, eSegment.ToString))
                End If
            Next

            cmbClient.Items.AddRange(g_acsClientCodes)

            With cmbIntra.Items
                .AddRange(New clsValDescPair() {New clsValDescPair(0, "ALL"), _
                                     New clsValDescPair(1, "Intraday"), _
                                     New clsValDescPair(2, "Expiry")})
            End With

            With cmbProd.Items
                .AddRange(New clsValDescPair() {New clsValDescPair(Custom.eProdType.IntraDay, "Intraday"), _
                                     New clsValDescPair(Custom.eProdType.Delivery, "Delivery")})
            End With

            'Select Default
            If cmbBooks.Items.Count > 0 Then cmbBooks.SelectedIndex = 0
            ' Each non-empty list defaults to its first entry, so Fetch finds a selection to read.
            If cmbSeg.Items.Count > 0 Then cmbSeg.SelectedIndex = 0
            If cmbClient.Items.Count > 0 Then cmbClient.SelectedIndex = 0
            If cmbIntra.Items.Count > 0 Then cmbIntra.SelectedIndex = 0
            If cmbProd.Items.Count > 0 Then cmbProd.SelectedIndex = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
