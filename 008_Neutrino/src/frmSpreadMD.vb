Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Market depth of a spread (near-month against far-month contract), as frmMarketDepth shows
''' it for one scrip: five best bids and offers, totals, last rate and the day's range.
''' </summary>
Public Class frmSpreadMD
    ''' <summary>
    ''' The near and far month tokens of this pair filter the incoming packets. They also decide the
    ''' RequestSpdMD call made on close.
    ''' </summary>
    Private m_stContDet As SpdContDetails
    ''' <summary>
    ''' Best bid, offer and last rate are written by both ProcessMW_F and ProcessBidOffer, so
    ''' whichever packet arrived last sets them.
    ''' </summary>
    Private m_sngBidRate, m_sngOffRate, m_sngLastRate As Single
    Private m_iBidQty, m_iOffQty As Int32

    ''' <summary>
    ''' These delegates let a feed-thread call be re-run on the UI thread through Invoke.
    ''' </summary>
    Private Delegate Function dgProcessMW(ByVal stMW As SpdMW) As Boolean
    Private Delegate Function dgProcessMD(ByVal stMD As SpdMD) As Boolean

    Private m_objGS As GridSettings.clsGridSettings
    ''' <summary>
    ''' These are the depth cells blanked on every depth packet: bid columns first, then offer
    ''' columns.
    ''' </summary>
    Private ReadOnly m_asCols() As String = {"BidOrd", "BidQty", "BidRate", "OffRate", "OffQty", "OffOrd"}

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Me.StartPosition = FormStartPosition.Manual
        Dim objFS As New FormSettings.clsFormSettings
        With objFS
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            .CloseOnEscapeKey = True
            If Not rect.Size.IsEmpty Then .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
        End With
        m_objGS = New GridSettings.clsGridSettings
        With m_objGS
            .ParentForm = Me
            .GridName = "SpreadMD"
            .Grid = cfgDepth
            .UserId = gblVar.UserID
        End With
    End Sub

    Public Property ContDet() As SpdContDetails
        Get
            Return m_stContDet
        End Get
        Set(ByVal value As SpdContDetails)
            m_stContDet = value
            ' Only the name is shown here. PopSSTB adds the market lot.
            lblContract.Text = value.Name
        End Set
    End Property

    Public ReadOnly Property BidRate() As Single
        Get
            Return m_sngBidRate
        End Get
    End Property
    Public ReadOnly Property BidQty() As Int32
        Get
            Return m_iBidQty
        End Get
    End Property
    Public ReadOnly Property OffRate() As Single
        Get
            Return m_sngOffRate
        End Get
    End Property
    Public ReadOnly Property OffQty() As Int32
        Get
            Return m_iOffQty
        End Get
    End Property
    Public ReadOnly Property LastRate() As Single
        Get
            Return m_sngLastRate
        End Get
    End Property

    Private Function IsMine(ByVal iToken1 As UInt32, ByVal iToken2 As UInt32) As Boolean
        ' Order matters: Token1 must be the near month and Token2 the far month, so a swapped pair
        ' does not match.
        Return iToken1 = m_stContDet.NrMonToken AndAlso iToken2 = m_stContDet.FrMonToken
    End Function

    ''' <summary>
    ''' Shows the chosen pair in the caption line.
    ''' </summary>
    Public Sub PopSSTB()
        Try
            lblContract.Text = m_stContDet.Name & "  (lot " & m_stContDet.MktLot & ")"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function ProcessMW_F(ByVal stMW As SpdMW) As Boolean
        Try
            ' Packets for other pairs are rejected before any UI-thread switch.
            If Not IsMine(stMW.Token1, stMW.Token2) Then Return False
            ' Invoke blocks the feed thread until the UI thread has finished, and its Boolean
            ' result is returned.
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessMW(AddressOf ProcessMW_F), stMW))
            m_sngLastRate = stMW.LastRate
            m_sngBidRate = stMW.BidRate : m_iBidQty = CInt(stMW.BidQty)
            m_sngOffRate = stMW.OffRate : m_iOffQty = CInt(stMW.OffQty)
            lblLast.Text = "Last " & stMW.LastRate.ToString("0.00") & "    Bid " & m_iBidQty & " @ " & m_sngBidRate.ToString("0.00") & _
                "    Offer " & m_iOffQty & " @ " & m_sngOffRate.ToString("0.00")
            lblOHLC.Text = "Open " & stMW.OpenRate.ToString("0.00") & "  High " & stMW.High.ToString("0.00") & _
                "  Low " & stMW.Low.ToString("0.00") & "  Prev. Close " & stMW.PClose.ToString("0.00")
            lblTotals.Text = "Total Bid Qty " & stMW.TBidQ & "    Total Offer Qty " & stMW.TOffQ
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Depth: Data holds the bids (OrdType Buy) and the offers (Sell), best first.
    ''' </summary>
    Public Function ProcessBidOffer(ByVal stMD As SpdMD) As Boolean
        Try
            If Not IsMine(stMD.Token1, stMD.Token2) Then Return False
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessMD(AddressOf ProcessBidOffer), stMD))
            Dim iBid, iOff As Integer
            ' All depth rows are cleared first, so levels missing from this packet do not keep the
            ' previous values.
            For r As Integer = cfgDepth.Rows.Fixed To cfgDepth.Rows.Count - 1
                For Each sCol As String In m_asCols
                    cfgDepth(r, sCol) = ""
                Next
            Next
            If Not stMD.Data Is Nothing Then
                For Each stDet As MDDetails In stMD.Data
                    ' Levels with zero or negative quantity are skipped and do not use up a row.
                    If stDet.Qty <= 0 Then Continue For
                    ' Bids and offers have separate counters and each fills rows from the top,
                    ' five at most. For example, 3 buys and 7 sells give 3 bid rows and 5 offer
                    ' rows, and the last 2 sells are dropped.
                    If stDet.OrdType = eOrderType.Buy AndAlso iBid < 5 Then
                        With cfgDepth.Rows(cfgDepth.Rows.Fixed + iBid)
                            .Item("BidOrd") = stDet.NoOfOrders.ToString
                            .Item("BidQty") = stDet.Qty.ToString
                            .Item("BidRate") = stDet.Price.ToString("0.00")
                        End With
                        ' The first kept level on each side becomes the best bid or offer exposed
                        ' by the properties.
                        If iBid = 0 Then m_sngBidRate = stDet.Price : m_iBidQty = stDet.Qty
                        iBid += 1
                    ElseIf stDet.OrdType = eOrderType.Sell AndAlso iOff < 5 Then
                        With cfgDepth.Rows(cfgDepth.Rows.Fixed + iOff)
                            .Item("OffRate") = stDet.Price.ToString("0.00")
                            .Item("OffQty") = stDet.Qty.ToString
                            .Item("OffOrd") = stDet.NoOfOrders.ToString
                        End With
                        If iOff = 0 Then m_sngOffRate = stDet.Price : m_iOffQty = stDet.Qty
                        iOff += 1
                    End If
                Next
            End If
            lblTotals.Text = "Total Bid Qty " & stMD.TBidQ & "    Total Offer Qty " & stMD.TOffQ
            Return True
        Catch ex As Exception
            ErrorLog(ex)
            Return False
        End Try
    End Function

    Private Sub frmSpreadMD_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Only a form that was given a contract (a nonzero near token) calls RequestSpdMD with
            ' False for its pair on close.
            If m_stContDet.NrMonToken <> 0 Then RequestSpdMD(m_stContDet.NrMonToken, m_stContDet.FrMonToken, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
