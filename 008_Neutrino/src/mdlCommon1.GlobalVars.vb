Imports GalneVex.Custom

Partial Public Module mdlCommon1

    ''' <summary>
    ''' Rows of the segment table in GlobalVars: Market is what the user may view, Trade what the
    ''' user may trade.
    ''' </summary>
    Public Enum Mode As Integer
        Market = 0
        Trade = 1
    End Enum

    Public Enum UserCategory As Integer
        Client = 0
        Dealer = 1
    End Enum

    ''' <summary>
    ''' Exchange rights asked for through GlobalVars.CheckPermission, each with the segment it is for.
    ''' </summary>
    Public Const eNSE_ALLOW As Integer = 10001
    Public Const eBSE_ALLOW As Integer = 10002
    Public Const eMCX_ALLOW As Integer = 10003
    Public Const eNFX_ALLOW As Integer = 10004
    Public Const eBSX_ALLOW As Integer = 10005
    Public Const eNDX_ALLOW As Integer = 10006
    Public Const eNCX_ALLOW As Integer = 10007
    Public Const eNSX_ALLOW As Integer = 10008
    Public Const eUCX_ALLOW As Integer = 10009
    Public Const SAUDI_ALLOW As Integer = 10010

    ''' <summary>
    ''' The session: who is logged in, where the servers are, which segments may be viewed or
    ''' traded and the state of the books. One instance, gblVar, lives from Sub Main to exit; the
    ''' login form fills it from ClientLoginResponse and ApplicationClose/OnLogout clear it.
    ''' </summary>
    Public Class GlobalVars

        Public Const cMAXSEGMENTS As Integer = 32

        Public Enum eClientType As Integer
            BranchOffice = ClientLoginType.Branch
            DealingUser = ClientLoginType.Proprietary
        End Enum

        Public UserID As String = String.Empty
        Public Password As String = String.Empty
        Public ClientCode As String = String.Empty
        Public ClientName As String = String.Empty
        Public PANNo As String = String.Empty
        Public ClCdForOrder As String = String.Empty
        Public ClCdInOrdBk As String = String.Empty
        Public ClientType As Integer = -1

        Public MachineID As String = String.Empty
        Public HDDSrNo As String = String.Empty
        Public MACAddress As String = String.Empty
        Public LocalIP As String = String.Empty
        Public PublicIP As String = String.Empty
        Public ConnType As eConnType
        Public VersionNo As String = String.Empty
        Public UpdateNo As Integer

        Public Auth_IP As String = String.Empty
        Public RCH_IP As String = String.Empty
        Public BCH_IP As String = String.Empty
        Public IntPort As Integer
        Public BCastPort As Integer

        Public UserInfo(17) As UserInfoDet
        Public MaxMWScrips As Integer = 5
        Public MgnAvlbl As Double
        Public LocalOrderID As UInt16

        Public AppLoginStatus As Boolean
        Public AppClosing As Boolean
        Public ForgotPwd As Boolean
        Public ObtainingMachID As Boolean
        Public RCConnected As Boolean
        Public BCConnected As Boolean
        Public ReConnectRC As Boolean
        Public ReConnectBC As Boolean

        Public isDART As Boolean
        Public isTMDefined As Boolean
        Public isTM As Boolean
        Public isIDBound As Boolean
        Public AdvCharting As Boolean
        Public AdvTerminal As Boolean
        Public RunAlgo As Boolean
        Public ATSMode As Boolean
        Public MktMkg As Boolean
        Public SQLite As Boolean
        Public bUseCyberCharts As Boolean
        Public CyberChartsUsrNm As String = String.Empty
        Public CyberChartsPwd As String = String.Empty

        Public BooksDownloading As Boolean
        Public BoDInProcess As Boolean
        Public PopBoDnTrdBk As Boolean
        Public OrdBkDwnlded As Boolean
        Public TrdBkDwnlded As Boolean
        Public SpdOrdBkDwnlded As Boolean
        Public MTMMsgShown As Boolean

        Public AllowNSECash As Boolean
        Public AllowBSECash As Boolean
        Public AllowNSEFO As Boolean
        Public AllowBSEFO As Boolean
        Public AllowMCXFO As Boolean
        Public AllowMCXCDS As Boolean
        Public AllowNCDEXFO As Boolean
        Public AllowNCDEXCDS As Boolean
        Public AllowICEX As Boolean
        Public AllowCMNSLM As Boolean
        Public AllowCMBSLM As Boolean

        Public PermitCASH As Boolean
        Public PermitEquity As Boolean
        Public PermitFNO As Boolean
        Public PermitCurr As Boolean
        Public PermitComm As Boolean

        ''' <summary>Tokens waiting for the broadcast link (market watch, pivot watch, events).</summary>
        Public Tokens4BCastReq() As UInt32 = New UInt32() {}
        Public Tokens4PWReq() As UInt32 = New UInt32() {}
        Public Tokens4EventsReq() As UInt32 = New UInt32() {}

        Public ActvMWWnd As Form

        Private m_iSeg4Viewing As UInt32
        Private m_iSeg4Trading As UInt32
        ' One row per Mode and per clsNeutrinoVariables.ONLINE_* index, one column per segment.
        Private m_abOnline(clsNeutrinoVariables.ONLINE_MAX_INDEX, cMAXSEGMENTS - 1) As Boolean

        ''' <summary>Bit n set: segment n may be viewed. Setting it refills every online flag.</summary>
        Public Property Seg4Viewing() As UInt32
            Get
                Return m_iSeg4Viewing
            End Get
            Set(ByVal value As UInt32)
                m_iSeg4Viewing = value
                FillOnlineFlags()
            End Set
        End Property

        Public ReadOnly Property Seg4Viewing(ByVal iSeg As Integer) As Boolean
            Get
                Return IsBitSet(m_iSeg4Viewing, iSeg)
            End Get
        End Property

        ''' <summary>Bit n set: segment n may be traded.</summary>
        Public Property Seg4Trading() As UInt32
            Get
                Return m_iSeg4Trading
            End Get
            Set(ByVal value As UInt32)
                m_iSeg4Trading = value
                FillOnlineFlags()
            End Set
        End Property

        Public ReadOnly Property Seg4Trading(ByVal iSeg As Integer) As Boolean
            Get
                Return IsBitSet(m_iSeg4Trading, iSeg)
            End Get
        End Property

        ''' <summary>
        ''' gblVar(row, segment): row Mode.Market/Mode.Trade, or a clsNeutrinoVariables.ONLINE_*
        ''' index (a kind of product, online where its segment may be viewed). Out of range reads
        ''' False.
        ''' </summary>
        Default Public Property Item(ByVal iIndex As Integer, ByVal iSeg As Integer) As Boolean
            Get
                If iIndex < 0 OrElse iIndex > clsNeutrinoVariables.ONLINE_MAX_INDEX Then Return False
                If iSeg < 0 OrElse iSeg >= cMAXSEGMENTS Then Return False
                Return m_abOnline(iIndex, iSeg)
            End Get
            Set(ByVal value As Boolean)
                If iIndex < 0 OrElse iIndex > clsNeutrinoVariables.ONLINE_MAX_INDEX Then Exit Property
                If iSeg < 0 OrElse iSeg >= cMAXSEGMENTS Then Exit Property
                m_abOnline(iIndex, iSeg) = value
            End Set
        End Property

        Public Function ExchAllowed(ByVal iIndex As Integer, ByVal iSeg As Integer) As Boolean
            Return Item(iIndex, iSeg)
        End Function

        Public Function IsSegPermited(ByVal iIndex As Integer, ByVal iSeg As Integer) As Boolean
            Return Item(iIndex, iSeg)
        End Function

        Public Function IsSegmentOpen(ByVal iIndex As Integer, ByVal iSeg As Integer) As Boolean
            Return Item(iIndex, iSeg)
        End Function

        Public Function GetEnableSegment(ByVal iSeg As Integer) As Boolean
            Return Item(Mode.Market, iSeg)
        End Function

        ''' <summary>A dealer works on the segments he may trade; a client on those he may view.</summary>
        Public Function Segments(ByVal Category As UserCategory, ByVal iSeg As Integer) As Boolean
            If Category = UserCategory.Dealer Then Return Item(Mode.Trade, iSeg)
            Return Item(Mode.Market, iSeg)
        End Function

        ''' <summary>The exchange right iPermission holds on iSeg when that segment may be viewed.</summary>
        Public Function CheckPermission(ByVal iPermission As Integer, ByVal iSeg As Integer) As Boolean
            Return iPermission > 0 AndAlso Item(Mode.Market, iSeg)
        End Function

        Private Shared Function IsBitSet(ByVal iMask As UInt32, ByVal iBit As Integer) As Boolean
            If iBit < 0 OrElse iBit >= cMAXSEGMENTS Then Return False
            Return (iMask And (1UI << iBit)) <> 0
        End Function

        Private Sub FillOnlineFlags()
            For iSeg As Integer = 0 To cMAXSEGMENTS - 1
                Dim bView As Boolean = IsBitSet(m_iSeg4Viewing, iSeg)
                For iIndex As Integer = 0 To clsNeutrinoVariables.ONLINE_MAX_INDEX
                    m_abOnline(iIndex, iSeg) = bView
                Next
                m_abOnline(Mode.Trade, iSeg) = IsBitSet(m_iSeg4Trading, iSeg)
            Next
            ' The windows' segment lists and menus ask these flags which segments the user may see.
            AllowNSECash = IsBitSet(m_iSeg4Viewing, ExchSegment.NSECash) : AllowBSECash = IsBitSet(m_iSeg4Viewing, ExchSegment.BSECash)
            AllowNSEFO = IsBitSet(m_iSeg4Viewing, ExchSegment.NSEFO) : AllowBSEFO = IsBitSet(m_iSeg4Viewing, ExchSegment.BSEFO)
            AllowMCXFO = IsBitSet(m_iSeg4Viewing, ExchSegment.MCXComm) : AllowNCDEXFO = IsBitSet(m_iSeg4Viewing, ExchSegment.NCDEXComm)
            AllowICEX = IsBitSet(m_iSeg4Viewing, ExchSegment.ICEXComm)
            AllowCMNSLM = IsBitSet(m_iSeg4Viewing, ExchSegment.NSESLB) : AllowCMBSLM = IsBitSet(m_iSeg4Viewing, ExchSegment.BSESLB)
            PermitCASH = AllowNSECash OrElse AllowBSECash : PermitEquity = PermitCASH
            PermitFNO = AllowNSEFO OrElse AllowBSEFO
            PermitCurr = IsBitSet(m_iSeg4Viewing, ExchSegment.NSECurr) OrElse IsBitSet(m_iSeg4Viewing, ExchSegment.MCXCurr) OrElse IsBitSet(m_iSeg4Viewing, ExchSegment.BSECurr)
            PermitComm = AllowMCXFO OrElse AllowNCDEXFO OrElse AllowICEX
        End Sub

    End Class

End Module
