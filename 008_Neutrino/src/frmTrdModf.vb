Imports ClassLibrary
Imports GalneVex.Custom

''' <summary>
''' Moves a trade to another client code (trade modification). The trade book fills the packet
''' and the trade's details; the user picks the new client and the request goes to the server.
''' DispMsg shows the server's answer.
''' </summary>
Public Class frmTrdModf

    ''' <summary>
    ''' Each Modify request starts from this packet, so the trade book sets it through TrdModfPkt
    ''' before Modify is used.
    ''' </summary>
    Private m_stTrdModf As TrdModf
    Private m_OldProCli As eProCli
    Private m_sOldClientCode As String = String.Empty
    ''' <summary>
    ''' Kept only so it can be copied into the request's _LastModfTime.
    ''' </summary>
    Private m_iLastModfTime As Int32
    Private m_BuySell As eOrderType
    Private m_iQty As Int32
    Private m_iToken As UInt32

    ''' <summary>
    ''' These signatures are used with Invoke. A call that arrives off the UI thread runs the same
    ''' method again on the form's thread.
    ''' </summary>
    Private Delegate Sub dgDispMsg(ByVal sMsg As String, ByVal bSuccess As Boolean)
    Private Delegate Sub dgUpdateClCdColl(ByVal acsClCds As clsValDescPair())
    Private Delegate Sub dgNoArgs()

    ''' <summary>
    ''' The outer window takes rect's size. The border and title-bar thickness (Size minus
    ''' ClientSize) is subtracted before ClientSize is set. For example, rect 400x300 with a 416x339
    ''' window around a 400x300 client area gives ClientSize 384x261, so the whole window ends up
    ''' 400x300. An empty size keeps the designed size.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        ' Manual placement makes the form open at the Location given below instead of a position
        ' Windows chooses.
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
        ' Fills the client combo when the form is created. Later lists replace it through
        ' UpdateClCdColl.
        UpdateClCdColl(g_acsClientCodes)
    End Sub

    Public Property TrdModfPkt() As TrdModf
        Get
            Return m_stTrdModf
        End Get
        Set(ByVal value As TrdModf)
            m_stTrdModf = value
            lblExchIDs.Text = "Exch Order ID " & value.ExchOrdID & "    Trade ID " & value.ExchTradeID
            lblMsg.Text = ""
            ' A new packet allows another Modify, even after an earlier success left the button
            ' disabled.
            btnModify.Enabled = True
        End Set
    End Property

    Public Property OldProCli() As eProCli
        Get
            Return m_OldProCli
        End Get
        Set(ByVal value As eProCli)
            m_OldProCli = value
        End Set
    End Property

    Public Property OldClientCode() As String
        Get
            Return m_sOldClientCode
        End Get
        Set(ByVal value As String)
            ' Appending "" turns Nothing into an empty string, so the field and label never hold
            ' Nothing.
            m_sOldClientCode = value & ""
            lblOldClCd.Text = m_sOldClientCode
        End Set
    End Property

    Public Property LastModfTime() As Int32
        Get
            Return m_iLastModfTime
        End Get
        Set(ByVal value As Int32)
            m_iLastModfTime = value
        End Set
    End Property

    Public Property BuySell() As eOrderType
        Get
            Return m_BuySell
        End Get
        Set(ByVal value As eOrderType)
            m_BuySell = value
            lblBuySell.Text = value.ToString
        End Set
    End Property

    Public Property Qty() As Int32
        Get
            Return m_iQty
        End Get
        Set(ByVal value As Int32)
            m_iQty = value
            lblQty.Text = value.ToString
        End Set
    End Property

    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInt32)
            m_iToken = value
            ' The label shows the scrip's symbol, looked up by token in the scrip master.
            lblScrip.Text = g_objScripMaster.GetSymbol(value, "L")
        End Set
    End Property

    Public Sub UpdateClCdColl(ByVal acsClCds As clsValDescPair())
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdateClCdColl(AddressOf UpdateClCdColl), New Object() {acsClCds})
                Exit Sub
            End If
            ' The list is rebuilt, not merged. Proprietary users get the OWN entry first. A
            ' Nothing list leaves only that entry, or an empty combo for other users.
            cmbNewClCd.Items.Clear()
            If gblVar.ClientType = ClientTypes.Proprietary Then cmbNewClCd.Items.Add(New clsValDescPair("OWN", "OWN|Proprietary"))
            If acsClCds IsNot Nothing Then cmbNewClCd.Items.AddRange(acsClCds)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Another window changed the global client: preselect it as the new code.
    ''' </summary>
    Public Sub OnClientCodeChanged()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgNoArgs(AddressOf OnClientCodeChanged))
                Exit Sub
            End If
            ' Selects an item whose text starts with the trimmed global code, ignoring case. If
            ' nothing matches, the current selection stays.
            Dim iPos As Integer = cmbNewClCd.FindString(gblVar.ClientCode.Trim, 0)
            If iPos <> -1 Then cmbNewClCd.SelectedIndex = iPos
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function NewClientCode() As String
        ' Typed text is used when no item is selected. It is trimmed and upper-cased, so typing
        ' "own " also gives "OWN".
        If cmbNewClCd.SelectedItem Is Nothing Then Return cmbNewClCd.Text.Trim.ToUpper
        ' A listed pair yields its Value rather than its description, for example "OWN" for the
        ' proprietary entry.
        If TypeOf cmbNewClCd.SelectedItem Is clsValDescPair Then Return DirectCast(cmbNewClCd.SelectedItem, clsValDescPair).Value.ToString
        Return cmbNewClCd.SelectedItem.ToString
    End Function

    Private Sub btnModify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnModify.Click
        Try
            Dim sNew As String = NewClientCode()
            If sNew.Length = 0 Then
                MsgBox("Select the client code to move the trade to", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' The packet's own fields are kept. Only the fields assigned below are overwritten
            ' before the request goes out.
            Dim stReq As TrdModf = m_stTrdModf
            stReq.ReqType = eRequestType.Modify
            stReq.OldClientType = m_OldProCli
            stReq.OldClientCode = m_sOldClientCode
            stReq.NewClientCode = sNew
            ' Only "OWN" marks the new side as proprietary. Any other code is sent as a client
            ' code.
            stReq.NewClientType = If(sNew = "OWN", eProCli.Pro, eProCli.Client)
            stReq._LastModfTime = m_iLastModfTime
            stReq.OrdType = m_BuySell
            stReq.Token = m_iToken
            stReq.OrderRequesterCode = gblVar.UserID
            stReq.TradePlacedBy = gblVar.UserID
            stReq.TradePlacedFor = sNew
            RequestTrdModf(stReq)
            ' Modify stays disabled until DispMsg reports a rejection or a new packet is set, so
            ' only one request is outstanding per answer.
            btnModify.Enabled = False
            lblMsg.ForeColor = Me.ForeColor
            lblMsg.Text = "Trade modification sent"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The server's answer: green on success, red on rejection (which allows another try).
    ''' </summary>
    Public Sub DispMsg(ByVal sMsg As String, ByVal bSuccess As Boolean)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgDispMsg(AddressOf DispMsg), sMsg, bSuccess)
                Exit Sub
            End If
            lblMsg.ForeColor = If(bSuccess, Color.DarkGreen, Color.Red)
            lblMsg.Text = sMsg
            ' A success keeps Modify disabled. A rejection enables it again.
            btnModify.Enabled = Not bSuccess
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
