' Holds the shared state, constants and helpers for the charting front end: global form
' references, pens, number formats, a table that maps signal IDs to sentence templates, and the
' routine that computes a chart study from tick data. DefineSignals turns the template table into
' a hashtable, and the Get*Signals functions read that hashtable to build value and description
' lists. GetAlgo and GetAlgoDefn read the array directly and fill its placeholders so that an
' AlgoDefn can be shown as text. CalcStudy fills an Indicator's DrawInd, DrawInds or DrawMA series
' from the ticks and labels it through GetParamDefn. PopulateOthProp must run after CalcStudy,
' because it copies line properties only into the series that now hold data. Most routines catch
' every exception, log it through ErrorLog and return an empty or partly filled result instead of
' rethrowing.
Option Strict On
Option Explicit On
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports TechStudies.mdlStruct
Imports TechStudies.mdlBusLogic
Imports xtb.xtb
Imports DrawingObjects.clsDrawObject

''' <summary>
''' As a Module, every member here is shared and can be reached without qualification, and the
''' WithEvents fields below can be handled by module-level Handles clauses.
''' </summary>
Public Module mdlCommon

    ''' <summary>
    ''' These two values are the Win32 non-client left-button-down message and the caption hit-test
    ''' code. When they are sent with SendMessage after ReleaseCapture, the system treats a mouse
    ''' press as a press on the title bar, so a window can be dragged from any point.
    ''' </summary>
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const HTCAPTION As Integer = 2
    Public g_oFrmChart As frmChart ' Holds Reference to the particular Mdi child thats Selected

    ''' <summary>
    ''' Declaring this field WithEvents lets ofrmTickList_Disposed handle the form's Disposed event,
    ''' and assigning a new form to the field rewires that handler automatically.
    ''' </summary>
    Public WithEvents g_ofrmTickList As frmTickListing
    Public WithEvents g_ofrmDataWnd As frmDataWnd
    ''' <summary>
    ''' All three reference-line pens use the same grey with alpha 70 out of 255, so their lines are
    ''' drawn translucent over the chart. Only the previous-close pen is later made dotted by
    ''' Create.
    ''' </summary>
    Public g_pnPreviousClose As New Drawing.Pen(Color.FromArgb(70, 170, 170, 170), 1.3)
    Public g_pnOpenPrice As New Drawing.Pen(Color.FromArgb(70, 170, 170, 170), 1.3)
    Public g_pnAvgTradedPrice As New Drawing.Pen(Color.FromArgb(70, 170, 170, 170), 1.3)
    ''' <summary>
    ''' This path is computed once, when the module is first used, and it ends with a backslash so
    ''' that a file name can be appended directly.
    ''' </summary>
    Public g_sAppStPath As String = System.Windows.Forms.Application.StartupPath & "\logs\"
    ''' <summary>
    ''' This is a grouped two-decimal format for amounts: 1234.5 renders as 1,234.50 under a culture
    ''' whose group separator is a comma. The volume format below drops the decimals, so 12345 gives
    ''' 12,345.
    ''' </summary>
    Public Const g_cAMTFORMAT As String = "#,##0.00"
    Public Const g_cVOLFORMAT As String = "#,##0"
    ''' <summary>
    ''' The table is keyed by boxed Int32 study code, and each value is a comma-separated list of
    ''' level values. ReadGuidelines2Memory seeds it. Lookups must use Int32 keys, because a
    ''' Hashtable treats a boxed Int16 or Long holding the same number as a different key.
    ''' </summary>
    Public g_htGuidelines As New Hashtable
    ''' <summary>
    ''' DefaultButton2 makes No the button that Enter selects, so the user must click explicitly to
    ''' answer Yes to a question shown with this style.
    ''' </summary>
    Public g_mbsYesNoQues As MsgBoxStyle = MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2
    Public objeChart As eChartPeriod

    ''' <summary>
    ''' Each signal ID is the key of one template in m_aAlgoDefn and belongs to one Get*Signals
    ''' group. IDs 1 to 30 compare price with a single moving average and together form the
    ''' GetPriceCOSignals list.
    ''' </summary>
    Public Const cPriceCOAbv As Int32 = 1
    Public Const cPriceCOBlw As Int32 = 2
    Public Const cPriceRising As Int32 = 3
    Public Const cPriceFalling As Int32 = 4
    Public Const cMARising As Int32 = 5
    Public Const cMAFalling As Int32 = 6
    Public Const cPriceChgdDir As Int32 = 7
    Public Const cMAChgdDir As Int32 = 8
    Public Const cPriceCOAbvN As Int32 = 9
    Public Const cPriceCOBlwN As Int32 = 10
    Public Const cPriceCOAbvNAny As Int32 = 11
    Public Const cPriceCOBlwNAny As Int32 = 12
    Public Const cPriceBeenAbvMA As Int32 = 13
    Public Const cPriceBeenBlwMA As Int32 = 14
    Public Const cPriceTurnedUp As Int32 = 15
    Public Const cPriceTurnedDn As Int32 = 16
    Public Const cMATurnedUp As Int32 = 17
    Public Const cMATurnedDn As Int32 = 18
    Public Const cPriceAbvMAby As Int32 = 19
    Public Const cPriceBlwMABy As Int32 = 20
    Public Const cPriceAbvMAWithin As Int32 = 21
    Public Const cPriceBlwMAWithin As Int32 = 22
    Public Const cPriceHigherThanPrev As Int32 = 23
    Public Const cPriceLowerThanPrev As Int32 = 24
    Public Const cMAHigherThanPrev As Int32 = 25
    Public Const cMALowerThanPrev As Int32 = 26
    Public Const cPriceHgrBy As Int32 = 27
    Public Const cPriceLwrBy As Int32 = 28
    Public Const cMAHgrBy As Int32 = 29
    Public Const cMALwrBy As Int32 = 30
    ''' <summary>
    ''' IDs 51 to 80 mirror the price block for two moving averages. Each ID here equals the
    ''' matching price ID plus 50: cPriceCOAbv is 1 and cMA1COAbv is 51, and cPriceHgrBy is 27 and
    ''' cMA1HgrBy is 77.
    ''' </summary>
    Public Const cMA1COAbv As Int32 = 51
    Public Const cMA1COBlw As Int32 = 52
    Public Const cMA1Rising As Int32 = 53
    Public Const cMA1Falling As Int32 = 54
    Public Const cMA2Rising As Int32 = 55
    Public Const cMA2Falling As Int32 = 56
    Public Const cMA1ChgdDir As Int32 = 57
    Public Const cMA2ChgdDir As Int32 = 58
    Public Const cMA1COAbvN As Int32 = 59
    Public Const cMA1COBlwN As Int32 = 60
    Public Const cMA1COAbvNAny As Int32 = 61
    Public Const cMA1COBlwNAny As Int32 = 62
    Public Const cMA1BeenAbvMA2 As Int32 = 63
    Public Const cMA1BeenBlwMA2 As Int32 = 64
    Public Const cMA1TurnedUp As Int32 = 65
    Public Const cMA1TurnedDn As Int32 = 66
    Public Const cMA2TurnedUp As Int32 = 67
    Public Const cMA2TurnedDn As Int32 = 68
    Public Const cMA1AbvMA2by As Int32 = 69
    Public Const cMA1BlwMA2By As Int32 = 70
    Public Const cMA1AbvMA2Within As Int32 = 71
    Public Const cMA1BlwMA2Within As Int32 = 72
    Public Const cMA1HigherThanPrev As Int32 = 73
    Public Const cMA1LowerThanPrev As Int32 = 74
    Public Const cMA2HigherThanPrev As Int32 = 75
    Public Const cMA2LowerThanPrev As Int32 = 76
    Public Const cMA1HgrBy As Int32 = 77
    Public Const cMA1LwrBy As Int32 = 78
    Public Const cMA2HgrBy As Int32 = 79
    Public Const cMA2LwrBy As Int32 = 80
    ''' <summary>
    ''' IDs 101 to 115 are band signals, which GetBandSignals gathers in this numeric order.
    ''' </summary>
    Public Const cAbvUB As Int32 = 101
    Public Const cCloseCOAbvUB As Int32 = 102
    Public Const cCloseCOBlwUB As Int32 = 103
    Public Const cBlwLB As Int32 = 104
    Public Const cCloseCOAbvLB As Int32 = 105
    Public Const cCloseCOBlwLB As Int32 = 106
    Public Const cHighCOAbvUB As Int32 = 107
    Public Const cLowCOBlwLB As Int32 = 108
    Public Const cCOAbvMB As Int32 = 109
    Public Const cCOBlwMB As Int32 = 110
    Public Const cBandRising As Int32 = 111
    Public Const cBandFalling As Int32 = 112
    Public Const cBandChgdDir As Int32 = 113
    Public Const cBandTurnedUp As Int32 = 114
    Public Const cBandTurnedDn As Int32 = 115
    ''' <summary>
    ''' IDs 151 to 182 and 191 to 193 are indicator signals. GetIndSignals offers all 35 of them,
    ''' while GetIndSignals1 offers a subset that leaves out the signal-line and trigger-line
    ''' checks.
    ''' </summary>
    Public Const cIndCOAbv As Int32 = 151
    Public Const cIndCOBlw As Int32 = 152
    Public Const cIndEntOB As Int32 = 153
    Public Const cIndInOB As Int32 = 154
    Public Const cIndExitOB As Int32 = 155
    Public Const cIndEntOS As Int32 = 156
    Public Const cIndInOS As Int32 = 157
    Public Const cIndExitOS As Int32 = 158
    Public Const cIndRising As Int32 = 159
    Public Const cIndFalling As Int32 = 160
    Public Const cSLRising As Int32 = 161
    Public Const cSLFalling As Int32 = 162
    Public Const cIndChgdDir As Int32 = 163
    Public Const cSLChgdDir As Int32 = 164
    Public Const cIndCOAbvN As Int32 = 165
    Public Const cIndCOBlwN As Int32 = 166
    Public Const cIndCOAbvNAny As Int32 = 167
    Public Const cIndCOBlwNAny As Int32 = 168
    Public Const cIndBeenAbvSL As Int32 = 169
    Public Const cIndBeenBlwSL As Int32 = 170
    Public Const cIndTurnedUp As Int32 = 171
    Public Const cIndTurnedDn As Int32 = 172
    Public Const cSLTurnedUp As Int32 = 173
    Public Const cSLTurnedDn As Int32 = 174
    Public Const cIndAbvSLby As Int32 = 175
    Public Const cIndBlwSLBy As Int32 = 176
    Public Const cIndAbvSLWithin As Int32 = 177
    Public Const cIndBlwSLWithin As Int32 = 178
    Public Const cIndCOTLAbv As Int32 = 179
    Public Const cIndCOTLBlw As Int32 = 180
    Public Const cIndHigherThanPrev As Int32 = 181
    Public Const cIndLowerThanPrev As Int32 = 182
    ''' <summary>
    ''' IDs 191 to 193 compare the indicator with fixed numbers rather than with a signal line, so
    ''' their templates use &lt;&lt;n1&gt;&gt;, &lt;&lt;n2&gt;&gt; or &lt;&lt;n&gt;&gt;.
    ''' </summary>
    Public Const cIndBetween As Int32 = 191
    Public Const cIndAbv As Int32 = 192
    Public Const cIndBlw As Int32 = 193
    ''' <summary>
    ''' IDs 201 to 210 test price against pivot, resistance or support lines and form the
    ''' GetBrkOutSignals list.
    ''' </summary>
    Public Const cPrAbvPRS As Int32 = 201
    Public Const cPrBlwPRS As Int32 = 202
    Public Const cPrAbvPRSn As Int32 = 203
    Public Const cPrBlwPRSn As Int32 = 204
    Public Const cPrAbvPRSnAny As Int32 = 205
    Public Const cPrBlwPRSnAny As Int32 = 206
    Public Const cPrAbvPRSby As Int32 = 207
    Public Const cPrBlwPRSby As Int32 = 208
    Public Const cPrAbvPRSwithin As Int32 = 209
    Public Const cPrBlwPRSwithin As Int32 = 210

    ''' <summary>
    ''' None is 0, so a new or unset variable of this type reads as None. GetHL offers only the
    ''' other two members.
    ''' </summary>
    Public Enum eHigherLower
        None
        Higher
        Lower
    End Enum
    ''' <summary>
    ''' This enum is stored as Int16, and the brackets let the keywords And, Or and Not serve as
    ''' member names.
    ''' </summary>
    Public Enum eOper As Int16
        None
        [And]
        [Or]
        [Not]
    End Enum

    ''' <summary>
    ''' A fresh two-element array is returned on each call, with Higher first and Lower second and
    ''' None left out, so callers can fill a choice list or change the array freely.
    ''' </summary>
    Public Function GetHL() As clsValDescPair()
        Dim aHL(1) As clsValDescPair
        aHL(0) = New clsValDescPair(eHigherLower.Higher, "Higher")
        aHL(1) = New clsValDescPair(eHigherLower.Lower, "Lower")
        Return aHL
    End Function

    ''' <summary>
    ''' Aliases such as OpenParen and eTokOpenBrkt share the value of open_parenthesis, so Select
    ''' Case and equality treat them as the same token. ToString on such a value may return any of
    ''' the names that share it.
    ''' </summary>
    Public Enum eTokenType
        none = 0
        formula_expr = 1
        end_of_formula = 2
        open_parenthesis = 3
        close_parenthesis = 4
        operator_and = 5
        operator_or = 6
        operator_not = 7
        value_true = 8
        value_false = 9
        OpenParen = open_parenthesis
        eTokOpenBrkt = open_parenthesis
        CloseParen = close_parenthesis
        eTokCloseBrkt = close_parenthesis
        [AND] = operator_and
        eTokAND = operator_and
        [OR] = operator_or
        eTokOR = operator_or
    End Enum

    ''' <summary>
    ''' Maps a token to its printable symbol or keyword; for example, operator_and gives "AND". The
    ''' alias names need no cases of their own because they carry the same values as the cases
    ''' listed.
    ''' </summary>
    Public Function GetTokenType(ByVal TT As eTokenType) As String
        Try
            Select Case TT
                Case eTokenType.close_parenthesis
                    Return ")"
                Case eTokenType.none
                    Return "NONE"
                Case eTokenType.open_parenthesis
                    Return "("
                Case eTokenType.operator_and
                    Return "AND"
                Case eTokenType.operator_not
                    Return "NOT"
                Case eTokenType.operator_or
                    Return "OR"
            End Select
        Catch pex As Exception
            ErrorLog(pex)
            Return String.Empty
        End Try
    End Function

