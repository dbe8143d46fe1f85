' A dialog that shows one instrument's trades or net position for a client and sends a
' product-change request for it. Callers set the properties first, then call PopDet to fill the
' labels. The change button sends the stored fields, not the label text, to ReqProdChg. OrderType,
' isTrade and NoOfTrds only shape what is displayed. The constructor places the window at the
' caller's rectangle through the shared form-settings helper.
Option Strict Off
Option Explicit On

Imports FormSettings.clsFormSettings
Imports ClassLibrary
Public Class frmProdChg

    Private m_sClCd As String               'Client Code
    Private m_Token As UInt32
    Private m_ProdType As GalneVex.Custom.eProdType      'Specifies the Default Product Type NS, CS, BE etc
    Private m_OrdType As GalneVex.Custom.eOrderType      'Specifies the TransactionType like Buy, Sell
    Private m_isTrade As Boolean            'Specifies if its a Trade or a Net Position
    Private m_Qty As Integer                'Trade Qty or Net position
    Private m_NoOfTrds As Integer           'Number of Trades
    ''' <summary>
    ''' Holds the caller's array reference as is, and stays Nothing until TradeIDs is set.
    ''' </summary>
    Private m_aTrdIDs() As Integer          'Trade IDs

    Public Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        Call InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With New FormSettings.clsFormSettings()
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .CloseOnEscapeKey = True
            .Location = rect.Location
            ' An empty size keeps the designer's size, so only the location is applied.
            If (Not (rect.Size.IsEmpty)) Then
                ' rect.Size is the wanted outer size, so the border and caption size (Size minus
                ' ClientSize) is taken off it: 400x300 with 16x39 of chrome gives a 384x261 client
                ' area.
                .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            End If
            AddHandler .AfterFormLoad, AddressOf Me.AfterFormLoad
        End With
    End Sub

    Public Property ClientCode() As String
        Get
            Return m_sClCd
        End Get
        Set(ByVal Value As String)
            m_sClCd = Value
        End Set
    End Property

    Public Property Token() As UInt32
        Get
            Token = m_Token
        End Get
        Set(ByVal Value As UInt32)
            m_Token = Value
        End Set
    End Property

    Public Property ProdType() As GalneVex.Custom.eProdType
        Get
            Return m_ProdType
        End Get
        Set(ByVal Value As GalneVex.Custom.eProdType)
            m_ProdType = Value
        End Set
    End Property

    Public Property OrderType() As GalneVex.Custom.eOrderType
        Get
            Return m_OrdType
        End Get
        Set(ByVal Value As GalneVex.Custom.eOrderType)
            m_OrdType = Value
        End Set
    End Property

    Public Property isTrade() As Boolean
        Get
            Return m_isTrade
        End Get
        Set(ByVal Value As Boolean)
            m_isTrade = Value
        End Set
    End Property

    Public Property Qty() As Integer
        Get
            Return m_Qty
        End Get
        Set(ByVal Value As Integer)
            m_Qty = Value
        End Set
    End Property

    Public Property NoOfTrds() As Integer
        Get
            NoOfTrds = m_NoOfTrds
        End Get
        Set(ByVal Value As Integer)
            m_NoOfTrds = Value
        End Set
    End Property

    ''' <summary>
    ''' Get and Set pass the same array reference, so later changes by the caller show up in the
    ''' request.
    ''' </summary>
    Public Property TradeIDs() As Integer()
        Get
            Return m_aTrdIDs
        End Get
        Set(ByVal value As Integer())
            m_aTrdIDs = value
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' Escape also closes the form, through CloseOnEscapeKey set in the constructor.
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnProdChg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProdChg.Click
        Try
            'Send a Product Change Request
            Call ReqProdChg(m_sClCd, m_Token, m_ProdType, m_Qty, m_aTrdIDs)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmProdChg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AfterFormLoad()
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgPopDet()
    Public Sub PopDet()
        Try
            ' Invoke runs PopDet again on the UI thread and waits for it, so callers on any thread
            ' can refresh the labels.
            If Me.InvokeRequired Then
                Dim d As New dgPopDet(AddressOf PopDet)
                Me.Invoke(d)
            Else
                lblExch.Text = g_objScripMaster.GetSegment(m_Token).ToString
                lblSymbol.Text = g_objScripMaster.GetSymbol(m_Token, "L")
                lblProdType.Text = m_ProdType.ToString
                lblBS.Text = m_OrdType.ToString

                If m_isTrade Then
                    ' In trade mode Qty is shown unscaled.
                    lblTrdPosn.Text = CStr(m_NoOfTrds) + " Trades totalling " + CStr(m_Qty) + " shares"
                Else
                    ' A position quantity is scaled by the market lot, and Math.Max makes a lot of
                    ' 0 count as 1: Qty 3 with lot 50 shows 150 shares, and with lot 0 it shows 3.
                    lblTrdPosn.Text = "Net Position of " + CStr(m_Qty * Math.Max(1, g_objScripMaster.GetMarketLot(m_Token))) + " shares"
                End If

                ' Product types other than these two leave the button with its designer text.
                If m_ProdType = GalneVex.Custom.eProdType.INTRADAY Then
                    btnProdChg.Text = "Change to Delivery Product"
                ElseIf m_ProdType = GalneVex.Custom.eProdType.DELIVERY Then
                    btnProdChg.Text = "Change to Intraday Product"
                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
End Class
