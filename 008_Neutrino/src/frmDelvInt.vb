Imports ClassLibrary
Imports ClientServer
Imports GalneVex.Custom

''' <summary>
''' Delivery intention for a currency-derivative position in its tender period: the quantity to
''' deliver (or take delivery of) and the delivery location go to the server and into the
''' delivery-intention book (clsDelvInt).
''' </summary>
Public Class frmDelvInt

    Private m_iToken As UInt32
    Private m_iQty As Int32
    Private m_BS As eOrderType
    ''' <summary>
    ''' Defaults to Place until the caller sets RequestType.
    ''' </summary>
    Private m_ReqType As eRequestType = eRequestType.Place

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        ' Manual start position lets the Location from rect take effect instead of the default
        ' placement.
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

    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal value As UInt32)
            m_iToken = value
            ' Only the token is stored. Segment, symbol, instrument, underlying and expiry are all
            ' looked up from the scrip master again at submit time.
            lblScrip.Text = g_objScripMaster.GetSymbol(value, "L")
        End Set
    End Property

    Public Property Qty() As Int32
        Get
            Return m_iQty
        End Get
        Set(ByVal value As Int32)
            m_iQty = value
            ' Only fills the box. btnSubmit_Click reads txtQty, so the quantity sent is whatever
            ' the box holds then, not m_iQty.
            txtQty.Text = value.ToString
        End Set
    End Property

    Public Property BS() As eOrderType
        Get
            Return m_BS
        End Get
        Set(ByVal value As eOrderType)
            m_BS = value
            ' Any value other than Buy is shown as the delivering (short) side.
            lblBS.Text = If(value = eOrderType.Buy, "Receive (long position)", "Deliver (short position)")
        End Set
    End Property

    Public Property DelvLoc() As String
        Get
            Return txtDelvLoc.Text
        End Get
        Set(ByVal value As String)
            ' Appending "" turns Nothing into an empty string before it reaches the text box.
            txtDelvLoc.Text = value & ""
        End Set
    End Property

    Public Property RequestType() As eRequestType
        Get
            Return m_ReqType
        End Get
        Set(ByVal value As eRequestType)
            m_ReqType = value
        End Set
    End Property

    Private Sub btnSubmit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubmit.Click
        Try
            Dim iQty As Integer = Conv2Int(txtQty.Text)
            Dim stDI As New DelvIntention
            With stDI
                .Seg = g_objScripMaster.GetSegment(m_iToken)
                .Token = m_iToken
                .Symbol = g_objScripMaster.GetSymbol(m_iToken, "L")
                .InstType = g_objScripMaster.InstType(m_iToken)
                .UnderlyingType = g_objScripMaster.GetUnderlyingType(m_iToken)
                ' The expiry comes from the master's "Expiry" column as an integer, not as a date.
                ._ExpiryDate = Conv2Int(g_objScripMaster.GetValue(m_iToken, "Expiry"))
                .ReqType = m_ReqType
                .OrdType = m_BS
                .DelvQty = iQty
                .DelvLoc = txtDelvLoc.Text
                .EntryTime = GetDate()
                ' A new intention starts with its last-modified time equal to its entry time.
                .LastModfTime = .EntryTime
                ' The global counter is advanced and the new value becomes this intention's local
                ' id. frmExerOrd draws from the same IncrLOI counter.
                gblVar.LocalOrderID = IncrLOI()
                .LocalDelvIntID = gblVar.LocalOrderID
                ' Client code "OWN" marks a proprietary (Pro) entry. Any other code is sent as
                ' Client.
                .ClientType = If(gblVar.ClCdForOrder = "OWN", eProCli.Pro, eProCli.Client)
                .ClientCode = gblVar.ClCdForOrder
                .OrderRequesterCode = gblVar.UserID
                .NNFField = GetNNFField(.Seg)
            End With
            ' The book is created on first use, for the logged-in user.
            If g_objDelvInt Is Nothing Then g_objDelvInt = New clsDelvInt(gblVar.UserID)
            ' The entry goes into the book before sending, so it is there whether or not
            ' SendMsg2RC succeeds.
            g_objDelvInt.Add(stDI)
            ' The structure is sent as raw bytes. The form closes only on a successful send and
            ' otherwise stays open with its values for another try.
            If SendMsg2RC(Struct2Bytes(stDI), MessageCodes.REQ_DELV_INTENTION) Then
                Me.Close()
            Else
                MsgBox("Failed to send the delivery intention", MsgBoxStyle.Exclamation, "Delivery Intention")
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