#Region " Study Related Functions "

    ''' <summary>
    ''' Zero is None. The other six values pair an entry with its take-profit and stop-loss exits,
    ''' for the long side as 1 to 3 and for the short side as 4 to 6.
    ''' </summary>
    Public Enum eAlgoAction As Int32
        None = 0
        EnterLong = 1
        LongTakeProf = 2
        LongStopLoss = 3
        EnterShort = 4
        ShortTakeProf = 5
        ShortStopLoss = 6
    End Enum

#Region " Streaming Process related structures "

    ' This structure holds the specified period tick of a given instrument.

    <Serializable()> _
    Public Structure TouchLineInfo
        Public dt As DateTime
        Public Token As System.UInt32
        Public Open As Single
        Public High As Single
        Public Low As Single
        Public Close As Single
        Public Vol As Long
        Public BestBidQty As Int32
        Public BestBidPr As Single
        Public BestAskQty As Int32
        Public BestAskPr As Single
        Public StartDataPt As Int32
        Public EndDataPt As Int32
        Public Interval As String
        ''' <summary>
        ''' Derives one number from the bar. With High 110, Low 100 and Close 104, Median gives 105,
        ''' Typical gives 314/3 (about 104.67), Weighted gives 418/4 = 104.5 and Range gives 10.
        ''' Volume converts the Long to Single, which cannot hold every count above 16,777,216
        ''' exactly. An unlisted selector reaches no Return, so the property yields 0.
        ''' </summary>
        Public ReadOnly Property Value(ByVal hlc As eHLC) As Single
            Get
                Select Case hlc
                    Case eHLC.Close
                        Return Close
                    Case eHLC.High
                        Return High
                    Case eHLC.Low
                        Return Low
                    Case eHLC.Median
                        Return (High + Low) / 2.0F
                    Case eHLC.Typical
                        Return (High + Low + Close) / 3.0F
                    Case eHLC.Weighted
                        Return (High + Low + 2 * Close) / 4.0F
                    Case eHLC.Range
                        Return High - Low
                    Case eHLC.Open
                        Return Open
                    Case eHLC.Volume
                        Return Vol
                    Case Else
                        ' Do Nothing
                End Select
            End Get
        End Property
    End Structure

    ' This structure contains Automated Algo Definition

    <Serializable()> _
    Public Structure AlgoDefn
        ''' <summary>
        ''' AlgoID is one of the signal ID constants, and the Text property resolves it to a
        ''' template through GetAlgo.
        ''' </summary>
        Public AlgoID As Int32
        Public HLC As eHLC
        ''' <summary>
        ''' One number fills both &lt;&lt;n&gt;&gt; and &lt;&lt;x&gt;&gt;. Two numbers fill
        ''' &lt;&lt;n&gt;&gt; and &lt;&lt;x&gt;&gt;, or else &lt;&lt;n1&gt;&gt; and
        ''' &lt;&lt;n2&gt;&gt;. The array must not be Nothing, because GetAlgoDefn reads its Length.
        ''' </summary>
        Public n() As Single
        ''' <summary>
        ''' ParamDefn is either a single study label or two labels joined by a semicolon, which the
        ''' MA1/MA2 templates need.
        ''' </summary>
        Public ParamDefn As String
        Public PP As ePivotPoint
        Public [Not] As Boolean

        ''' <summary>
        ''' Renders the text through GetAlgoDefn and wraps it when [Not] is set, giving for example
        ''' "NOT(Close Price has changed direction)". If GetAlgoDefn fails it returns an empty
        ''' string, so the negated form becomes "NOT()".
        ''' </summary>
        Public ReadOnly Property Text() As String
            Get
                Dim sAlgoDefn As String = mdlCommon.GetAlgoDefn(AlgoID, HLC, n, ParamDefn)
                If [Not] Then
                    Return "NOT(" & sAlgoDefn & ")"
                Else
                    Return sAlgoDefn
                End If
            End Get
        End Property
    End Structure

    <Serializable()> _
    Public Structure Algo
        Public IndChkType As eIndChkType
        Public Ind As Indicator
        Public Ind1 As Indicator
        Public al As ArrayList
        Public ReadOnly Property Text() As String
            Get
                ' Appending String.Empty turns a Nothing ParamDefn into "", so the length tests
                ' never see Nothing. With IndChkType PriceCrossover, Ind labelled EMA(10,2) and
                ' Ind1 labelled CCI(20), Text reads "PriceCrossover with EMA(10,2) AND CCI(20)".
                ' With Ind blank, only Ind1's label follows "with"; with both blank, the text ends
                ' in "with ".
                Dim sInd As String = Me.Ind.ParamDefn & String.Empty
                If sInd.Length > 0 AndAlso Me.Ind1.ParamDefn & String.Empty <> String.Empty Then
                    sInd += " AND " & Me.Ind1.ParamDefn
                ElseIf Me.Ind1.ParamDefn & String.Empty <> String.Empty Then
                    sInd = Me.Ind1.ParamDefn & String.Empty
                End If
                Return Me.IndChkType.ToString & " with " & sInd
            End Get
        End Property
    End Structure

    ' This structure contains command of the type wizard.

    <Serializable()> _
    Public Structure AlgoToRun
        Public ProCli As eProCli
        Public ClientCode As String
        Public Interval As Int32
        Public MaxQty As Int32
        Public MaxValue As Single
        Public IOC As Boolean
        Public atMkt As Boolean
        Public LimitPriceType As eHLC
        Public LimitDelta As Single
        Public InitiateShort As Boolean
        Public TkProf As Single
        Public TkProfPerc As Single
        Public TPatMkt As Boolean
        Public TPLmtPriceType As eHLC
        Public TPLmtDelta As Single
        Public StopLoss As Single
        Public SLPerc As Single
        Public SLatMkt As Boolean
        Public SLLmtPriceType As eHLC
        Public SLLmtDelta As Single
        ''' <summary>
        ''' A take-profit counts as set when either the absolute value or the percentage is above
        ''' zero; zero or a negative value in both means none. SLDefined applies the same rule to
        ''' the stop-loss pair.
        ''' </summary>
        Public ReadOnly Property TPDefined() As Boolean
            Get
                Return TkProf > 0 OrElse TkProfPerc > 0
            End Get
        End Property
        Public ReadOnly Property SLDefined() As Boolean
            Get
                Return StopLoss > 0 OrElse SLPerc > 0
            End Get
        End Property
    End Structure


    ' This structure is used to create Automated signals
    <Serializable()> _
    Public Structure JSToRun
        Public StartPrice As Single
        Public Buffer As Single
        Public InitMove As Single
        Public OrdQty As Int32
        Public InitAtMkt As Boolean
        Public TkProf As Single
        Public StopLoss As Single
        Public SLAtMkt As Boolean
        Public TSL As Single
        Public CloseOutOpen_Ord As Boolean
        Public ReadOnly Property Text() As String
            Get
                ' Builds a multi-line summary with one field per line, joined by vbCrLf, and CStr
                ' formats the Single values with the current culture. InitAtMkt and SLAtMkt are
                ' not shown. The last line states the close-out mode chosen by CloseOutOpen_Ord;
                ' IIf evaluates both strings and returns Object, hence the ToString.
                Return "Start Price  = " & CStr(Me.StartPrice) & vbCrLf & _
                        "Buffer Value = " & CStr(Me.Buffer) & vbCrLf & _
                        "Initial Move = " & CStr(Me.InitMove) & vbCrLf & _
                        "Order Qty    = " & CStr(Me.OrdQty) & vbCrLf & _
                        "Take Profit  = " & CStr(Me.TkProf) & vbCrLf & _
                        "Stop Loss    = " & CStr(Me.StopLoss) & vbCrLf & _
                        "Trailing SL  = " & CStr(Me.TSL) & vbCrLf & _
                        IIf(Me.CloseOutOpen_Ord, "CloseOut OpenQty + OrderQty", "CloseOut OpenQty").ToString
            End Get
        End Property
    End Structure

    ' This structure contains Arbitrage Properties

    <Serializable()> _
    Public Structure ArbToRun
        Public NSEToken, BSEToken As System.UInt32
        Public MaxQty As Int32
        Public MaxDiff As Single
        Public TkProf As Single
        Public BECost As Single
        Public AtMkt As Boolean
        Public ReadOnly Property Text() As String
            Get
                ' Amounts use g_cAMTFORMAT, so a MaxDiff of 0.5 shows as 0.50. The two tokens are
                ' not included, and unlike JSToRun the text ends with a line break.
                Return "Max Qty        = " & Me.MaxQty.ToString("#0") & vbCrLf & _
                        "Max Diff       = " & Me.MaxDiff.ToString(g_cAMTFORMAT) & vbCrLf & _
                        "Take Profit    = " & Me.TkProf.ToString(g_cAMTFORMAT) & vbCrLf & _
                        "BreakEven Cost = " & Me.BECost.ToString(g_cAMTFORMAT) & vbCrLf & _
                        "At Market      = " & IIf(Me.AtMkt, "Y", "N").ToString & vbCrLf
            End Get
        End Property
    End Structure

    ' This structure contains CurveSpreading Properties

    <Serializable()> _
    Public Structure CSToRun
        Public ExecBearSpd As Single
        Public ExecBullSpd As Single
        Public TgtBearSpd As Single
        Public TgtBullSpd As Single
        Public Qty As Int32
        Public MaxQty As Int32
    End Structure

    ' This structure contains TrendSpotter Properties

    <Serializable()> _
    Public Structure TSToRun
        Public Qty As Int32
        Public MaxQty As Int32
        Public MaxLoss As Single
        Public UpTicks4Long As Int16
        Public UpTicks4SqOff As Int16
        Public DnTicks4Short As Int16
        Public DnTicks4SqOff As Int16
        Public PartSqOff As Boolean
    End Structure

    ' This structure contains CheckMarketMkr Properties

    <Serializable()> _
    Public Structure CMMToRun
        Public BQRules() As Single
        Public BRRules() As Single
        Public AQRules() As Single
        Public ARRules() As Single
    End Structure

    <Serializable()> _
    Public Structure TinyOrdPkt
        Public Exch As ExchSegment
        Public ClientCode As String
        Public StratID As Int32
        Public Leg As Int32
        Public Token As System.UInt32
        Public OrdQty As Int32
        Public LimitPrice As Single
        Public TrigPrice As Single
        Public IOC As Boolean
        Public CurrPrice As Single
        Public OrdTyp As eOrderType
        Public LocalOrdID As Int32
        Public BrokerOrdID As System.UInt64
        Public ExchOrdID As String
        Public ExchTime As Int32
        ''' <summary>
        ''' Status uses eOrdState, whose many names collapse to seven distinct values, so
        ''' comparisons should use values rather than names.
        ''' </summary>
        Public Status As eOrdState
        Public TrdQty As Int32
        Public PendQty As Int32
        Public CancQty As Int32
        Public OldQty As Int32
        Public ATP As Single
        Public Phase As Int32
        Public CancelOnConf As Boolean
        Public Modf2MktOnConf As Boolean
        Public ReInitLongOnTrd As Boolean
        Public ReInitShortOnTrd As Boolean
        Public SqOffOnTrd As Boolean
        Public PlaceOnCanc As Boolean
        Public ExchTimeMS As Int64
        Public ProCli As eProCli
    End Structure

    ''' <summary>
    ''' Only seven distinct values exist: Idle is -1 and InProcess is 1, followed by Failed,
    ''' Success, Traded, Cancelled and Partial_Trade as 2 to 6. Every later name is an alias, so
    ''' Placed, Confirmed and Live all equal Success, and Rejected equals Failed. ToString of a
    ''' shared value may return any of its names.
    ''' </summary>
    Public Enum eOrdState As Int16
        Idle = -1
        InProcess = 1
        Failed
        Success
        Traded
        Cancelled
        Partial_Trade
        None = Idle
        NoOrder = Idle
        NotPlaced = Idle
        Unrecognised = Idle
        osNew = Idle
        eNew = Idle
        Placed = Success
        Pending = InProcess
        PlaceOrderRequested = InProcess
        osQueued = InProcess
        eSentForPlacing = InProcess
        eOrd_PlacePend = InProcess
        Rejected = Failed
        PlaceReject = Failed
        osRejected = Failed
        eOrd_Rejected = Failed
        eInvalid = Failed
        New_Rejected_Or_Sent_To_Exch_Rejected = Failed
        Confirmed = Success
        Live = Success
        osConfirmed = Success
        eOrd_Confirmed = Success
        eConf = Success
        FullyTraded = Traded
        eFullyTraded = Traded
        eOrd_FullyFilled = Traded
        Completed = Traded
        CancelSuccess = Cancelled
        eTotCancelled = Cancelled
        Closed = Cancelled
    End Enum

    ''' <summary>
    ''' Carries the same options, parameters and line properties as Indicator, without the drawing
    ''' series and study code.
    ''' </summary>
    <Serializable()> _
    Public Structure Indicator1
        Public Options As Options
        Public Params As Params
        Public aLP() As LineProp
    End Structure

    ' This structure contains options of the given study currently built into the grid.

    <Serializable()> _
    Public Structure Options
        Public IndName As String
        Public Ctls As Ctls
        Public xtbProps() As xtbProp
    End Structure

    <Serializable()> _
    Public Structure xtbProp
        Public Text As String
        Public DataType As eDataType
        Public MinRange As Single
        Public MaxRange As Single
        Public DefValue As Single
    End Structure

    ' This structure contains properties of all the components in the given study currently built
    ' into the grid.

    <Serializable()> _
    Public Structure Ctls
        Public Price As Boolean ' Indicated Price is charted.
        Public MovAvg As Boolean ' Indicates that MA is charted.
        Public xtbs As Int32 ' Number of parameters that can be specified.
        Public OutLines As Int32 ' Number of Studies that tool generates.
    End Structure

    ' This struture contains user specified parameters.

    <Serializable()> _
    Public Structure Params
        Public HLC As eHLC
        ''' <summary>
        ''' Per holds study parameters by position. CalcStudy and GetParamDefn read up to four
        ''' entries, depending on the study, so the array must be at least that long for the chosen
        ''' study or an index exception is raised and logged.
        ''' </summary>
        Public Per() As Single
        Public MA As eStudies
        Public MAPer As Int32
        ''' <summary>
        ''' SubChart and IndScale are copied into DrawInd or DrawInds by PopulateOthProp once those
        ''' series hold data.
        ''' </summary>
        Public SubChart As Int32
        Public IndScale As Boolean
    End Structure

    ' This structure contains properties of indicator value(s)

    <Serializable()> _
    Public Structure DrawInd
        Public Data() As Single
        ''' <summary>
        ''' CalcStudy fills this Int64 series instead of Data for eStudies.OBV.
        ''' </summary>
        Public OBV() As Int64
        Public LineProp As LineProp
        Public SubChart As Int32
        Public IndScale As Boolean
        ''' <summary>
        ''' True when either series holds at least one value, so an OBV-only result still counts as
        ''' data for PopulateOthProp and for Indicator.SubChart.
        ''' </summary>
        Public ReadOnly Property HasData() As Boolean
            Get
                Return (Not Data Is Nothing AndAlso Data.Length > 0) _
                        OrElse (Not OBV Is Nothing AndAlso OBV.Length > 0)
            End Get
        End Property
    End Structure

    ' This structure contains properties of indicator value(s)

    <Serializable()> _
    Public Structure DrawInds
        ''' <summary>
        ''' This is the two-dimensional store for studies with several lines. Length counts every
        ''' cell, so any matrix with at least one cell passes HasData.
        ''' </summary>
        Public Data(,) As Single
        Public Lines As Int32
        Public LineProp() As LineProp
        Public SubChart As Int32
        Public IndScale As Boolean
        Public ReadOnly Property HasData() As Boolean
            Get
                Return Not Data Is Nothing AndAlso Data.Length > 0
            End Get
        End Property
    End Structure

    ' This structure contains properties of indicator value(s)

    <Serializable()> _
    Public Structure DrawMA
        ''' <summary>
        ''' CalcStudy fills this moving average of the indicator's own series for the studies that
        ''' have a signal line.
        ''' </summary>
        Public Data() As Single
        Public LineProp As LineProp
        Public ReadOnly Property HasData() As Boolean
            Get
                Return Not Data Is Nothing AndAlso Data.Length > 0
            End Get
        End Property
    End Structure

    ' This structure contains properties of study which is currently built in our grid and is charted.

    <Serializable()> _
    Public Structure Indicator
        Public Options As Options
        Public Params As Params
        Public aLP() As LineProp
        Public DrawInd As DrawInd
        Public DrawMA As DrawMA
        Public DrawInds As DrawInds
        ''' <summary>
        ''' Study is the routing key for CalcStudy and GetParamDefn, and a code above 100 also
        ''' decides whether SubChart is meaningful.
        ''' </summary>
        Public Study As eStudies
        ''' <summary>
        ''' Holds the label written by GetParamDefn, such as EMA(10,2); Algo.Text shows this field.
        ''' </summary>
        Public ParamDefn As String
        Public TextRect As System.Drawing.RectangleF
        Public Guideline As String
        ''' <summary>
        ''' For study codes above 100, the value lives in DrawInd when that series holds data and
        ''' otherwise in DrawInds, so it should be read or written after CalcStudy has filled the
        ''' series. For codes of 100 and below, the getter returns -1 and the setter does nothing.
        ''' Because Indicator is a structure, the setter changes only the variable it is called on.
        ''' </summary>
        Public Property SubChart() As Int32
            Get
                If Study > 100 Then
                    If DrawInd.HasData Then
                        Return DrawInd.SubChart
                    Else
                        Return DrawInds.SubChart
                    End If
                Else
                    Return -1
                End If
            End Get
            Set(ByVal value As Int32)
                If Study > 100 Then
                    If DrawInd.HasData Then
                        DrawInd.SubChart = value
                    Else
                        DrawInds.SubChart = value
                    End If
                End If
            End Set
        End Property
    End Structure

    <Serializable()> _
    Public Structure LineProp
        ''' <summary>
        ''' A single backing field serves both Simple and ZeroBased, and the two properties always
        ''' read as each other's negation.
        ''' </summary>
        Private _Simple As Boolean
        Public UpClr As Color ' Price increased
        Public EqTo As Boolean ' Price remained the same
        Public DnClr As Color ' Price decresed
        Public Wt As Int32 ' Width of the line/bar
        Public Style As System.Drawing.Drawing2D.DashStyle
        Public PriceBased As Boolean ' Whether the study is based on price or volume or others ?

        ' Indicated Line is plotted using single colour or 2 colours.
        Public Property Simple() As Boolean
            Get
                Return _Simple
            End Get
            Set(ByVal value As Boolean)
                _Simple = value
            End Set
        End Property

        ' Indicates in the Paramspen are simple i.e. is it meant to be charted above or below the price axis. 
        Public Property ZeroBased() As Boolean
            Get
                ' Setting ZeroBased to True stores False in _Simple, so Simple then reads False;
                ' the two can never both read True.
                Return Not _Simple
            End Get
            Set(ByVal value As Boolean)
                _Simple = Not value
            End Set
        End Property
    End Structure

    <Serializable()> _
    Public Structure MMToRun
        Public BidQty As Int32
        Public AskQty As Int32
        Public BidMarkDn As Single
        Public AskMarkUp As Single
        Public NoOfBids As Int32
        Public NoOfAsks As Int32
        Public ReplaceOnFill As Boolean
        Public RandomizeQty As Boolean
        Public RandomizeDepth As Boolean
    End Structure

