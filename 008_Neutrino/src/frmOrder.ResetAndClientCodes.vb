' Order-entry form members that give time-in-force choices per exchange segment, reset the pending
' order packet to its defaults, and refresh client-code, autocomplete and warehouse lists. Each
' public update method can be called from a non-UI thread. If so, it calls itself again on the UI
' thread through a matching delegate before it touches any control. DisablePnlScripSelect swaps
' each visible combo box on the scrip panel for a read-only text box named by the combo's Tag.
Imports GalneVex
Imports GalneVex.Custom
Imports ClassLibrary

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

    Private Function GetAllTIF(ByVal Seg As ExchSegment) As clsValDescPair()
        Try

            ' Both currency segments get only Day and IOC.
            Select Case Seg
                Case ExchSegment.BSECurr
                    Return New clsValDescPair() {New clsValDescPair(eTimeInForce.Day, "Day"), New clsValDescPair(eTimeInForce.IOC, "IOC")}
                Case ExchSegment.NSECurr
                    Return New clsValDescPair() {New clsValDescPair(eTimeInForce.Day, "Day"), New clsValDescPair(eTimeInForce.IOC, "IOC")}
            End Select

            ' for NSEFO no GTC/GTD
            If (Seg = ExchSegment.NSEFO) Then
                ' NSEFO gets Day, IOC and EOD.
                Return New clsValDescPair() {New clsValDescPair(eTimeInForce.Day, "Day"), _
                    New clsValDescPair(eTimeInForce.IOC, "IOC"), New clsValDescPair(eTimeInForce.EOD, "EOD")}
            End If

            ' Any other segment gets Day, GTC, IOC and GTD.
            Return New clsValDescPair() {New clsValDescPair(eTimeInForce.Day, "Day"), _
                New clsValDescPair(eTimeInForce.GTC, "GTC"), New clsValDescPair(eTimeInForce.IOC, "IOC"), _
                New clsValDescPair(eTimeInForce.GTD, "GTD")}

        Catch ex As Exception
            ErrorLog(ex)
        End Try

        ' Reached only after an exception, so callers get an empty list rather than Nothing.
        Return New clsValDescPair() {}
    End Function

#Region "Reset Variables"
    Public Sub ResetOrdPkt()
        Try
            ' Every field goes back to zero, False or empty, except TimeInForce, which goes back
            ' to Day, and ProdType, which goes back to None.
            m_OrderPacket.ReqType = 0
            m_OrderPacket.OrderQty = 0
            m_OrderPacket.OrderPrice = 0
            m_OrderPacket.AtMarket = False
            m_OrderPacket.StopLoss = False
            m_OrderPacket.SLTriggered = False
            m_OrderPacket.TriggerPrice = 0
            m_OrderPacket.DiscQty = 0
            m_OrderPacket.IOC = False
            m_OrderPacket.TimeInForce = eTimeInForce.Day
            m_OrderPacket.ProdType = eProdType.None
            m_OrderPacket.SquareOff = False
            m_OrderPacket.LocalOrderID = 0
            m_OrderPacket._LocalOrderTime = 0
            m_OrderPacket.LocalStratID = 0
            m_OrderPacket.ExchOrderTime = 0
            m_OrderPacket.ExchTradeTime = 0
            m_OrderPacket.AfterHours = False
            m_OrderPacket.TradeToTrade = False
            m_OrderPacket.OldOrderNumber = 0
            m_OrderPacket.OldIMOrdNo = System.String.Empty
            m_OrderPacket.OldOrderVolume = 0
            m_OrderPacket.OldTradedQty = 0
            m_OrderPacket.OldBrokerOrderID = 0
            m_OrderPacket.PrepForExch = False
            m_OrderPacket.Exercise = False
            m_OrderPacket.ValidityDate = secs2dt(0)
            ' Form-level request state is cleared as well, so the next order starts fresh.
            RequestType = 0
            MaxOrdQty = 0
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    Private Delegate Sub dgOnClientCodeChanged()
    Public Sub OnClientCodeChanged()

        If Me.InvokeRequired Then

            Dim d As New dgOnClientCodeChanged(AddressOf OnClientCodeChanged)
            Me.Invoke(d)

        Else

            ' Only brokers and dealers copy the global client code into the code used for orders.
            ' For other client types the text box is left as it is.
            If (gblVar.ClientType = ClientType.Broker) OrElse (gblVar.ClientType = ClientType.Dealer) Then
                gblVar.ClCdForOrder = gblVar.ClientCode
                txtClientCode.Text = gblVar.ClCdForOrder.Trim
            End If

        End If

    End Sub

    Private Delegate Sub dgUpdateClCdColl(ByVal acsClCds() As clsValDescPair)

    Public Sub UpdateClCdColl(ByVal acsClCds() As clsValDescPair)
        Try

            If Me.InvokeRequired Then
                Dim d As New dgUpdateClCdColl(AddressOf UpdateClCdColl)
                Me.Invoke(d, New Object() {acsClCds})
            Else
                ' In ODIN-style entry nothing is updated: neither the stored list nor the
                ' autocomplete.
                If Not gBrokerRights.OrderEntryODINStyle Then
                    m_acsClientCodes = acsClCds

                    ' The autocomplete list comes from the global g_acsAllClientCodes, not from
                    ' the array passed in. Upper bound Count - 1 sizes the array exactly; for
                    ' example, Count 3 gives indices 0 to 2, and Count 0 gives an empty array.
                    Dim strAutocomplete(g_acsAllClientCodes.Count - 1) As String
                    g_acsAllClientCodes.CopyTo(strAutocomplete, 0)
                    Dim csAutocomplete As New AutoCompleteStringCollection()
                    csAutocomplete.AddRange(strAutocomplete)

                    txtClientCode.AutoCompleteCustomSource = csAutocomplete
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgPopWRHSLoc(ByVal aWrHsCd() As String)
    Public Sub PopWRHSLoc(ByVal aWrHsCd() As String)
        Try

            If Me.InvokeRequired Then

                Dim d As New dgPopWRHSLoc(AddressOf PopWRHSLoc)
                Me.Invoke(d, New Object() {aWrHsCd})

            Else
                ' Clearing first means the new codes replace the list instead of adding to it.
                cboWrHsLoc.Items.Clear()
                cboWrHsLoc.Items.AddRange(aWrHsCd)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Function dgPopulateControls() As Boolean

#Region " Disable pnlScripSelect "

    Private Sub DisablePnlScripSelect()
        Try
            Dim ctl As Control
            ' Only combo boxes are handled; other controls on the panel are untouched.
            For Each ctl In pnlScripSelect.Controls

                If TypeOf ctl Is ComboBox Then

                    Dim objComboBox As ComboBox = ctl
                    objComboBox.SendToBack()

                    If objComboBox.Visible Then
                        ' The combo's Tag must hold the name of its paired text box. A missing Tag
                        ' or name makes this fail, and the error is logged.
                        Dim objTextBox As TextBox = pnlScripSelect.Controls(objComboBox.Tag.ToString)
                        objTextBox.Visible = True
                        objTextBox.BringToFront()

                        objTextBox.Enabled = True
                        ' The box stays enabled but read-only, with white and black colours, so it
                        ' reads normally but cannot be edited.
                        objTextBox.ReadOnly = True
                        objTextBox.BackColor = Color.White
                        objTextBox.ForeColor = Color.Black
                    End If
                End If
            Next ctl

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class
