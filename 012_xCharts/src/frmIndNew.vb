' Lets the user pick a technical indicator from tabbed lists, set its parameters in a separate
' options form, and passes the finished indicator definition back to the caller through events.
' Picking a list item looks up the study's definition string in m_htDefn. GetOptions parses that
' string into control and text-box settings, and ShowOptForm opens or reloads frmOptions with
' them. When that form closes with OK, frmOptFormClosed either calculates the study from
' Ticks2Plot and raises DrawInd, or, when back testing or defining an algo, raises OnAddIndicator
' with the uncalculated definition. Callers set the mode flags and InitPosn before the form loads,
' and LPs and Params carry each study's last settings between picks.
Imports TechStudies.mdlStruct
Imports TechStudies.mdlBusLogic
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.clsValDescPair
Imports xCharts.mdlCommon
Imports DrawingObjects.DrawingObjects

Partial Public Class frmIndNew
    ' Declare variables
    Private m_Ticks2Plot() As TickData                                      ' Stores all the ticks for the charts
    ''' <summary>
    ''' Values are Indicator structures; SubChartOptions counts entries whose Study exceeds 100 as
    ''' sub-chart indicators and lists their ParamDefn as plot targets.
    ''' </summary>
    Private m_htInds As Hashtable                                           ' Stores the indicators and their current settings
    Private m_bVolInPriceChart As Boolean                                   ' Stores whether volume chart is to be plotted in price chart
    ''' <summary>
    ''' ShowOptForm reads this only when it is not Nothing, but frmOptFormClosed calls Contains on
    ''' it after an OK in chart mode, so it must be set before then.
    ''' </summary>
    Private m_LPs As Hashtable                                              ' Key is indicator code, value is array of linepropns
    ''' <summary>
    ''' Same rule as m_LPs: optional for ShowOptForm, required when the options form closes with OK
    ''' outside back test and algo mode.
    ''' </summary>
    Private m_Params As Hashtable                                           ' Collection of parameters for each indicator
    ''' <summary>
    ''' X is used as the form's Top and Y as its Left; an X of -1 leaves the default position (see
    ''' AfterFormLoad).
    ''' </summary>
    Private m_InitPosn As Point                                             ' Stores the position of the form
    Private m_bBackTest As Boolean                                          ' True is it's back testing
    Private m_BkTestID As Integer                                           ' Back Test ID is appl.
    Private m_bAdvCharts As Boolean                                         ' True if advanced charts is to be provided
    Private m_Ind As mdlCommon.Indicator                                    ' Stores the indicator selected
    ''' <summary>
    ''' Copied from the options form when it closes, whatever the result, and exposed through
    ''' dlgRes.
    ''' </summary>
    Private m_dlgRes As DialogResult                                        ' Result obtained from the indicatos
    Private m_bAlgoDefn As Boolean                                          ' Whether algo is being defined
    Private m_IndChkType As mdlCommon.eIndChkType                           ' indicator check type - MA, Band or both  
    ''' <summary>
    ''' Keyed by study code; each value is the definition string that GetOptions parses. It is
    ''' filled once by SetControls during Load.
    ''' </summary>
    Private m_htDefn As New Hashtable                                       ' Heading defn for all inds

    ' Events
    Public Event DrawInd()                                                 ' Event called when close
    ''' <summary>
    ''' Raised instead of DrawInd when back testing or defining an algo, so the receiver gets
    ''' options and params but no calculated data.
    ''' </summary>
    Public Event OnAddIndicator(ByVal IndDet As mdlCommon.Indicator)       ' Event when add pressed w/o chart populated


    ''' <summary>
    ''' Declared WithEvents so frmOptFormClosed can use Handles; assigning Nothing or a new instance
    ''' moves that handler with the variable.
    ''' </summary>
    WithEvents m_ofrmOpt As frmOptions
    Private m_ofrmSearch As frmSearch

    ''' <summary>
    ''' Collects every list item whose text contains the search text, from each list still on a tab,
    ''' and shows the matches in frmSearch.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            Dim saInds(,) As Object
            ' Rows are the second dimension because ReDim Preserve can only grow the last one, so
            ' each match appends a column of four fields: text, study value, tab caption and
            ' source list.
            ReDim saInds(3, -1)
            ' Like with * on both sides means "contains"; both sides are upper-cased so the match
            ' ignores case. An empty box gives "**", which matches every item. Characters such as
            ' ? # [ typed by the user act as Like wildcards.
            Dim sSearchName As String = "*" & xtbSearch.Text & "*"

            Dim arrLst() As ListBox = {lstMA, lstBand, lstMom, lstOBOS, lstOsc, lstVol, lstOth}
            Dim arrTab() As TabPage = {tpgMAs, tpgBands, tpgMom, tpgOBOS, tpgOsc, tpgVol, tpgOth}
            Dim i As Integer

            ' Check each listbox if visible
            For Each lstBox As ListBox In arrLst
                ' A list whose tab was removed (algo mode) is skipped; lists on tabs not in front
                ' are searched too.
                If tabInd.TabPages.Contains(CType(lstBox.Parent, TabPage)) Then

                    For i = 0 To lstBox.Items.Count - 1
                        Dim sVal As String = lstBox.Items(i).ToString
                        If sVal.ToUpper Like sSearchName.ToUpper Then
                            Dim iNextInd As Integer
                            ReDim Preserve saInds(3, saInds.GetUpperBound(1) + 1)
                            iNextInd = saInds.GetUpperBound(1)
                            saInds(0, iNextInd) = lstBox.Items(i).ToString
                            saInds(1, iNextInd) = CType(lstBox.Items(i), clsValDescPair).Value
                            saInds(2, iNextInd) = lstBox.Parent.Text
                            ' The ListBox itself is stored so SearchFormClosing can find which tab
                            ' and list to select when the user picks a row.
                            saInds(3, iNextInd) = lstBox
                        End If
                    Next
                End If

            Next

            ' Upper bound stays -1 from the initial ReDim when nothing matched.
            If saInds.GetUpperBound(1) >= 0 Then
                ' Reuses the search form if it is still open, otherwise creates a fresh one.
                If m_ofrmSearch Is Nothing OrElse m_ofrmSearch.IsDisposed Then m_ofrmSearch = New frmSearch
                m_ofrmSearch.MdiParent = MdiParent
                m_ofrmSearch.ShowInTaskbar = False
                m_ofrmSearch.BringToFront()
                m_ofrmSearch.Show()
                ' Removed again in SearchFormClosing.
                AddHandler m_ofrmSearch.FormClosing, AddressOf SearchFormClosing
                ' Filled after Show so the grid loads into a form that is already displayed.
                m_ofrmSearch.PopGrid(saInds)
            Else
                MsgBox("No indicators founds by that name")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When the search form closes with OK, brings the chosen indicator's tab to the front and
    ''' selects the item in its list.
    ''' </summary>
    Private Sub SearchFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Try
            Dim arrLst() As ListBox = {lstMA, lstBand, lstMom, lstOBOS, lstOsc, lstVol, lstOth}
            Dim arrTab() As TabPage = {tpgMAs, tpgBands, tpgMom, tpgOBOS, tpgOsc, tpgVol, tpgOth}

            ' Detaches first so each AddHandler in btnSearch is paired with one removal.
            RemoveHandler m_ofrmSearch.FormClosing, AddressOf SearchFormClosing
            If m_ofrmSearch.DialogResult = DialogResult.OK Then
                Dim lstTemp As ListBox
                lstTemp = m_ofrmSearch.lst

                Dim intPos As Integer
                ' IndexOf relies on arrLst and arrTab being in the same order, e.g. a match from
                ' lstVol (index 5) selects tpgVol.
                intPos = Array.IndexOf(arrLst, lstTemp)
                If intPos <> -1 Then tabInd.SelectedTab = arrTab(intPos)

                ' Setting a ListBox's Text selects the item with that text. If this changes the
                ' selection, SelectedIndexChanged fires and lstSelectedIndexChanged opens the
                ' options form for it.
                lstTemp.Text = m_ofrmSearch.Ind.ToString
                m_ofrmSearch.Close()
            End If
        Catch ex As Exception ' Some other exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Called when form is loaded
    Private Sub frmInd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lists are filled only while empty, so a list already filled before Load keeps its items.
        Try
            m_Ind = Nothing
            If lstMA.Items.Count = 0 Then lstMA.Items.AddRange(GetAllMA())
            If lstBand.Items.Count = 0 Then lstBand.Items.AddRange(GetAllBands())
            If lstMom.Items.Count = 0 Then lstMom.Items.AddRange(GetAllMomInds())
            If lstOBOS.Items.Count = 0 Then lstOBOS.Items.AddRange(GetAllOBOSInds())
            If lstOsc.Items.Count = 0 Then lstOsc.Items.AddRange(GetAllOscInds())
            If lstVol.Items.Count = 0 Then lstVol.Items.AddRange(GetAllVolInds())
            If lstOth.Items.Count = 0 Then lstOth.Items.AddRange(GetAllOthInds())

            If lstPopInd.Items.Count = 0 Then lstPopInd.Items.AddRange(GetCommonInds)

            ' SetControls must run before any list selection can reach ShowOptForm, because
            ' m_htDefn is empty until then.
            SetControls()
            ' Runs after the lists and definitions exist because it removes tab pages, and the
            ' mode flags it reads must already be set by the caller.
            AfterFormLoad()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Does some mgmt of form elments after all the initialization has been done. Required becos
    ' the initialization of hashtable holding the chartpos+panels has to be done before we
    ' perform additional procncg here
    Private Sub AfterFormLoad()
        Try
            ' Move the form to an approp position
            If m_InitPosn.X <> -1 Then
                Me.Top = m_InitPosn.X
                If MdiParent Is Nothing Then
                    ' Clamps Left so the right edge stays inside the screen's working area, or the
                    ' MDI client area when there is an MDI parent. Example: Y = 900, width
                    ' available 1024, form width 300 gives Left = 724.
                    Me.Left = Math.Min(m_InitPosn.Y, Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
                Else
                    Me.Left = Math.Min(m_InitPosn.Y, MdiParent.ClientRectangle.Width - Me.Width)
                End If
            End If
            ' The search panel shows only for advanced charts outside back testing.
            pnlSearch.Visible = If(m_bBackTest OrElse Not m_bAdvCharts, False, True)
            tabInd.Visible = m_bAdvCharts

            ' The back test panel is hidden only when not back testing and advanced charts are on,
            ' so it shows while back testing or without advanced charts.
            pnlBkTest.Visible = If(Not m_bBackTest AndAlso m_bAdvCharts, False, True)

            ' If checking for only MA or Band ie m_IndChkType = eIndChkType.MA or eIndChkType.Band, and algo is being defn
            If tabInd.Visible AndAlso m_bAlgoDefn Then
                Dim tpCurr As TabPage

                ' Crossover checks keep only the MAs tab, the bands signal keeps only the Bands
                ' tab, and other-indicator signals drop those two tabs. Any other check type
                ' leaves every tab in place.
                Select Case m_IndChkType
                    Case eIndChkType.MovingAverageCrossover, eIndChkType.PriceCrossover
                        For Each tpCurr In tabInd.TabPages
                            If Not tpCurr.Equals(tpgMAs) Then
                                tabInd.TabPages.Remove(tpCurr)
                            End If
                        Next
                    Case eIndChkType.BandsSingal
                        For Each tpCurr In tabInd.TabPages
                            If Not tpCurr.Equals(tpgBands) Then
                                tabInd.TabPages.Remove(tpCurr)
                            End If
                        Next
                    Case eIndChkType.OtherIndSignal
                        tabInd.TabPages.Remove(tpgMAs)
                        tabInd.TabPages.Remove(tpgBands)
                End Select

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Called when any of the items in the listbox are selected ie the user wants to add an indicator
    Private Sub lstSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstMA.SelectedIndexChanged, lstBand.SelectedIndexChanged, _
                                lstMom.SelectedIndexChanged, lstOBOS.SelectedIndexChanged, lstOsc.SelectedIndexChanged, lstVol.SelectedIndexChanged, _
                                                        lstOth.SelectedIndexChanged, lstPopInd.SelectedIndexChanged
        ' One handler serves all eight lists. Each branch turns the selected item's value into a
        ' study code, finds that study's definition string, and opens the options form titled with
        ' the item text. If SelectedItem is Nothing, the cast yields Nothing, and reading Value
        ' throws, which is caught and logged below.
        Try
            ' Clears any earlier pick so fields from a previous indicator are not carried into
            ' this one.
            m_Ind = Nothing
            If sender.Equals(lstMA) Then
                m_Ind.Study = CType(CType(lstMA.SelectedItem, clsValDescPair).Value, eStudies)
                ShowOptForm(CType(m_htDefn.Item(m_Ind.Study), String), lstMA.SelectedItem.ToString)
            ElseIf sender.Equals(lstBand) Then
                m_Ind.Study = CType(CType(lstBand.SelectedItem, clsValDescPair).Value, eStudies)
                ShowOptForm(CType(m_htDefn.Item(m_Ind.Study), String), lstBand.SelectedItem.ToString)
            ElseIf sender.Equals(lstMom) Then
                m_Ind.Study = CType(CType(lstMom.SelectedItem, clsValDescPair).Value, eStudies)
                ShowOptForm(CType(m_htDefn.Item(m_Ind.Study), String), lstMom.SelectedItem.ToString)
            ElseIf sender.Equals(lstOBOS) Then
                m_Ind.Study = CType(CType(lstOBOS.SelectedItem, clsValDescPair).Value, eStudies)
                ShowOptForm(CType(m_htDefn.Item(m_Ind.Study), String), lstOBOS.SelectedItem.ToString)
            ElseIf sender.Equals(lstOsc) Then
                m_Ind.Study = CType(CType(lstOsc.SelectedItem, clsValDescPair).Value, eStudies)
                ShowOptForm(CType(m_htDefn.Item(m_Ind.Study), String), lstOsc.SelectedItem.ToString)
            ElseIf sender.Equals(lstVol) Then
                m_Ind.Study = CType(CType(lstVol.SelectedItem, clsValDescPair).Value, eStudies)
                ShowOptForm(CType(m_htDefn.Item(m_Ind.Study), String), lstVol.SelectedItem.ToString)
            ElseIf sender.Equals(lstOth) Then
                m_Ind.Study = CType(CType(lstOth.SelectedItem, clsValDescPair).Value, eStudies)
                ShowOptForm(CType(m_htDefn.Item(m_Ind.Study), String), lstOth.SelectedItem.ToString)
            ElseIf sender.Equals(lstPopInd) Then
                m_Ind.Study = CType(CType(lstPopInd.SelectedItem, clsValDescPair).Value, eStudies)
                ShowOptForm(CType(m_htDefn.Item(m_Ind.Study), String), lstPopInd.SelectedItem.ToString)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the user's settings from the options form into m_Ind and, on OK, either finishes
    ''' and draws the indicator or hands the raw definition onward.
    ''' </summary>
    Private Sub frmOptFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles m_ofrmOpt.FormClosed
        Try
            ' Recorded before the OK test so dlgRes also reports a cancel.
            m_dlgRes = m_ofrmOpt.dlgRes
            If m_ofrmOpt.dlgRes = DialogResult.OK Then
                ' Fill up the indicator definition
                m_Ind.Options.Ctls = m_ofrmOpt.Ctls
                m_Ind.Options.xtbProps = m_ofrmOpt.xtbProps
                m_Ind.Params = m_ofrmOpt.Params

                ' Calculate the indicator and populate the other properties only if we are
                ' not backtesting and not defining an algo
                If Not m_bBackTest AndAlso Not m_bAlgoDefn Then
                    ' Set up the lineprops and calc
                    m_Ind.aLP = m_ofrmOpt.LPs
                    ' CalcStudy receives Ticks2Plot, so the caller must set the ticks before an OK
                    ' here in chart mode. Its return value replaces m_Ind, and later steps fill
                    ' draw properties on that result.
                    m_Ind = CalcStudy(Ticks2Plot, m_Ind)

                    If g_htGuidelines.Contains(m_Ind.Study) Then
                        m_Ind.Guideline = g_htGuidelines(m_Ind.Study).ToString
                    End If
                    ' Must follow CalcStudy, because it reads each Draw section's HasData flag,
                    ' which the calculation sets.
                    PopulateOthProp(m_Ind.Study)

                    ' Set the outlines
                    m_Ind.DrawInds.Lines = m_Ind.Options.Ctls.OutLines

                    ' Update the coll of lineprops and params
                    If m_LPs.Contains(m_Ind.Study) Then
                        ' Storing the line properties and params per study lets ShowOptForm
                        ' preload them the next time the same study is picked.
                        m_LPs(m_Ind.Study) = m_ofrmOpt.LPs
                    Else
                        m_LPs.Add(m_Ind.Study, m_ofrmOpt.LPs)
                    End If
                    If m_Params.Contains(m_Ind.Study) Then
                        m_Params(m_Ind.Study) = m_ofrmOpt.Params
                    Else
                        m_Params.Add(m_Ind.Study, m_ofrmOpt.Params)
                    End If

                    ' Assigns m_dlgRes, which is OK here. For a form shown with ShowDialog,
                    ' setting DialogResult also ends the dialog.
                    Me.DialogResult = dlgRes
                    RaiseEvent DrawInd()
                Else
                    m_ofrmOpt = Nothing
                    ' Close the current form
                    If m_bAlgoDefn Then
                        ' In algo mode this form closes before the event, and the event still
                        ' passes the filled m_Ind.
                        Me.Close()
                    End If
                    RaiseEvent OnAddIndicator(m_Ind)
                End If

            End If
            ' Cleared so the next pick builds a fresh options form; the closed one cannot be
            ' reused.
            m_ofrmOpt = Nothing
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Sets the initial values of the form
    Private Sub SetControls()
        ' Builds the study-to-definition table. Each string's first item is Price flag, text-box
        ' count, MovAvg flag and outline count. Each later item is caption, data type and three
        ' numbers GetOptions reads as MaxRange, MinRange and DefValue. In these entries a T as the
        ' third flag comes with one more parameter item than the count in the second field, as in
        ' ROC's "T,1,T,2|ROC Period|E".
        Try
            ' Hashtable.Add throws on a duplicate key, so this runs once per instance; a second
            ' call would stop at this first Add and be logged.
            m_htDefn.Add(eStudies.SMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.WMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.EMA, "T,2,F,1|Period,6,0,0,21|Smooth Fac,5,0,0,0")
            m_htDefn.Add(eStudies.MultMA, "T,3,T,3|Short Period,6,0,0,6|Medium Period,6,0,0,12|Long Period,6,0,0,24|E,6,0,0,10")
            m_htDefn.Add(eStudies.DEMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.TEMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.T3, "T,2,F,1|Period,6,0,0,5|Volume Fac,5,0,0,.7")
            m_htDefn.Add(eStudies.VIDYA, "T,2,F,1|Period,6,0,0,21|CMO Bars,6,0,0,5")
            m_htDefn.Add(eStudies.AMA, "T,3,F,1|Period,6,0,0,21|Fast SC Per,6,0,0,2|Slow SC Per,6,0,0,31")
            m_htDefn.Add(eStudies.FRAMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.MAMA, "T,2,F,2|Fast Limit,5,0,0,.5|Slow Limit,5,0,0,.05")
            m_htDefn.Add(eStudies.HMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.WWMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.EPMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.ModfFRAMA, "T,3,F,1|Period,6,0,0,21|Fast EMA,6,0,0,1|Slow EMA,6,0,0,200")
            m_htDefn.Add(eStudies.TRIMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.SWMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.SMMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.MMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.REMA, "T,2,F,1|Period,6,0,0,21|Regulrstn Fac,5,0,0,.5")
            m_htDefn.Add(eStudies.VWMA, "T,1,F,1|Period,6,0,0,21")
            m_htDefn.Add(eStudies.LAGUERRE, "T,1,F,1|Gamma,5,-.05,1.05,.85")
            m_htDefn.Add(eStudies.ZeroLag, "T,2,F,1|Period,6,0,0,21|Smooth Fac,5,0,0,.5")
            m_htDefn.Add(eStudies.BollBand, "T,2,F,3|Period,6,0,0,21|Std Dev,6,0,0,2")
            m_htDefn.Add(eStudies.PSAR, "F,2,F,1|Accel Fac,5,0,0,.02|Max Accel Fac,5,0,0,.2")
            m_htDefn.Add(eStudies.KeltnerOrg, "F,1,F,3|Period,6,0,0,10")
            m_htDefn.Add(eStudies.KeltnerPop, "T,3,F,3|Period,6,0,0,20|ATR Bars,6,0,0,10|Mult,5,0,0,2.5")
            m_htDefn.Add(eStudies.KirshBand, "T,3,F,3|EMA Period,6,0,0,21|LReg Period,6,0,0,10|Std Err,5,0,0,1.75")
            m_htDefn.Add(eStudies.MovAvgEnv, "T,4,F,3|MA Period,6,0,0,21|Std Dev Per,6,0,0,9|#SD Upper,6,0,0,2|#SD Lower,6,0,0,2")
            ' No parameter items follow, so GetOptions returns an empty xtbProps array for this
            ' study.
            m_htDefn.Add(eStudies.Darvas, "F,0,F,2")
            m_htDefn.Add(eStudies.Donchian, "T,1,F,3|Period,6,0,0,21")
            m_htDefn.Add(eStudies.ATRChannel, "T,3,F,2|Period,6,0,0,21|ATR Bars,6,0,0,10|ATR factor,5,0,0,2")
            m_htDefn.Add(eStudies.Stroller, "T,4,F,3|Period,6,0,0,21|ATR Period,6,0,0,9|Factor,6,0,0,2|Offset,6,0,0,10")
            m_htDefn.Add(eStudies.AccBands, "T,2,F,3|Period,6,0,0,21|Offset,6,0,0,10")
            m_htDefn.Add(eStudies.ProjBands, "F,1,F,2|Period,6,0,0,14")
            m_htDefn.Add(eStudies.StdErrBands, "T,2,F,3|MA Period,6,0,0,21|Factor,6,0,0,2")
            m_htDefn.Add(eStudies.TD_RP, "F,0,F,2")
            m_htDefn.Add(eStudies.PvPt, "F,0,F,4")
            m_htDefn.Add(eStudies.ZigZag, "T,1,F,2|Reversal Pt %,5,0,0,.02")
            m_htDefn.Add(eStudies.MedPr, "F,0,F,1")
            m_htDefn.Add(eStudies.TypPr, "F,0,F,1")
            m_htDefn.Add(eStudies.WCl, "F,0,F,1")

            m_htDefn.Add(eStudies.CCI, "F,1,F,1|Period,6,0,0,10")
            m_htDefn.Add(eStudies.CopInd, "T,2,T,1|ROC Period1,6,0,0,14|ROC Period2,6,0,0,11|E,6,0,0,10")
            m_htDefn.Add(eStudies.DeMarkInd, "F,1,F,1|Period,6,0,0,10")
            m_htDefn.Add(eStudies.KST, "T,4,T,2|KST Period1,6,0,0,6|KST Period22,6,0,0,12|KST Period3,6,0,0,18|KST Period4,6,0,0,24|E,6,0,0,9")
            m_htDefn.Add(eStudies.ROC, "T,1,T,2|ROC Period,6,0,0,12|E,6,0,0,9")
            m_htDefn.Add(eStudies.TRIX, "T,1,T,2|TRIX Period,6,0,0,12|S,6,0,0,9")


            m_htDefn.Add(eStudies.RSICutler, "T,1,F,1|RSI Bars,6,0,0,14")
            m_htDefn.Add(eStudies.RMI, "T,2,T,2|Period,6,0,0,14|Momntm Per,6,0,0,7|E,6,0,0,9")
            m_htDefn.Add(eStudies.RSI, "T,1,T,2|RSI Bars,6,0,0,14|E,6,0,0,9")
            m_htDefn.Add(eStudies.RSISmooth, "T,2,T,2|RSI Bars,6,0,0,14|Smooth Bars,6,0,0,5|S,6,0,0,9")

            m_htDefn.Add(eStudies.StocF, "F,1,T,2|%k Bars,6,0,0,5|S,6,0,0,3")
            m_htDefn.Add(eStudies.StocS, "F,2,T,2|%k Bars,6,0,0,5|%k Slow Bars,6,0,0,5|S,6,0,0,3")
            m_htDefn.Add(eStudies.WillR, "F,1,F,1|Bars,6,0,0,12")

            m_htDefn.Add(eStudies.Aroon, "F,1,F,1|Bars,6,0,0,14")
            m_htDefn.Add(eStudies.CMF, "F,1,F,1|Bars,6,0,0,5")
            m_htDefn.Add(eStudies.CMO, "T,1,T,2|Period,6,0,0,13|S,6,0,0,10")
            m_htDefn.Add(eStudies.MFI, "F,1,F,1|Bars,6,0,0,10")

            m_htDefn.Add(eStudies.ATR, "F,1,F,1|Period,6,0,0,14")
            m_htDefn.Add(eStudies.CVI, "F,2,F,1|EMA Period,6,0,0,10|ROC Period,6,0,0,10")
            m_htDefn.Add(eStudies.NVol, "F,0,F,2")
            m_htDefn.Add(eStudies.WildVol, "F,1,F,1|Avg Period,6,0,0,5")

            m_htDefn.Add(eStudies.ADX, "F,1,F,3|ADX Period,6,0,0,14")
            m_htDefn.Add(eStudies.ADXR, "F,1,F,1|Period,6,0,0,14")
            m_htDefn.Add(eStudies.MACDh, "T,2,T,2|Fast Bars,6,0,0,9|Slow Bars,6,0,0,24|S,6,0,0,9")
            m_htDefn.Add(eStudies.MACD, "T,2,T,2|Fast Bars,6,0,0,9|Slow Bars,6,0,0,24|S,6,0,0,9")

            m_htDefn.Add(eStudies.OBV, "T,0,F,1") ' Std Error in subchart
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Shows the relevant options form
    Private Sub ShowOptForm(ByVal sOption As String, ByVal sInd As String)
        ' Records whether the options form had to be created, which decides its position and
        ' whether it is shown or reloaded.
        Dim bIsNew As Boolean = False
        Try
            ' Create an instance of the options form if required
            If m_ofrmOpt Is Nothing OrElse m_ofrmOpt.IsDisposed Then
                m_ofrmOpt = New frmOptions
                bIsNew = True
            End If

            ' Get the defn of that option
            Dim stOpt As Options = GetOptions(sOption)

            ' Set the values of the form with the options
            With m_ofrmOpt
                ' m_Ind.Study must already be set by the caller; it picks both the form's
                ' indicator and the saved LPs and Params.
                .IndID = m_Ind.Study
                .Ctls = stOpt.Ctls
                .xtbProps = stOpt.xtbProps
                ' Lists the chart areas the indicator can be plotted in, built from htInds, the
                ' volume setting and whether this study is a sub-chart one.
                .SubCharts = SubChartOptions()
                m_Ind.Options.IndName = sInd ' So that the name is shown in the legend
                .Text = "Options for " & sInd
                .AlgoDefn = m_bAlgoDefn
                If Not m_LPs Is Nothing AndAlso m_LPs.Contains(m_Ind.Study) Then
                    ' Preloads the line properties and params saved from this study's last OK, so
                    ' the user sees previous choices.
                    .LPs = CType(m_LPs.Item(m_Ind.Study), LineProp())
                End If
                If Not m_Params Is Nothing AndAlso m_Params.Contains(m_Ind.Study) Then
                    .Params = CType(m_Params.Item(m_Ind.Study), Params)
                End If

                ' Owned by this form, so it stays above it and closes with it.
                .Owner = Me
                .ShowInTaskbar = False
                .BringToFront()

                If bIsNew Then
                    ' A new form opens just to the right of this one at the same top; a reused
                    ' form keeps its current place.
                    .InitPosn = New Point(Left + Width, Top)
                Else
                    .InitPosn = .Location
                End If
                .BackTest = m_bBackTest
                If bIsNew Then
                    ' A new form is shown; an existing one reloads the new settings in place and
                    ' remains the same window.
                    .Show()
                Else
                    .ReLoad()
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Returns the Options structure for an Indicator as given by the sOptions string
    Private Function GetOptions(ByVal sOptions As String) As Options
        ' Starts from the default Options, so on a parse error the logged exception leaves
        ' whatever fields were set so far.
        GetOptions = Nothing
        Try
            Dim saArr(), saItemArr() As String

            ' Get each item of the options
            saArr = sOptions.Split("|")
            ' First item contains general options

            saItemArr = saArr(0).Split(",")
            ' Worked example: "T,2,F,1|Period,6,0,0,21|Smooth Fac,5,0,0,0" gives Price True, xtbs
            ' 2, MovAvg False, OutLines 1.
            GetOptions.Ctls.Price = If(saItemArr(0) = "T", True, False)
            GetOptions.Ctls.xtbs = Conv2Int(saItemArr(1))
            GetOptions.Ctls.MovAvg = If(saItemArr(2) = "T", True, False)
            GetOptions.Ctls.OutLines = Conv2Int(saItemArr(3))

            Dim i, iCount As Integer
            ' iCount is the number of parameter items after the general one. The example above
            ' gives 2, so xtbProps gets indices 0 and 1; "F,0,F,2" gives 0 and an empty array.
            iCount = saArr.Length - 1
            ReDim GetOptions.xtbProps(iCount - 1)
            For i = 1 To iCount
                saItemArr = saArr(i).Split(",")
                ' Parameter i of the string lands in slot i-1, since slot 0 of saArr holds the
                ' general options.
                GetOptions.xtbProps(i - 1).Text = saItemArr(0)
                GetOptions.xtbProps(i - 1).DataType = Conv2Int(saItemArr(1))
                GetOptions.xtbProps(i - 1).MaxRange = Conv2Sng(saItemArr(2))
                GetOptions.xtbProps(i - 1).MinRange = Conv2Sng(saItemArr(3))
                GetOptions.xtbProps(i - 1).DefValue = Conv2Sng(saItemArr(4))
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ' Returns a string array of all possible plot options for a sub chart
    Private Function SubChartOptions() As String()
        ' iCnt starts at 1 so that, when volume is in the price chart, sub-chart entries follow
        ' "Price Chart" directly.
        Dim saOpt() As String = {}
        Dim iCnt As Integer = 1
        Dim iNewSubChart As Integer

        Try
            ' Get the number of subcharts present
            Dim iInd, iInds As Integer
            iInd = 0
            iInds = 0
            Dim htInds As Hashtable
            ' A copy is counted first to size the result array; the fill loop below walks m_htInds
            ' itself in the same way.
            htInds = CType(m_htInds.Clone, Hashtable)
            For Each dictEnt As DictionaryEntry In htInds
                Dim indCurr As mdlCommon.Indicator = CType(dictEnt.Value, mdlCommon.Indicator)
                If indCurr.Study > 100 Then
                    iInds += 1
                Else
                    iInd += 1
                End If
            Next

            ' If current ind is a subchart ind, 
            iNewSubChart = 0
            ' The current study counts as a sub-chart one above 100, which adds a "New Sub Chart"
            ' slot at the end.
            If m_Ind.Study > 100 Then iNewSubChart = 1

            If Not m_bVolInPriceChart Then
                ' Separate volume adds slot 1. Example: two sub-chart indicators plus a new
                ' sub-chart study gives ReDim(4): Price Chart, Volume Chart, both sub-charts, New
                ' Sub Chart.
                ReDim saOpt(iInds + iNewSubChart + 1)
                saOpt(1) = "Volume Chart"
                iCnt = 2
            Else
                ' With volume in the price chart and the same case, ReDim(3) holds Price Chart,
                ' the two sub-charts and New Sub Chart.
                ReDim saOpt(iInds + iNewSubChart)
            End If
            saOpt(0) = "Price Chart"
            For Each dictEnt As DictionaryEntry In m_htInds
                Dim indCurr As mdlCommon.Indicator = CType(dictEnt.Value, mdlCommon.Indicator)
                If indCurr.Study > 100 Then
                    ' Appending "" turns a Nothing ParamDefn into an empty string, so every slot
                    ' holds a string.
                    saOpt(iCnt) = indCurr.ParamDefn & ""
                    iCnt += 1
                End If
            Next

            If iNewSubChart > 0 Then
                saOpt(iCnt) = "New Sub Chart"
            End If
            Return saOpt

        Catch ex As Exception
            ErrorLog(ex)
            ' Errors, including an unset htInds, give an empty list rather than a partial one.
            Return New String() {}
        End Try
    End Function

    ' Populates the other properties of the indicator
    Private Sub PopulateOthProp(ByVal iStudy As Int32)
        ' Copies line properties, target sub-chart and scale into each Draw section that has data.
        ' The single-line section takes aLP(0) and the MA section aLP(1), so aLP needs two entries
        ' whenever the MA section has data.
        Try
            If m_Ind.DrawInd.HasData Then
                m_Ind.DrawInd.LineProp = m_Ind.aLP(0)
                m_Ind.DrawInd.SubChart = m_Ind.Params.SubChart
                m_Ind.DrawInd.IndScale = m_Ind.Params.IndScale
            End If
            If m_Ind.DrawMA.HasData Then
                m_Ind.DrawMA.LineProp = m_Ind.aLP(1)
            End If
            If m_Ind.DrawInds.HasData Then
                ' The multi-line section receives the whole line-property array, one entry per
                ' line.
                m_Ind.DrawInds.LineProp = m_Ind.aLP
                m_Ind.DrawInds.SubChart = m_Ind.Params.SubChart
                m_Ind.DrawInds.IndScale = m_Ind.Params.IndScale
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Selects the tab and the item in the tab as indicated by stInd
    Public Sub SelectInd(ByVal stInd As mdlCommon.Indicator)
        ' Selects the list item whose value matches stInd.Study, which in turn opens its options
        ' form through lstSelectedIndexChanged.
        Try
            ' Invoke re-enters on the UI thread, so callers from other threads may use this safely
            ' with respect to control access.
            If InvokeRequired Then
                Invoke(New dgSelectInd(AddressOf SelectInd), stInd)
            Else
                ' Only these five lists are searched, so a study found only in the MA or Bands
                ' lists selects nothing.
                Dim arrLst() As ListBox = {lstMom, lstOBOS, lstOsc, lstVol, lstOth}
                Dim arrTab() As TabPage = {tpgMom, tpgOBOS, tpgOsc, tpgVol, tpgOth}
                Dim i As Integer

                For i = 0 To arrLst.Length - 1
                    Dim ctlObj As clsValDescPair
                    For Each ctlObj In arrLst(i).Items
                        If CInt(ctlObj.Value) = stInd.Study Then
                            tabInd.SelectedTab = arrTab(i)
                            arrLst(i).Text = ctlObj.Description.ToString
                            ' Leaves only the inner loop; if another listed tab also holds the
                            ' study, the last one found is the tab left selected.
                            Exit For
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tick data the study is calculated from when the options form closes with OK.
    ''' </summary>
    Public Property Ticks2Plot() As TickData()
        Get
            Return m_Ticks2Plot
        End Get
        Set(Value As TickData())
            m_Ticks2Plot = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicators already on the chart; SubChartOptions reads it to offer existing sub-charts as
    ''' plot targets.
    ''' </summary>
    Public WriteOnly Property htInds() As Hashtable
        Set(value As Hashtable)
            m_htInds = value
        End Set
    End Property

    ''' <summary>
    ''' When False, SubChartOptions offers a separate "Volume Chart" target.
    ''' </summary>
    Public WriteOnly Property VolInPriceChart() As Boolean
        Set(value As Boolean)
            m_bVolInPriceChart = value
        End Set
    End Property

    Public Property LPs() As Hashtable
        Get
            Return m_LPs
        End Get
        Set(value As Hashtable)
            m_LPs = value
        End Set
    End Property

    Public Property Params() As Hashtable
        Get
            Return m_Params
        End Get
        Set(value As Hashtable)
            m_Params = value
        End Set
    End Property
    ''' <summary>
    ''' X holds the Top and Y the Left (see AfterFormLoad); set X to -1 to keep the default
    ''' position.
    ''' </summary>
    Public Property InitPosn() As Point
        Get
            Return m_InitPosn
        End Get
        Set(value As Point)
            m_InitPosn = value
        End Set
    End Property

    ''' <summary>
    ''' When True, an OK from the options form skips calculation and raises OnAddIndicator, and the
    ''' search panel is hidden.
    ''' </summary>
    Public Property BackTest() As Boolean
        Get
            Return m_bBackTest
        End Get
        Set(value As Boolean)
            m_bBackTest = value
        End Set
    End Property

    Public Property BkTestID() As Integer
        Get
            Return m_BkTestID
        End Get
        Set(Value As Integer)
            m_BkTestID = Value
        End Set
    End Property

    ''' <summary>
    ''' Controls whether the tabbed lists and search panel are visible at all.
    ''' </summary>
    Public Property AdvCharts() As Boolean
        Get
            Return m_bAdvCharts
        End Get
        Set(value As Boolean)
            m_bAdvCharts = value
        End Set
    End Property

    ''' <summary>
    ''' The indicator built from the last pick. It is filled with options and params after an OK,
    ''' and also calculated when not back testing or defining an algo.
    ''' </summary>
    Public ReadOnly Property IndDet() As mdlCommon.Indicator
        Get
            Return m_Ind
        End Get
    End Property

    Public ReadOnly Property dlgRes() As DialogResult
        Get
            Return m_dlgRes
        End Get
    End Property

    ''' <summary>
    ''' When True, an OK closes this form and raises OnAddIndicator without calculating, and
    ''' IndChkType may remove tabs at load.
    ''' </summary>
    Public Property AlgoDefn() As Boolean
        Get
            Return m_bAlgoDefn
        End Get
        Set(value As Boolean)
            m_bAlgoDefn = value
        End Set
    End Property

    ''' <summary>
    ''' Read only at load, and only while AlgoDefn is True and the tabs are visible, to remove tabs
    ''' irrelevant to the check.
    ''' </summary>
    Public Property IndChkType() As eIndChkType
        Get
            Return m_IndChkType
        End Get
        Set(Value As eIndChkType)
            m_IndChkType = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets SelectInd pass itself to Invoke when called off the UI thread.
    ''' </summary>
    Private Delegate Sub dgSelectInd(ByVal stInd As mdlCommon.Indicator)
End Class
