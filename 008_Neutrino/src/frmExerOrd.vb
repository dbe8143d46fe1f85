Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Exercise of a long option position expiring today: the number of lots to exercise goes to the
''' server as an order marked Exercise and is kept in the exercise book (g_objExerciseBook).
''' Opened from the net position (new request) or the exercise book (modify or cancel).
''' </summary>
Public Class frmExerOrd

    Private m_stOrdPkt As OrderPacket
    ''' <summary>
    ''' True once an existing request has been assigned through OrderPacket. Token uses it to decide
    ''' whether to reset the lots, and Send uses it to decide whether to reuse that packet.
    ''' </summary>
    Private m_bPktSet As Boolean
    Private m_iToken As UInt32
    Private m_ReqType As eRequestType = eRequestType.Place

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        ' Manual start position lets the Location from rect take effect.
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
    End Sub

    ''' <summary>
    ''' An existing exercise request (from the exercise book), to be modified or cancelled.
    ''' </summary>
    Public Property OrderPacket() As OrderPacket
        Get
            Return m_stOrdPkt
        End Get
        Set(ByVal value As OrderPacket)
            m_stOrdPkt = value
            m_bPktSet = True
            ' A stored quantity of 0 or less is shown as 1 lot.
            txtLots.Text = Math.Max(value.OrderQty, 1).ToString
        End Set
    End Property

    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInt32)
            ' Choosing a different contract resets the lots to 1 unless a packet was assigned. The
            ' packet's lots therefore survive whether Token is set before or after OrderPacket.
            If value <> m_iToken AndAlso Not m_bPktSet Then txtLots.Text = "1"
            m_iToken = value
            lblScrip.Text = g_objScripMaster.GetSymbol(value, "L")
            lblLot.Text = "Lot size " & g_objScripMaster.GetMarketLot(value)
        End Set
    End Property

    ''' <summary>
    ''' Place for a new exercise; Modify changes the lots of one sent earlier.
    ''' </summary>
    Public Property RequestType() As eRequestType
        Get
            Return m_ReqType
        End Get
        Set(ByVal value As eRequestType)
            m_ReqType = value
            ' Cancel is offered only for a request that already exists (any type but Place).
            btnCancelReq.Visible = (value <> eRequestType.Place)
            btnSubmit.Text = If(value = eRequestType.Place, "Exercise", "Modify")
        End Set
    End Property

    Private Sub btnSubmit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubmit.Click
        Try
            Send(m_ReqType)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnCancelReq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelReq.Click
        Try
            ' Cancel goes through the same Send path, carrying the lots currently in the box.
            If MsgBox("Cancel this exercise request?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then Send(eRequestType.Cancel)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub Send(ByVal ReqType As eRequestType)
        Try
            Dim iLots As Integer = Conv2Int(txtLots.Text)
            ' Non-numeric or non-positive text is rejected before anything is built or recorded.
            If iLots <= 0 Then
                MsgBox("Enter the number of lots to exercise", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If Not gblVar.RCConnected Then
                MsgBox("Interactive Server is not connected. Please reconnect before placing order")
                Exit Sub
            End If
            Dim stPkt As OrderPacket
            ' A fresh packet is built for Place, and also for Modify or Cancel when no packet was
            ' assigned. Otherwise the assigned packet is the base.
            If ReqType = eRequestType.Place OrElse Not m_bPktSet Then
                ' Exercise is sent as a Sell with 0 passed as the last argument to PopOrdPkt.
                stPkt = PopOrdPkt(m_iToken, g_objScripMaster.GetSegment(m_iToken), eOrderType.Sell, 0)
                stPkt.SquareOff = False
                stPkt.Symbol = g_objScripMaster.GetSymbol(m_iToken)
            Else
                stPkt = m_stOrdPkt
            End If
            stPkt.ReqType = ReqType
            stPkt.Exercise = True
            ' OrderQty carries the number of lots entered, not a share count.
            stPkt.OrderQty = iLots
            stPkt.OrderPlacedBy = gblVar.UserID
            ' Every send, including modify and cancel, takes a new local id from the shared
            ' counter.
            gblVar.LocalOrderID = IncrLOI()
            stPkt.LocalOrderID = gblVar.LocalOrderID
            ' The packet is booked before sending, so the book holds it even if the send fails.
            g_objExerciseBook.Add(stPkt)
            ' Closes only when the request was sent. Otherwise the user is told and can retry.
            If RequestPlaceOrder(OrdPkt2OER(stPkt)) Then
                Me.Close()
            Else
                MsgBox("Failed to send the exercise request", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
