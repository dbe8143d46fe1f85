' Sets up the main form by attaching two grid-settings objects, one to the message grid and one to
' the live-calls grid, each tagged with the current user's ID. The exit flag, message text and
' message code are simple properties over backing fields.
Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

    Private m_objGridSettings As New GridSettings.clsGridSettings
    Private m_objLiveCallsSettings As New GridSettings.clsGridSettings
    Private m_PrvSize As Integer = 0
    Private m_sSavedWS As String = String.Empty

    Public Sub New()
        InitializeComponent()
        ' This runs after InitializeComponent so that cfgConfMsgs and cmnuMsgs already exist when
        ' they are assigned.
        m_objGridSettings.ParentForm = Me
        m_objGridSettings.GridName = "ConfMsgs"
        m_objGridSettings.Grid = cfgConfMsgs
        m_objGridSettings.ContextMenuStrip = cmnuMsgs
        m_objGridSettings.UserId = mdlCommon1.gblVar.UserID
        m_objLiveCallsSettings.ParentForm = Me
        m_objLiveCallsSettings.GridName = "LiveCalls"
        m_objLiveCallsSettings.Grid = cfgLiveCalls
        m_objLiveCallsSettings.UserId = mdlCommon1.gblVar.UserID
        ' Only the live-calls settings object has its AfterFormLoad event routed into this form.
        AddHandler m_objLiveCallsSettings.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

    ''' <summary>
    ''' This property is write-only, so callers can set the exit flag but cannot read it back
    ''' through it.
    ''' </summary>
    Public WriteOnly Property ConfirmedExit() As Boolean
        Set(ByVal Value As Boolean)
            m_bExit = Value
        End Set
    End Property
    Public Property Msg() As String
        Get
            Msg = m_sMsg
        End Get
        Set(ByVal Value As String)
            m_sMsg = Value
        End Set
    End Property
    Public Property MsgCd() As GalneVex.Custom.MessageCodes
        Get
            MsgCd = m_MsgCd
        End Get
        Set(ByVal Value As GalneVex.Custom.MessageCodes)
            m_MsgCd = Value
        End Set
    End Property
End Class