#End Region

    ''' <summary>
    ''' Each row pairs a signal ID with its sentence template. GetAlgoDefn replaces
    ''' &lt;&lt;MA&gt;&gt;, &lt;&lt;MA1&gt;&gt;, &lt;&lt;MA2&gt;&gt;, &lt;&lt;Ind&gt;&gt;,
    ''' &lt;&lt;n&gt;&gt;, &lt;&lt;x&gt;&gt;, &lt;&lt;n1&gt;&gt; and &lt;&lt;n2&gt;&gt;, and also
    ''' the plain words HLC and Price when a price field is given, so changing the wording here
    ''' changes the rendered text. IDs must stay unique, because DefineSignals adds them to a
    ''' Hashtable. Row order matters only to GetAlgo, which returns the first match.
    ''' </summary>
    Private m_aAlgoDefn(,) As Object = {
        {cPriceCOAbv, "Price has crossed <<MA>> from above"},
        {cPriceCOBlw, "Price has crossed <<MA>> from below"},
        {cPriceRising, "Price has been rising for last <<n>> bars"},
        {cPriceFalling, "Price has been falling for last <<n>> bars"},
        {cMARising, "<<MA>> has been rising for last <<n>> bars"},
        {cMAFalling, "<<MA>> has been falling for last <<n>> bars"},
        {cPriceChgdDir, "Price has changed direction"},
        {cMAChgdDir, "<<MA>> has changed direction"},
        {cPriceCOAbvN, "Price has crossed <<MA>> from above <<n>> bars ago"},
        {cPriceCOBlwN, "Price has crossed <<MA>> from below <<n>> bars ago"},
        {cPriceCOAbvNAny, "Price has crossed <<MA>> from above in any of last <<n>> bars"},
        {cPriceCOBlwNAny, "Price has crossed <<MA>> from below in any of last <<n>> bars"},
        {cPriceBeenAbvMA, "Price has been above <<MA>> for last <<n>> bars"},
        {cPriceBeenBlwMA, "Price has been below <<MA>> for last <<n>> bars"},
        {cPriceTurnedUp, "Price has turned up in last <<n>> bars"},
        {cPriceTurnedDn, "Price has turned down in last <<n>> bars"},
        {cPriceHgrBy, "Price is higher than Price <<n>> bars ago by <<x>>%"},
        {cPriceLwrBy, "Price is lower than Price <<n>> bars ago by <<x>>%"},
        {cMAHgrBy, "<<MA>> is higher than <<MA>> <<n>> bars ago by <<x>>%"},
        {cMALwrBy, "<<MA>> is lower than <<MA>> <<n>> bars ago by <<x>>%"},
        {cMATurnedUp, "<<MA>> has turned up in last <<n>> bars"},
        {cMATurnedDn, "<<MA>> has turned down in last <<n>> bars"},
        {cPriceAbvMAby, "Price is above <<MA>> by <<x>>%"},
        {cPriceBlwMABy, "Price is below <<MA>> by <<x>>%"},
        {cPriceAbvMAWithin, "Price is above <<MA>> within <<x>>%"},
        {cPriceBlwMAWithin, "Price is below <<MA>> within <<x>>%"},
        {cPriceHigherThanPrev, "Price is higher than previous <<n>> bars"},
        {cPriceLowerThanPrev, "Price is lower than previous <<n>> bars"},
        {cMAHigherThanPrev, "<<MA>> is higher than previous <<n>> bars"},
        {cMALowerThanPrev, "<<MA>> is lower than previous <<n>> bars"},
        {cMA1COAbv, "<<MA1>> has crossed <<MA2>> from above"},
        {cMA1COBlw, "<<MA1>> has crossed <<MA2>> from below"},
        {cMA1Rising, "<<MA1>> has been rising for last <<n>> bars"},
        {cMA1Falling, "<<MA1>> has been falling for last <<n>> bars"},
        {cMA2Rising, "<<MA2>> has been rising for last <<n>> bars"},
        {cMA2Falling, "<<MA2>> has been falling for last <<n>> bars"},
        {cMA1ChgdDir, "<<MA1>> has changed direction"},
        {cMA2ChgdDir, "<<MA2>> has changed direction"},
        {cMA1COAbvN, "<<MA1>> has crossed <<MA2>> from above <<n>> bars ago"},
        {cMA1COBlwN, "<<MA1>> has crossed <<MA2>> from below <<n>> bars ago"},
        {cMA1COAbvNAny, "<<MA1>> has crossed <<MA2>> from above in any of last <<n>> bars"},
        {cMA1COBlwNAny, "<<MA1>> has crossed <<MA2>> from below in any of last <<n>> bars"},
        {cMA1BeenAbvMA2, "<<MA1>> has been above <<MA2>> for last <<n>> bars"},
        {cMA1BeenBlwMA2, "<<MA1>> has been below <<MA2>> for last <<n>> bars"},
        {cMA1TurnedUp, "<<MA1>> has turned up in last <<n>> bars"},
        {cMA1TurnedDn, "<<MA1>> has turned down in last <<n>> bars"},
        {cMA2TurnedUp, "<<MA2>> has turned up in last <<n>> bars"},
        {cMA2TurnedDn, "<<MA2>> has turned down in last <<n>> bars"},
        {cMA1AbvMA2by, "<<MA1>> is above <<MA2>> by <<x>>%"},
        {cMA1BlwMA2By, "<<MA1>> is below <<MA2>> by <<x>>%"},
        {cMA1AbvMA2Within, "<<MA1>> is above <<MA2>> within <<x>>%"},
        {cMA1BlwMA2Within, "<<MA1>> is below <<MA2>> within <<x>>%"},
        {cMA1HigherThanPrev, "<<MA1>> is higher than previous <<n>> bars"},
        {cMA1LowerThanPrev, "<<MA1>> is lower than previous <<n>> bars"},
        {cMA2HigherThanPrev, "<<MA2>> is higher than previous <<n>> bars"},
        {cMA2LowerThanPrev, "<<MA2>> is lower than previous <<n>> bars"},
        {cMA1HgrBy, "<<MA1>> is higher than <<MA1>> <<n>> bars ago by <<x>>%"},
        {cMA1LwrBy, "<<MA1>> is lower than <<MA1>> <<n>> bars ago by <<x>>%"},
        {cMA2HgrBy, "<<MA2>> is higher than <<MA2>> <<n>> bars ago by <<x>>%"},
        {cMA2LwrBy, "<<MA2>> is lower than <<MA2>> <<n>> bars ago by <<x>>%"},
        {cAbvUB, "HLC is above Upper Band"},
        {cCloseCOAbvUB, "Close has crossed above Upper Band"},
        {cCloseCOBlwUB, "Close has crossed below Upper Band"},
        {cBlwLB, "HLC is below Lower Band"},
        {cCloseCOAbvLB, "Close has crossed above Lower Band"},
        {cCloseCOBlwLB, "Close has crossed below Lower Band"},
        {cHighCOAbvUB, "High has crossed above Upper Band"},
        {cLowCOBlwLB, "Low has crossed below Lower Band"},
        {cCOAbvMB, "HLC has crossed above Middle Band"},
        {cCOBlwMB, "HLC has crossed below Middle Band"},
        {cBandRising, "<<Ind>> has been rising for last <<n>> bars"},
        {cBandFalling, "<<Ind>> has been falling for last <<n>> bars"},
        {cBandChgdDir, "<<Ind>> has changed direction"},
        {cBandTurnedUp, "<<Ind>> has turned up in last <<n>> bars"},
        {cBandTurnedDn, "<<Ind>> has turned down in last <<n>> bars"},
        {cIndCOAbv, "<<Ind>> has crossed SingalLine from above"},
        {cIndCOBlw, "<<Ind>> has crossed SingalLine from below"},
        {cIndEntOB, "<<Ind>>is entering Over Bought Zone of <<n>>"},
        {cIndInOB, "<<Ind>>is in Over Bought Zone of <<n>>"},
        {cIndExitOB, "<<Ind>>is exiting Over Bought Zone of <<n>>"},
        {cIndEntOS, "<<Ind>>is entering Over Sold Zone of <<n>>"},
        {cIndInOS, "<<Ind>>is in Over Sold Zone of <<n>>"},
        {cIndExitOS, "<<Ind>>is exiting Over Sold Zone of <<n>>"},
        {cIndRising, "<<Ind>> has been rising for last <<n>> bars"},
        {cIndFalling, "<<Ind>> has been falling for last <<n>> bars"},
        {cSLRising, "SignalLine has been rising for last <<n>> bars"},
        {cSLFalling, "SignalLine has been falling for last <<n>> bars"},
        {cIndChgdDir, "<<Ind>> has changed direction"},
        {cSLChgdDir, "SignalLine has changed direction"},
        {cIndCOAbvN, "<<Ind>> has crossed SignalLine from above <<n>> bars ago"},
        {cIndCOBlwN, "<<Ind>> has crossed SignalLine from below <<n>> bars ago"},
        {cIndCOAbvNAny, "<<Ind>> has crossed SignalLine from above in any of last <<n>> bars"},
        {cIndCOBlwNAny, "<<Ind>> has crossed SignalLine from below in any of last <<n>> bars"},
        {cIndBeenAbvSL, "<<Ind>> has been above SignalLine for last <<n>> bars"},
        {cIndBeenBlwSL, "<<Ind>> has been below SignalLine for last <<n>> bars"},
        {cIndTurnedUp, "<<Ind>> has turned up in last <<n>> bars"},
        {cIndTurnedDn, "<<Ind>> has turned down in last <<n>> bars"},
        {cSLTurnedUp, "SignalLine has turned up in last <<n>> bars"},
        {cSLTurnedDn, "SignalLine has turned down in last <<n>> bars"},
        {cIndAbvSLby, "<<Ind>> is above SignalLine by <<x>>%"},
        {cIndBlwSLBy, "<<Ind>> is below SignalLine by <<x>>%"},
        {cIndAbvSLWithin, "<<Ind>> is above SignalLine within <<x>>%"},
        {cIndBlwSLWithin, "<<Ind>> is below SignalLine within <<x>>%"},
        {cIndCOTLAbv, "<<Ind>> has crossed triggerline from above"},
        {cIndCOTLBlw, "<<Ind>> has crossed triggerline from below"},
        {cIndHigherThanPrev, "<<Ind>> is higher than previous <<n>> bars"},
        {cIndLowerThanPrev, "<<Ind>> is lower than previous <<n>> bars"},
        {cIndBetween, "<<Ind>> is between <<n1>> and <<n2>>"},
        {cIndAbv, "<<Ind>> is  above <<n>>"},
        {cIndBlw, "<<Ind>> is below<<n>>"},
        {cPrAbvPRS, "Price has crossed Pivot/Resistance/Support Line from above"},
        {cPrBlwPRS, "Price has crossed Pivot/Resistance/Support Line from below"},
        {cPrAbvPRSn, "Price has crossed Pivot/Resistance/Support Line from above <<n>> bars ago"},
        {cPrBlwPRSn, "Price has crossed Pivot/Resistance/Support Line from below <<n>> bars ago"},
        {cPrAbvPRSnAny, "Price has crossed P/R/S Line from above in any of the last <<n>> bars"},
        {cPrBlwPRSnAny, "Price has crossed P/R/S Line from below in any of the last <<n>> bars"},
        {cPrAbvPRSby, "Price has been above P/R/S Line by <<x>>%"},
        {cPrBlwPRSby, "Price has been below P/R/S Line by <<x>>%"},
        {cPrAbvPRSwithin, "Price has been above P/R/S Line within <<x>>%"},
        {cPrBlwPRSwithin, "Price has been below P/R/S Line within <<x>>%"}
    }
    ''' <summary>
    ''' Stays Nothing until DefineSignals runs, and each Get*Signals function builds it on first
    ''' use.
    ''' </summary>
    Private m_htAlgoDefn As Hashtable

    ''' <summary>
    ''' Seeds g_htGuidelines with the default level lists, adding only the keys that are missing, so
    ''' values already stored are kept and repeated calls change nothing. GetGuideLinesDefn holds
    ''' the same keys and strings but does not read this table.
    ''' </summary>
    Public Sub ReadGuidelines2Memory()
        Try
            If Not g_htGuidelines.Contains(101) Then g_htGuidelines.Add(101, "-100,0,100")
            If Not g_htGuidelines.Contains(103) Then g_htGuidelines.Add(103, "30,70")
            If Not g_htGuidelines.Contains(104) Then g_htGuidelines.Add(104, "0")
            If Not g_htGuidelines.Contains(105) Then g_htGuidelines.Add(105, "0")
            If Not g_htGuidelines.Contains(106) Then g_htGuidelines.Add(106, "0")
            If Not g_htGuidelines.Contains(151) Then g_htGuidelines.Add(151, "30,70")
            If Not g_htGuidelines.Contains(152) Then g_htGuidelines.Add(152, "30,70")
            If Not g_htGuidelines.Contains(154) Then g_htGuidelines.Add(154, "30,70")
            If Not g_htGuidelines.Contains(155) Then g_htGuidelines.Add(155, "20,80")
            If Not g_htGuidelines.Contains(156) Then g_htGuidelines.Add(156, "20,80")
            If Not g_htGuidelines.Contains(157) Then g_htGuidelines.Add(157, "-85,-15")
            If Not g_htGuidelines.Contains(203) Then g_htGuidelines.Add(203, "-60,0,60")
            If Not g_htGuidelines.Contains(252) Then g_htGuidelines.Add(252, "0")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub DefineSignals()
        Dim i As Int32
        Try
            ' Rebuilds the lookup from m_aAlgoDefn on every call and replaces any earlier table. A
            ' repeated ID makes Hashtable.Add throw; the catch logs it, and the new table then
            ' holds only the rows before the repeat.
            m_htAlgoDefn = New Hashtable
            For i = 0 To m_aAlgoDefn.GetUpperBound(0)
                ' The key is boxed as Int32, which matches the Int32 constants the Get*Signals
                ' functions use for lookup.
                m_htAlgoDefn.Add(CType(m_aAlgoDefn(i, 0), Int32), m_aAlgoDefn(i, 1).ToString)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The exception argument is not used. The user sees one generic text that points to the log
    ''' file, where ErrorLog has recorded the details.
    ''' </summary>
    Public Sub ShowMessage(ByVal pex As Exception)
        MsgBox("Error occured. Please review the log file for more details.")
    End Sub

    ''' <summary>
    ''' Renders a template for AlgoDefn.Text in three passes: price words, then numbers, then study
    ''' labels. An HLC of -1 leaves HLC and Price untouched. Any other HLC replaces HLC with the
    ''' enum name and turns every Price into that name followed by Price. A Nothing n or ParamDefn
    ''' throws, and the catch returns an empty string.
    ''' </summary>
    Private Function GetAlgoDefn(ByVal AlgoID As Int32, ByVal HLC As eHLC, ByVal n() As Single, ByVal ParamDefn As String) As String
        Try
            Dim aDefn As String = GetAlgo(AlgoID)
            If HLC <> -1 Then
                aDefn = aDefn.Replace("<<hlc>>", HLC.ToString).Replace("HLC", HLC.ToString)
                aDefn = aDefn.Replace("Price", HLC.ToString & " Price")
            End If

            ' With two or more numbers, a template that holds both <<n>> and <<x>> takes n(0) as a
            ' whole count and n(1) as a two-decimal percentage. For example, cPriceHgrBy with HLC
            ' Close and n {5, 1.5} gives "Close Price is higher than Close Price 5 bars ago by
            ' 1.50%". Otherwise each n(i) fills <<n(i+1)>>, so cIndBetween with {20, 80} reads
            ' "between 20 and 80".
            If n.Length > 1 Then
                If aDefn.Contains("<<n>>") AndAlso aDefn.Contains("<<x>>") Then
                    aDefn = aDefn.Replace("<<n>>", n(0).ToString("#")).Replace("<<x>>", n(1).ToString("#0.00"))
                Else
                    For i As Int32 = 0 To n.Length - 1 Step 1
                        aDefn = aDefn.Replace("<<n" & CStr(i + 1) & ">>", n(i).ToString("#"))
                    Next
                End If
            ElseIf n.Length = 1 Then
                ' A single number fills both <<n>> and <<x>>. The "#" format prints 0 as an empty
                ' string, so a zero count leaves a gap in the sentence, and a fractional count is
                ' rounded, so 2.6 prints as 3.
                aDefn = aDefn.Replace("<<n>>", n(0).ToString("#")).Replace("<<x>>", n(0).ToString("#0.00"))
            End If

            ' A semicolon marks a two-study label: "EMA(5,2);EMA(20,2)" fills <<MA1>> and <<MA2>>,
            ' and any text after a second semicolon is ignored. Without a semicolon, the whole
            ' label fills both <<MA>> and <<Ind>>, whichever the template uses.
            If ParamDefn.Contains(";") Then
                Dim Params() As String = ParamDefn.Split(";"c)
                aDefn = aDefn.Replace("<<MA1>>", Params(0)).Replace("<<MA2>>", Params(1))
            Else
                aDefn = aDefn.Replace("<<MA>>", ParamDefn)
                aDefn = aDefn.Replace("<<Ind>>", ParamDefn)
            End If
            Return aDefn
        Catch pex As Exception
            ErrorLog(pex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Takes the second carriage-return-separated piece of the stack trace, drops its first six
    ''' characters and keeps a length computed from where ") in " occurs. It returns an empty string
    ''' when the trace has no second piece. There is no Try, so a Nothing stack trace or a negative
    ''' computed length throws to the caller.
    ''' </summary>
    Private Function GetModuleName(ByVal ex As Exception) As String
        Dim strStack As String = ex.StackTrace
        Dim elements() As String
        Dim iLengthOfModuleName As Int32
        Dim strModuleName As String = ""
        elements = strStack.Split(Convert.ToChar(vbCr))
        Dim iStart As Int32 = 6
        If UBound(elements) >= 1 Then
            iLengthOfModuleName = elements(1).Length - elements(1).IndexOf(") in ") - iStart - 5
            strModuleName = elements(1).Substring(iStart, iLengthOfModuleName)
        End If
        Return strModuleName
    End Function

    Public Function GetFormattedTime(ByVal pDate As DateTime) As String
        Try
            Dim sDate As String = ""
            ' The VB Format pattern "hh" is a 12-hour clock with no AM/PM marker, so a time of
            ' 14:05 and one of 02:05 both give "02:05".
            sDate = Format(pDate, "hh:mm")
            Return sDate
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Public Function GetFormattedDate(ByVal pDate As DateTime) As String
        Try
            Dim sDate As String = ""
            Dim sDay As String = ""
            Dim sMonth As String = ""
            ' Builds dd/MM/yy by hand. A day or month of 9 or less gets a leading zero, so day 5
            ' of month 3 starts "05/03/". Mid from position 3 keeps the last two digits of a
            ' four-digit year.
            If pDate.Day <= 9 Then sDay = "0"
            If pDate.Month <= 9 Then sMonth = "0"
            sDate = sDay & pDate.Day & "/" & sMonth & pDate.Month & "/" & Mid(pDate.Year.ToString, 3, 4)
            Return sDate
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Public Sub Create()
        Try
            ' Makes the shared previous-close pen dotted. Every drawing that uses the pen is
            ' affected, so this must run before the first draw; the other two pens keep their
            ' solid style.
            g_pnPreviousClose.DashStyle = Drawing.Drawing2D.DashStyle.Dot
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Declared through DllImport, so the empty body never runs, and calls go to the user32
    ''' function of the same name with the arguments marshalled as declared.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.DLL")> _
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, _
        ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' Also a user32 import. It releases mouse capture and returns whether the release succeeded.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.DLL")> _
    Public Function ReleaseCapture() As Boolean
    End Function

    Private Sub ofrmTickList_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_ofrmTickList.Disposed
        ' Clearing the reference when the form is disposed lets other code test g_ofrmTickList
        ' against Nothing to decide whether a new form is needed. Because the field is WithEvents,
        ' the assignment also detaches this handler.
        g_ofrmTickList = Nothing
    End Sub

    ''' <summary>
    ''' Builds the default colour scheme. The three-argument FromArgb colours are fully opaque,
    ''' while ChartText uses alpha 200 and CrossHair uses alpha 130, so both blend with what lies
    ''' beneath. Best5Bid, Best5Ask and AxisText copy other members, so they start equal to the tick
    ''' and text colours. stc is created before the Try, so a partly filled value is still returned
    ''' after a failure.
    ''' </summary>
    Public Function RestoreFactorySettings() As stColor
        Dim stc As New stColor
        Try
            stc.ChartBack = Color.Black
            stc.ChartText = Color.FromArgb(200, 202, 255, 122)
            stc.TickUp = Color.FromArgb(1, 205, 2)
            stc.TickDown = Color.FromArgb(255, 0, 0)
            stc.VolUp = Color.FromArgb(255, 56, 200, 64)
            stc.VolDn = Color.FromArgb(255, 255, 0, 0)
            stc.Best5Bid = stc.TickUp
            stc.Best5Ask = stc.TickDown
            stc.CrossHair = Color.FromArgb(130, 255, 255, 255)
            stc.AxisLine = Color.Gray
            stc.AxisText = stc.ChartText
            stc.GridLine = Color.FromArgb(0, 255, 230)
            stc.OAPLine = Color.FromArgb(255, 242, 122)
            stc.LTPFore = Color.FromArgb(175, 122, 255)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stc
    End Function

    Public Function GetRandomColor() As Color
        Try
            Dim clr As Color
            Dim oRandom As New Random
            ' Each channel is NextDouble scaled to the range 0 to 255 and rounded by CInt. A new
            ' Random is created on every call.
            clr = Color.FromArgb(CInt(oRandom.NextDouble * 255), CInt(oRandom.NextDouble * 255), _
                    CInt(oRandom.NextDouble * 255))
            ' When all three channels are below 128, the colour counts as too dark, and red is
            ' redrawn from Rnd in the range 127 to 255. For example, (40, 60, 90) becomes a colour
            ' with red of at least 127 and the same green and blue.
            If clr.R < 128 AndAlso clr.G < 128 AndAlso clr.B < 128 Then
                clr = Color.FromArgb(CInt(Rnd() * 128 + 127), clr.G, clr.B)
            End If
            Return clr
        Catch ex As Exception
            ErrorLog(ex)
            ' Exit Function leaves without assigning a result, so a failure returns the default
            ' Color value.
            Exit Function
        End Try
    End Function

    Public Sub CenterOnOwner(ByRef frm As Form)
        Dim iLeft, iTop As Int32
        Try
            ' Centres the form over its owner using integer halves. An owner with Left 100 and
            ' Width 800 and a form 300 wide give Left = 100 + 400 - 150 = 350, and Top is found
            ' the same way. A form without an owner raises NullReferenceException, which is
            ' logged, and the location stays unchanged.
            iLeft = frm.Owner.Left + (frm.Owner.Width \ 2) - (frm.Width \ 2)
            iTop = frm.Owner.Top + (frm.Owner.Height \ 2) - (frm.Height \ 2)
            frm.Location = New Point(iLeft, iTop)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the default level list for one study code, such as "30,70" for 103, or an empty
    ''' string for a code not listed. The table is rebuilt from literals on every call, so edits to
    ''' g_htGuidelines are not seen here, and both lists must be updated together when a code is
    ''' added.
    ''' </summary>
    Public Function GetGuideLinesDefn(ByVal iStudy As Int32) As String
        Try
            Dim htGL As New Hashtable
            htGL.Add(101, "-100,0,100")
            htGL.Add(103, "30,70")
            htGL.Add(104, "0")
            htGL.Add(105, "0")
            htGL.Add(106, "0")
            htGL.Add(151, "30,70")
            htGL.Add(152, "30,70")
            htGL.Add(154, "30,70")
            htGL.Add(155, "20,80")
            htGL.Add(156, "20,80")
            htGL.Add(157, "-85,-15")
            htGL.Add(203, "-60,0,60")
            htGL.Add(252, "0")
            If htGL.Contains(iStudy) Then
                Return htGL(iStudy).ToString
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Fills the series of a copy of stInd from Ticks, choosing the calculator by Study and reading
    ''' Params.Per by position. It then labels the copy through GetParamDefn and returns it; the
    ''' argument is passed ByVal, so the caller must keep the result. On an exception, such as a Per
    ''' array too short for the chosen study, the error is logged and the copy comes back with
    ''' whatever was set before the failure and without a fresh label.
    ''' </summary>
    Public Function CalcStudy(ByVal Ticks() As TickData, ByVal stInd As Indicator) As Indicator
        Try
            With stInd
                ' Per(0) is converted to a whole period, while Per(1) is passed as a Single.
                ' ZeroLag below calls the same CalcEMA with True as the fourth argument.
                If .Study = eStudies.EMA Then
                    .DrawInd.Data = CalcEMA(Ticks, Conv2Int(.Params.Per(0)), .Params.Per(1), False, _
                            .Params.HLC)
                ' Single-line studies write DrawInd.Data and multi-line studies write
                ' DrawInds.Data. This choice decides where HasData, Indicator.SubChart and
                ' PopulateOthProp later look for the result.
                ElseIf .Study = eStudies.MultMA Then
                    .DrawInds.Data = CalcMultMA(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)), _
                            Conv2Int(.Params.Per(2)), .Params.MA, .Params.HLC)
                ElseIf .Study = eStudies.ZeroLag Then
                    .DrawInd.Data = CalcEMA(Ticks, Conv2Int(.Params.Per(0)), .Params.Per(1), True, _
                            .Params.HLC)
                ElseIf .Study = eStudies.T3 Then
                    .DrawInd.Data = CalcT3(Ticks, Conv2Int(.Params.Per(0)), .Params.Per(1))
                ElseIf .Study = eStudies.AMA Then
                    .DrawInd.Data = CalcAMA(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)), Conv2Int(.Params.Per(2)))
                ElseIf .Study = eStudies.MAMA Then
                    ' MAMA passes both parameters as Single, with no conversion to whole periods.
                    .DrawInds.Data = CalcMAMA(Ticks, .Params.Per(0), .Params.Per(1))
                ElseIf .Study = eStudies.ModfFRAMA Then
                    .DrawInd.Data = CalcModfFRAMA(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)), Conv2Int(.Params.Per(2)))
                ElseIf .Study = eStudies.REMA Then
                    .DrawInd.Data = CalcREMA(Ticks, Conv2Int(.Params.Per(0)), .Params.Per(1))
                ElseIf .Study = eStudies.EVWMA Then
                    .DrawInd.Data = CalcEVWMA(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)))
                ElseIf .Study = eStudies.LAGUERRE Then
                    .DrawInd.Data = CalcLFMA(Ticks, .Params.Per(0))
                ElseIf .Study = eStudies.VIDYA Then
                    ' Per(1) is passed before Per(0) here, and GetParamDefn prints them in the
                    ' same order.
                    .DrawInd.Data = CalcVIDYA(Ticks, Conv2Int(.Params.Per(1)), Conv2Int(.Params.Per(0)))
                ' Any code at or below 50 that was not matched above goes to the generic CalcMA
                ' with one period. Because the named studies are tested first, a named study whose
                ' code is 50 or lower still reaches its own calculator; moving this test higher
                ' would capture those studies.
                ElseIf .Study <= 50 Then
                    .DrawInd.Data = CalcMA(.Study, Ticks, Conv2Int(.Params.Per(0)), .Params.HLC)
                ElseIf .Study = eStudies.BollBand Then
                    .DrawInds.Data = CalcBollBand(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)), .Params.HLC)
                ElseIf .Study = eStudies.PSAR Then
                    .DrawInd.Data = CalcParabolicSAR(Ticks, .Params.Per(0), .Params.Per(1))
                ElseIf .Study = eStudies.Ichimoku Then
                ElseIf .Study = eStudies.KeltnerOrg Then
                    .DrawInds.Data = CalcKeltnerOrg(Ticks, Conv2Int(.Params.Per(0)))
                ElseIf .Study = eStudies.KeltnerPop Then
                    .DrawInds.Data = CalcKeltnerPop(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)), _
                            Conv2Sng(.Params.Per(2)))
                ElseIf .Study = eStudies.KirshBand Then
                    .DrawInds.Data = CalcKirshBand(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)), _
                            Conv2Sng(.Params.Per(2)))
                ElseIf .Study = eStudies.MovAvgEnv Then
                    ' The envelope always uses eStudies.EMA, which CalcStudy routes to CalcEMA.
                    ' Per(2) and Per(3) are passed unconverted as Single.
                    .DrawInds.Data = CalcMAEnv(eStudies.EMA, Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)), _
                            .Params.Per(2), .Params.Per(3))
                    ' The closing GetParamDefn call writes the same MAEnv text again, so this
                    ' assignment is overwritten.
                    .ParamDefn = "MAEnv(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.Per(2) & _
                            "," & .Params.Per(3) & ")"
                ElseIf .Study = eStudies.Darvas Then
                    .DrawInds.Data = CalcDarvas(Ticks)
                ElseIf .Study = eStudies.Donchian Then
                    .DrawInds.Data = CalcDonchian(Ticks, Conv2Int(.Params.Per(0)))
                ElseIf .Study = eStudies.Stroller Then
                    .DrawInds.Data = CalcStrollerBand(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)), _
                            .Params.Per(2), Conv2Int(.Params.Per(3)))
                ElseIf .Study = eStudies.ATRChannel Then
                    .DrawInds.Data = CalcATRChannel(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)), _
                            Conv2Sng(.Params.Per(2)))
                ElseIf .Study = eStudies.AccBands Then
                    .DrawInds.Data = CalcAccBand(Ticks, Conv2Int(.Params.Per(0)), Conv2Int(.Params.Per(1)))
                ElseIf .Study = eStudies.ProjBands Then
                    .DrawInds.Data = CalcProjBands(Ticks, Conv2Int(.Params.Per(0)))
                ElseIf .Study = eStudies.StdErrBands Then
                    .DrawInds.Data = CalcStdErrB(Ticks, Conv2Int(.Params.Per(0)), .Params.Per(1))
                ElseIf .Study = eStudies.TD_RP Then
                    .DrawInds.Data = CalcTD_RP(Ticks)
                ElseIf .Study = eStudies.PvPt Then
                    .DrawInds.Data = CalcPVPT(Ticks)
                ElseIf .Study = eStudies.ZigZag Then
                    .DrawInds.Data = CalcZigZag(Ticks, .Params.Per(0))
                ElseIf .Study = eStudies.MedPr Then
                    .DrawInd.Data = CalcMedPr(Ticks)
                ElseIf .Study = eStudies.TypPr Then
                    .DrawInd.Data = CalcTypPr(Ticks)
                ElseIf .Study = eStudies.WCl Then
                    .DrawInd.Data = CalcWCl(Ticks)
                ElseIf .Study = eStudies.CCI Then
                    ' The branches from here on convert periods with CInt, which rounds halves to
                    ' even, so 14.5 becomes 14 and 15.5 becomes 16; the branches above use
                    ' Conv2Int.
                    .DrawInd.Data = CalcCCI(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.CopInd Then
                    .DrawInd.Data = CalcCopInd(Ticks, CInt(.Params.Per(0)), CInt(.Params.Per(1)), _
                            .Params.HLC, .Params.MA, .Params.MAPer)
                ElseIf .Study = eStudies.DeMarkInd Then
                    .DrawInd.Data = CalcDeMarkInd(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.KST Then
                    ' The four periods come from Per(0) to Per(3), each paired with a fixed 1, and
                    ' the MA type and HLC come from Params.
                    .DrawInd.Data = CalcKST(.Params.MA, _
                            Ticks, _
                            CInt(.Params.Per(0)), _
                            1, _
                            CInt(.Params.Per(1)), _
                            1, _
                            CInt(.Params.Per(2)), _
                            1, _
                            CInt(.Params.Per(3)), _
                            1, _
                            .Params.HLC)
                    ' Studies with a signal line then smooth their own result: CalcMA runs over
                    ' DrawInd.Data with Params.MA and MAPer to fill DrawMA, so this average
                    ' follows the indicator rather than the price. The same step follows ROC,
                    ' TRIX, RMI, RSI, RSISmooth, CMO and MACD.
                    .DrawMA.Data = CalcMA(.Params.MA, .DrawInd.Data, .Params.MAPer)
                ElseIf .Study = eStudies.ROC Then
                    .DrawInd.Data = CalcROCAbs(Ticks, CInt(.Params.Per(0)), .Params.HLC)
                    .DrawMA.Data = CalcMA(.Params.MA, .DrawInd.Data, .Params.MAPer)
                ElseIf .Study = eStudies.TRIX Then
                    .DrawInd.Data = CalcTRIX(Ticks, CInt(.Params.Per(0)), .Params.HLC)
                    .DrawMA.Data = CalcMA(.Params.MA, .DrawInd.Data, .Params.MAPer)
                ElseIf .Study = eStudies.RSICutler Then
                    .DrawInd.Data = CalcRSICutler(Ticks, CInt(.Params.Per(0)), .Params.HLC)
                ElseIf .Study = eStudies.RMI Then
                    .DrawInd.Data = CalcRMI(Ticks, CInt(.Params.Per(0)), CInt(.Params.Per(1)), _
                            .Params.HLC)
                    .DrawMA.Data = CalcMA(.Params.MA, .DrawInd.Data, .Params.MAPer)
                ElseIf .Study = eStudies.RSI Then
                    .DrawInd.Data = CalcRSI(Ticks, CInt(.Params.Per(0)), .Params.HLC)
                    .DrawMA.Data = CalcMA(.Params.MA, .DrawInd.Data, .Params.MAPer)
                ElseIf .Study = eStudies.RSISmooth Then
                    .DrawInd.Data = CalcRSISmooth(Ticks, CInt(.Params.Per(0)), CInt(.Params.Per(1)))
                    .DrawMA.Data = CalcMA(.Params.MA, .DrawInd.Data, .Params.MAPer)
                ElseIf .Study = eStudies.StocF Then
                    ' StocF takes MAPer as its second length and does not read Per(1).
                    .DrawInds.Data = CalcStochF(Ticks, CInt(.Params.Per(0)), .Params.MAPer)
                ElseIf .Study = eStudies.StocS Then
                    .DrawInds.Data = CalcStochS(Ticks, CInt(.Params.Per(0)), CInt(.Params.Per(1)), .Params.MAPer)
                ElseIf .Study = eStudies.WillR Then
                    .DrawInd.Data = CalcWilliamsR(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.Aroon Then
                    .DrawInd.Data = CalcAO(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.CMF Then
                    .DrawInd.Data = CalcCMF(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.CMO Then
                    .DrawInd.Data = CalcCMO(Ticks, CInt(.Params.Per(0)))
                    .DrawMA.Data = CalcMA(.Params.MA, .DrawInd.Data, .Params.MAPer)
                ElseIf .Study = eStudies.MFI Then
                    .DrawInd.Data = CalcMFI(Ticks, CInt(.Params.Per(0)), .Params.HLC)
                ElseIf .Study = eStudies.ATR Then
                    .DrawInd.Data = CalcATR(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.CVI Then
                    .DrawInd.Data = CalcCHV(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.NVol Then
                    .DrawInds.Data = CalcNotis(Ticks)
                ElseIf .Study = eStudies.WildVol Then
                    .DrawInd.Data = CalcWildVol(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.ADX Then
                    .DrawInds.Data = CalcADX(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.ADXR Then
                    .DrawInd.Data = CalcADXR(Ticks, CInt(.Params.Per(0)))
                ElseIf .Study = eStudies.MACD Then
                    .DrawInd.Data = CalcMACD(Ticks, CInt(.Params.Per(0)), CInt(.Params.Per(1)), .Params.HLC)
                    .DrawMA.Data = CalcMA(.Params.MA, .DrawInd.Data, .Params.MAPer)
                ElseIf .Study = eStudies.MACDh Then
                    ' MACDh always uses the close, does not read Params.HLC, and takes MAPer as
                    ' its third period.
                    .DrawInd.Data = CalcMACDh(Ticks, CInt(.Params.Per(0)), CInt(.Params.Per(1)), .Params.MAPer, eHLC.Close)
                ElseIf .Study = eStudies.OBV Then
                    ' OBV fills the Int64 OBV series instead of Data. DrawInd.HasData accepts
                    ' either series, so later steps still see this result.
                    .DrawInd.OBV = CalcOBV(Ticks, .Params.HLC)
                End If
                ' This runs for every study, including one that matched no branch, in which case
                ' GetParamDefn returns an empty label.
                .ParamDefn = GetParamDefn(stInd)
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stInd
    End Function

    ''' <summary>
    ''' Builds the display label for a study from its code and parameters, with the same branch
    ''' order as CalcStudy. Single values are concatenated with the current culture, so Per {10, 2}
    ''' gives "EMA(10,2)", but a value such as 0.02 may print with a comma under some cultures and
    ''' blur the separators. A code that matches no branch gives an empty string.
    ''' </summary>
    Public Function GetParamDefn(ByVal stInd As Indicator) As String
        Dim sParamDefn As String = String.Empty
        Try
            With stInd
                If .Study = eStudies.EMA Then
                    sParamDefn = "EMA(" & .Params.Per(0) & "," & .Params.Per(1) & ")"
                ElseIf .Study = eStudies.MultMA Then
                    sParamDefn = "MultMA(" & .Params.Per(0) & "," & .Params.Per(1) & "," & _
                            .Params.Per(2) & ")"
                ElseIf .Study = eStudies.ZeroLag Then
                    sParamDefn = "ZLEMA(" & .Params.Per(0) & "," & .Params.Per(1) & ")"
                ElseIf .Study = eStudies.T3 Then
                    sParamDefn = "T3(" & .Params.Per(0) & "," & .Params.Per(1) & ")"
                ElseIf .Study = eStudies.AMA Then
                    sParamDefn = "AMA(" & .Params.Per(0) & "," & .Params.Per(1) & "," & _
                            .Params.Per(2) & ")"
                ElseIf .Study = eStudies.MAMA Then
                    sParamDefn = "MAMA(" & .Params.Per(0) & "," & .Params.Per(1) & ")"
                ElseIf .Study = eStudies.ModfFRAMA Then
                    sParamDefn = "ModfFRAMA(" & .Params.Per(0) & "," & .Params.Per(1) & _
                            "," & .Params.Per(2) & ")"
                ElseIf .Study = eStudies.REMA Then
                    sParamDefn = "REMA(" & .Params.Per(0) & "," & .Params.Per(1) & ")"
                ElseIf .Study = eStudies.EVWMA Then
                    ' The second EVWMA parameter is shown only when it is non-zero: {20, 0} gives
                    ' "EVWMA(20)" and {20, 5} gives "EVWMA(20,5)". IIf returns Object, hence the
                    ' ToString.
                    sParamDefn = "EVWMA(" & .Params.Per(0) & _
                            IIf(.Params.Per(1) = 0, "", "," & .Params.Per(1)).ToString & ")"
                ElseIf .Study = eStudies.LAGUERRE Then
                    sParamDefn = "LFMA(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.VIDYA Then
                    sParamDefn = "VIDYA(," & .Params.Per(1) & "," & .Params.Per(0) & ")"
                ElseIf .Study <= 50 Then
                    ' Generic moving averages use the enum name of Study as the label, so renaming
                    ' an eStudies member changes this text.
                    sParamDefn = .Study.ToString & "(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.BollBand Then
                    sParamDefn = "BollBand(" & .Params.Per(0) & "," & .Params.Per(1) & ")"
                ElseIf .Study = eStudies.PSAR Then
                    sParamDefn = "PSAR(" & .Params.Per(0) & "," & .Params.Per(1) & ")"
                ElseIf .Study = eStudies.Ichimoku Then
                ElseIf .Study = eStudies.KeltnerOrg Then
                    sParamDefn = "KeltnerOrg(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.KeltnerPop Then
                    sParamDefn = "KeltnerPop(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.Per(2) & ")"
                ElseIf .Study = eStudies.KirshBand Then
                    sParamDefn = "KirshBand(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.Per(2) & ")"
                ElseIf .Study = eStudies.MovAvgEnv Then
                    sParamDefn = "MAEnv(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.Per(2) & "," & .Params.Per(3) & ")"
                ElseIf .Study = eStudies.Darvas Then
                    sParamDefn = "Darvas()"
                ElseIf .Study = eStudies.Donchian Then
                    sParamDefn = "Donchian(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.Stroller Then
                    sParamDefn = "Stroller(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.Per(2) & "," & .Params.Per(3) & ")"
                ElseIf .Study = eStudies.ATRChannel Then
                    sParamDefn = "ATRChannel(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.Per(2) & ")"
                ElseIf .Study = eStudies.AccBands Then
                    sParamDefn = "AccBand(" & .Params.Per(0) & "," & .Params.Per(1) & ")"
                ElseIf .Study = eStudies.ProjBands Then
                    sParamDefn = "ProjBands(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.StdErrBands Then
                    sParamDefn = "StdErrB(" & .Params.Per(0) & "," & .Params.Per(1) & ")"
                ElseIf .Study = eStudies.TD_RP Then
                    sParamDefn = "TD_RP()"
                ElseIf .Study = eStudies.PvPt Then
                    sParamDefn = "PVPT()"
                ElseIf .Study = eStudies.ZigZag Then
                    sParamDefn = "ZigZag(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.MedPr Then
                    sParamDefn = "MedPr()"
                ElseIf .Study = eStudies.TypPr Then
                    sParamDefn = "TypPr()"
                ElseIf .Study = eStudies.WCl Then
                    sParamDefn = "WCl()"
                ElseIf .Study = eStudies.CCI Then
                    sParamDefn = "CCI(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.CopInd Then
                    sParamDefn = "CopInd(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.MA.ToString & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.DeMarkInd Then
                    sParamDefn = "DeMark(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.KST Then
                    ' The ","c Char literals join the same way as the string commas around them.
                    ' The label lists the four periods, then HLC and MA by enum name, then MAPer.
                    sParamDefn = "KST(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.Per(2) & ","c _
                            & .Params.Per(3) & "," & .Params.HLC.ToString & ","c _
                            & .Params.MA.ToString & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.ROC Then
                    sParamDefn = "ROC(" & .Params.Per(0) & "," & .Params.HLC.ToString & "," & .Params.MA.ToString & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.TRIX Then
                    sParamDefn = "TRIX(" & .Params.Per(0) & "," & .Params.HLC.ToString & "," & .Params.MA.ToString & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.RSICutler Then
                    sParamDefn = "RSICutler(" & .Params.Per(0) & "," & .Params.HLC.ToString & ")"
                ElseIf .Study = eStudies.RMI Then
                    sParamDefn = "RMI(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.HLC.ToString _
                            & "," & .Params.MA.ToString & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.RSI Then
                    sParamDefn = "RSI(" & .Params.Per(0) & "," & .Params.HLC.ToString & "," & .Params.MA.ToString & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.RSISmooth Then
                    sParamDefn = "SmoothRSI(" & .Params.Per(0) & "," & .Params.HLC.ToString & "," & .Params.Per(1) & "," & .Params.MA.ToString & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.StocF Then
                    sParamDefn = "StochF(" & .Params.Per(0) & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.StocS Then
                    sParamDefn = "StochS(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.WillR Then
                    sParamDefn = "WillR(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.Aroon Then
                    sParamDefn = "Aroon(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.CMF Then
                    sParamDefn = "CMF(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.CMO Then
                    sParamDefn = "CMO(" & .Params.Per(0) & "," & .Params.MA.ToString & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.MFI Then
                    sParamDefn = "MFI(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.ATR Then
                    sParamDefn = "ATR(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.CVI Then
                    sParamDefn = "CHV(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.NVol Then
                    sParamDefn = "Notis()"
                ElseIf .Study = eStudies.WildVol Then
                    sParamDefn = "WilderVol(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.ADX Then
                    sParamDefn = "ADX(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.ADXR Then
                    sParamDefn = "ADXR(" & .Params.Per(0) & ")"
                ElseIf .Study = eStudies.MACD Then
                    ' The MACD and MACDh labels leave out the price field and MA type and show
                    ' only the two periods and MAPer.
                    sParamDefn = "MACD(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.MACDh Then
                    sParamDefn = "MACDh(" & .Params.Per(0) & "," & .Params.Per(1) & "," & .Params.MAPer & ")"
                ElseIf .Study = eStudies.OBV Then
                    sParamDefn = "OBV()"
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return sParamDefn
    End Function

    Public Function PopulateOthProp(ByVal stInd As Indicator) As Indicator
        Try
            ' Copies display settings into the series that CalcStudy filled, so this must run
            ' after CalcStudy. DrawInd takes aLP(0), DrawMA takes aLP(1) and DrawInds takes the
            ' whole aLP array, and SubChart and IndScale come from Params. aLP needs two entries
            ' when DrawMA has data; a shorter array throws, the error is logged, and the copy is
            ' returned with the earlier steps applied.
            If stInd.DrawInd.HasData() Then
                stInd.DrawInd.LineProp = stInd.aLP(0)
                stInd.DrawInd.SubChart = stInd.Params.SubChart
                stInd.DrawInd.IndScale = stInd.Params.IndScale
            End If
            If stInd.DrawMA.HasData() Then
                stInd.DrawMA.LineProp = stInd.aLP(1)
            End If
            If stInd.DrawInds.HasData Then
                ' This assigns the array reference, so DrawInds.LineProp and aLP then refer to the
                ' same array object, and an element changed through one is seen through the other.
                stInd.DrawInds.LineProp = stInd.aLP
                stInd.DrawInds.SubChart = stInd.Params.SubChart
                stInd.DrawInds.IndScale = stInd.Params.IndScale
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stInd
    End Function

#End Region

#Region " Algo - Automated Signal Trigerring Process "

    'The first column is the Algo Number and the second is the description of the Algo.

    Public Function GetAlgo(ByVal iAlgoID As Int32) As String
        ' Scans the array linearly instead of using m_htAlgoDefn, so it works before DefineSignals
        ' has run. It returns the first row with the ID, or an empty string when no row matches.
        Try
            Dim i As Int32
            For i = 0 To m_aAlgoDefn.GetUpperBound(0)
                If CType(m_aAlgoDefn(i, 0), Int32) = iAlgoID Then
                    Return m_aAlgoDefn(i, 1).ToString
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ' This functions returns the set of Price crossover Algos. 

    Public Function GetPriceCOSignals() As clsValDescPair()
        Try
            ' The order of this array is the order in which the choices appear, independent of the
            ' row order in m_aAlgoDefn. Here it runs from 1 to 30 in numeric order.
            Dim aPriceCOSignals() As Int32 = New Int32() {cPriceCOAbv, cPriceCOBlw, _
                                                          cPriceRising, cPriceFalling, _
                                                          cMARising, cMAFalling, _
                                                          cPriceChgdDir, cMAChgdDir, _
                                                          cPriceCOAbvN, cPriceCOBlwN, _
                                                          cPriceCOAbvNAny, cPriceCOBlwNAny, _
                                                          cPriceBeenAbvMA, cPriceBeenBlwMA, _
                                                          cPriceTurnedUp, cPriceTurnedDn, _
                                                          cMATurnedUp, cMATurnedDn, _
                                                          cPriceAbvMAby, cPriceBlwMABy, _
                                                          cPriceAbvMAWithin, cPriceBlwMAWithin, _
                                                          cPriceHigherThanPrev, cPriceLowerThanPrev, _
                                                          cMAHigherThanPrev, cMALowerThanPrev, _
                                                          cPriceHgrBy, cPriceLwrBy, _
                                                          cMAHgrBy, cMALwrBy _
                                                          }
            ' The result is sized to the ID list, so adding an ID to the list grows the result
            ' with no other change, provided m_aAlgoDefn has a template for that ID.
            Dim aSignals(aPriceCOSignals.Length - 1) As clsValDescPair
            Dim i As Int32
            ' The lookup table is built on first use. An ID with no template makes ToString on
            ' Nothing throw, and the whole call then returns an empty array rather than a partial
            ' list.
            If m_htAlgoDefn Is Nothing Then DefineSignals()
            For i = 0 To aPriceCOSignals.Length - 1
                aSignals(i) = New clsValDescPair(aPriceCOSignals(i), m_htAlgoDefn(aPriceCOSignals(i)).ToString)
            Next
            Return aSignals
        Catch ex As Exception
            ErrorLog(ex)
            Return New clsValDescPair() {}
        End Try
    End Function

    ' This functions returns the set of Moving Average crossover Algos. 

    Public Function GetMACOSignals() As clsValDescPair()
        Try
            ' Built the same way as the price list, over the two-average IDs 51 to 80 in numeric
            ' order.
            Dim aMACOSignals() As Int32 = _
                 New Int32() {cMA1COAbv, cMA1COBlw, _
                              cMA1Rising, cMA1Falling, _
                              cMA2Rising, cMA2Falling, _
                              cMA1ChgdDir, cMA2ChgdDir, _
                              cMA1COAbvN, cMA1COBlwN, _
                              cMA1COAbvNAny, cMA1COBlwNAny, _
                              cMA1BeenAbvMA2, cMA1BeenBlwMA2, _
                              cMA1TurnedUp, cMA1TurnedDn, _
                              cMA2TurnedUp, cMA2TurnedDn, _
                              cMA1AbvMA2by, cMA1BlwMA2By, _
                              cMA1AbvMA2Within, cMA1BlwMA2Within, _
                              cMA1HigherThanPrev, cMA1LowerThanPrev, _
                              cMA2HigherThanPrev, cMA2LowerThanPrev, _
                              cMA1HgrBy, cMA1LwrBy, _
                              cMA2HgrBy, cMA2LwrBy}
            Dim aSignals(aMACOSignals.Length - 1) As clsValDescPair
            Dim i As Int32
            If m_htAlgoDefn Is Nothing Then DefineSignals()
            For i = 0 To aMACOSignals.Length - 1
                aSignals(i) = New clsValDescPair(aMACOSignals(i), m_htAlgoDefn(aMACOSignals(i)).ToString)
            Next
            Return aSignals
        Catch ex As Exception
            ErrorLog(ex)
            Return New clsValDescPair() {}
        End Try
    End Function

    ' This function returns the set of signals triggered due to covering or crossing Bands. 

    Public Function GetBandSignals() As clsValDescPair()
        Try
            ' Lists the 15 band IDs in numeric order. Templates that name HLC appear here
            ' unchanged, because only GetAlgoDefn substitutes that word.
            Dim aBndCOSignals() As Int32 = _
                 New Int32() {cAbvUB, cCloseCOAbvUB, cCloseCOBlwUB, _
                              cBlwLB, cCloseCOAbvLB, cCloseCOBlwLB, _
                              cHighCOAbvUB, cLowCOBlwLB, cCOAbvMB, _
                              cCOBlwMB, cBandRising, cBandFalling, _
                              cBandChgdDir, cBandTurnedUp, cBandTurnedDn _
                              }
            Dim aSignals(aBndCOSignals.Length - 1) As clsValDescPair
            Dim i As Int32
            If m_htAlgoDefn Is Nothing Then DefineSignals()
            For i = 0 To aBndCOSignals.Length - 1
                aSignals(i) = New clsValDescPair(aBndCOSignals(i), m_htAlgoDefn(aBndCOSignals(i)).ToString)
            Next
            Return aSignals
        Catch ex As Exception
            ErrorLog(ex)
            Return New clsValDescPair() {}
        End Try
    End Function

    ' This function returns the set of signals triggered due to cross over (Covering of) 
    ' defined levels in another studies or between the study and its Moving Average line.

    Public Function GetIndSignals() As clsValDescPair()
        Try
            ' Lists 35 IDs: 151 to 182 in order, followed by the fixed-level tests 191 to 193.
            Dim aIndCOSignals() As Int32 = _
                 New Int32() {cIndCOAbv, cIndCOBlw, _
                              cIndEntOB, cIndInOB, cIndExitOB, _
                              cIndEntOS, cIndInOS, cIndExitOS, _
                              cIndRising, cIndFalling, cSLRising, _
                              cSLFalling, cIndChgdDir, cSLChgdDir, _
                              cIndCOAbvN, cIndCOBlwN, _
                              cIndCOAbvNAny, cIndCOBlwNAny, _
                              cIndBeenAbvSL, cIndBeenBlwSL, _
                              cIndTurnedUp, cIndTurnedDn, _
                              cSLTurnedUp, cSLTurnedDn, _
                              cIndAbvSLby, cIndBlwSLBy, cIndAbvSLWithin, _
                              cIndBlwSLWithin, _
                              cIndCOTLAbv, cIndCOTLBlw, cIndHigherThanPrev, _
                              cIndLowerThanPrev, cIndBetween, cIndAbv, cIndBlw _
                              }

            Dim aSignals(aIndCOSignals.Length - 1) As clsValDescPair
            Dim i As Int32
            If m_htAlgoDefn Is Nothing Then DefineSignals()
            For i = 0 To aIndCOSignals.Length - 1
                aSignals(i) = New clsValDescPair(aIndCOSignals(i), m_htAlgoDefn(aIndCOSignals(i)).ToString)
            Next
            Return aSignals
        Catch ex As Exception
            ErrorLog(ex)
            Return New clsValDescPair() {}
        End Try
    End Function

    Public Function GetIndSignals1() As clsValDescPair()
        Try
            ' Lists 16 IDs without any signal-line or trigger-line test. Here the fixed-level
            ' tests 191 to 193 come before 181 and 182.
            Dim aIndSignals() As Int32 = _
                 New Int32() {cIndEntOB, cIndInOB, cIndExitOB, _
                              cIndEntOS, cIndInOS, cIndExitOS, _
                              cIndRising, cIndFalling, cIndChgdDir, _
                              cIndTurnedUp, cIndTurnedDn, _
                              cIndBetween, cIndAbv, cIndBlw, _
                              cIndHigherThanPrev, cIndLowerThanPrev _
                              }

            Dim aSignals(aIndSignals.Length - 1) As clsValDescPair
            Dim i As Int32
            If m_htAlgoDefn Is Nothing Then DefineSignals()
            For i = 0 To aIndSignals.Length - 1
                aSignals(i) = New clsValDescPair(aIndSignals(i), m_htAlgoDefn(aIndSignals(i)).ToString)
            Next
            Return aSignals
        Catch ex As Exception
            ErrorLog(ex)
            Return New clsValDescPair() {}
        End Try
    End Function

    Public Function GetBrkOutSignals() As clsValDescPair()
        Try
            ' Lists the ten pivot-line IDs, 201 to 210, in numeric order.
            Dim aBrkOutSignals() As Int32 = _
                 New Int32() {cPrAbvPRS, cPrBlwPRS, cPrAbvPRSn, _
                              cPrBlwPRSn, cPrAbvPRSnAny, cPrBlwPRSnAny, _
                              cPrAbvPRSby, cPrBlwPRSby, cPrAbvPRSwithin, _
                              cPrBlwPRSwithin}
            Dim aSignals(aBrkOutSignals.Length - 1) As clsValDescPair
            Dim i As Int32
            If m_htAlgoDefn Is Nothing Then DefineSignals()
            For i = 0 To aBrkOutSignals.Length - 1
                aSignals(i) = New clsValDescPair(aBrkOutSignals(i), m_htAlgoDefn(aBrkOutSignals(i)).ToString)
            Next
            Return aSignals
        Catch ex As Exception
            ErrorLog(ex)
            Return New clsValDescPair() {}
        End Try
    End Function

    ''' <summary>
    ''' Stored as Int16, starting at None = 0. Algo.Text prints the member name, so renaming a
    ''' member, including the spelling BandsSingal, changes that text.
    ''' </summary>
    Public Enum eIndChkType As Int16
        None
        PriceCrossover
        MovingAverageCrossover
        BandsSingal
        OtherIndSignal
        BreakOut
    End Enum

    ''' <summary>
    ''' Study codes (TechStudies eStudies values) that the chart window and tick listing draw or
    ''' show in their own way.
    ''' </summary>
    Public Enum eStudy As Int32
        eStudParbolicSAR = 52
        eStudZigZag = 67
        AccumDistrn = 305
    End Enum

#End Region

    Public Function FormatVol(ByVal lVol As Int64) As String
        Try
            ' Shortens a volume to one decimal with a suffix: 999 stays "999", 45,600 becomes
            ' "45.6T", 250,000 becomes "2.5L" and 32,000,000 becomes "3.2C". The / operator yields
            ' a Double, so nothing is truncated before formatting. Negative volumes fail the first
            ' test and fall through to the last branch.
            If lVol >= 0 AndAlso lVol < 1000 Then
                Return lVol.ToString("#0")
            ElseIf lVol >= 1000 AndAlso lVol < 100000 Then
                ' Values just under a threshold can round up within their own band, so 99,999
                ' shows as "100.0T" rather than moving to the next suffix.
                Return (lVol / 1000).ToString("#0.0") & "T"
            ElseIf lVol >= 100000 AndAlso lVol < 10000000 Then
                Return (lVol / 100000).ToString("#0.0") & "L"
            Else
                Return (lVol / 10000000).ToString("#0.0") & "C"
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return lVol.ToString("#0")
        End Try
    End Function

    Public Function GetColor(ByVal oldColor As Color) As Color
        Try
            ' Opens a modal colour picker preset to oldColor and returns the choice, or oldColor
            ' when the dialog is cancelled. If the dialog throws, the error is logged and the
            ' function reaches no Return, so it yields the default Color value.
            Dim cls As New System.Windows.Forms.ColorDialog
            cls.Color = oldColor
            If cls.ShowDialog() = DialogResult.OK Then
                Return cls.Color
            Else
                Return oldColor
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

End Module
