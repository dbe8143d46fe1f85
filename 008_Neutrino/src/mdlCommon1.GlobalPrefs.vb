Imports GalneVex.Custom

Partial Public Module mdlCommon1

    ''' <summary>
    ''' The user's terminal preferences (Settings > Preferences). A structure, so that a copy taken
    ''' when the preferences window opens can be put back on Cancel; serializable, so that
    ''' frmPreferences can keep it in Pref.dat.
    ''' </summary>
    <Serializable()> Public Structure GlobalPrefs

        Public ClCdPrefix As String
        Public RemClCd As Boolean
        Public DefOrdType As eLimitMkt
        Public DefLimitPr As eLimitPrice
        Public DefOrdQty As eOrdQty
        Public DefProdType As eProdType
        Public MktProt As Single
        Public BSEDefQty As Integer
        Public NSEDefQty As Integer
        Public FNODefQty As Integer
        Public PromptOnPlaceLimit As Boolean
        Public PromptOnPlaceMarket As Boolean
        Public PromptOnModify As Boolean
        Public PromptOnCancel As Boolean
        Public StatusAsPend As Boolean
        Public CloseOrdWndOnEsc As Boolean

        Public OpenChartOn As eOpenOn
        Public OpenMktDepthOn As eOpenOn
        Public ChartHotKey As Keys
        Public MktDepthHotKey As Keys

        Public IdleTime As Integer
        Public TrdValDivisor As Integer
        Public ApplyStyle2Symbol As Boolean
        Public AmtFormat As String
        Public AutoReconnectRC As Boolean
        Public AutoReconnectBC As Boolean

        ' Which confirmations are shown.
        Public SentToBroker As Boolean
        Public RecdByBroker As Boolean
        Public PassedByRMS As Boolean
        Public RjctdByRMS As Boolean
        Public SentToExch As Boolean
        Public ConfByExch As Boolean
        Public TradeConf As Boolean
        Public StopLossTrgrd As Boolean
        Public OrdError As Boolean
        Public SupressConfMsgs As Boolean
        Public PopHOMsgs As Boolean
        Public Beep As Boolean
        Public ShowAlertOnTrdConf As Boolean
        Public OrdConfClrGR As Boolean

        Public InclStrikePriceInTurnOver As Boolean
        Public AlwaysShowNpWithBOD As Boolean
        Public PLInNP As ePLInNP
        Public ShowDiffPLClr As Boolean
        Public ProfClr As Color
        Public LossClr As Color
        Public FetchBooks As eFetchBooks
        Public DispBooks As eDefDispBooks
        Public InclPosn As Boolean
        Public InclBkdPL As Boolean
        Public MyOrderOnly As Boolean
        Public AddOptionsOnCtlEnter As Boolean

        ''' <summary>
        ''' Font is a class, so copying the structure copies only this reference. Assigning a new
        ''' font in one copy leaves the other copy's font as it was.
        ''' </summary>
        Public IndicesFont As Font
        Public IndicesColor As Color
        Public IndicesBkClr As Color
        Public IndicesUpColor As Color
        Public IndicesDnColor As Color

        ''' <summary>
        ''' Stays Nothing until QtyType is first set. Copying the structure copies only this array
        ''' reference, so two copies share one array until the setter replaces it with its own
        ''' clone.
        ''' </summary>
        Private m_abQtyType() As Boolean

        ''' <summary>True: quantities of segment Seg are entered in lots rather than in units.</summary>
        Public Property QtyType(ByVal Seg As Integer) As Boolean
            Get
                ' An array that was never allocated, or a segment outside it, reads False, so a
                ' fresh structure reports False for every segment.
                If m_abQtyType Is Nothing OrElse Seg < 0 OrElse Seg >= m_abQtyType.Length Then Return False
                Return m_abQtyType(Seg)
            End Get
            Set(ByVal value As Boolean)
                ' Negative segments are ignored without error.
                If Seg < 0 Then Exit Property
                If m_abQtyType Is Nothing Then
                    ' The first write allocates cMAXSEGMENTS slots, indices 0 to 31. All of them
                    ' are False except the one set below.
                    ReDim m_abQtyType(GlobalVars.cMAXSEGMENTS - 1)
                Else
                    ' A copy kept by the preferences window must not change with this one.
                    m_abQtyType = CType(m_abQtyType.Clone, Boolean())
                End If
                ' A higher segment grows the array and keeps the earlier values. Setting segment
                ' 40 on a 32-slot array leaves it 41 long.
                If Seg >= m_abQtyType.Length Then ReDim Preserve m_abQtyType(Seg)
                m_abQtyType(Seg) = value
            End Set
        End Property

        ''' <summary>The preferences of a user who has saved none.</summary>
        Public Shared Function GetDefault() As GlobalPrefs
            ' Fields not assigned below keep their zero values. Booleans not named here, such as
            ' the order prompts, are False. MktProt, IdleTime and the three default quantities are
            ' 0, and QtyType reads False everywhere.
            Dim stPref As New GlobalPrefs
            With stPref
                ' ClCdPrefix is set to an empty string rather than left Nothing, as it would be in
                ' a fresh structure.
                .ClCdPrefix = String.Empty
                .DefOrdType = eLimitMkt.Limit
                .DefLimitPr = eLimitPrice.BestBO
                .DefOrdQty = eOrdQty.MktLot
                .OpenChartOn = eOpenOn.KeyCode
                .OpenMktDepthOn = eOpenOn.KeyCode
                .ChartHotKey = Keys.F12
                .MktDepthHotKey = Keys.F6
                .TrdValDivisor = 100000
                ' With this pattern 1234.5 is shown as "1,234.50" and 0 as "0.00".
                .AmtFormat = "#,##0.00"
                .AutoReconnectRC = True
                .AutoReconnectBC = True
                ' All nine confirmation flags, from SentToBroker to OrdError, start True.
                ' SupressConfMsgs, PopHOMsgs and Beep are left False.
                .SentToBroker = True
                .RecdByBroker = True
                .PassedByRMS = True
                .RjctdByRMS = True
                .SentToExch = True
                .ConfByExch = True
                .TradeConf = True
                .StopLossTrgrd = True
                .OrdError = True
                .PLInNP = ePLInNP.FIFO
                .ProfClr = g_clrDARKBLUE
                .LossClr = g_clrUSABLERED
                .FetchBooks = eFetchBooks.All
                .DispBooks = eDefDispBooks.All
                .InclPosn = True
                ' Each call builds a new Font, so two defaults never share one Font object.
                .IndicesFont = New Font("Arial", 11, FontStyle.Bold)
                .IndicesColor = Color.Black
                .IndicesBkClr = Color.Azure
                .IndicesUpColor = Color.Blue
                .IndicesDnColor = Color.Red
            End With
            Return stPref
        End Function

    End Structure

End Module
