' Hosts a grid of market-making strategies, one row per strategy, pairing a scrip whose market
' depth drives it with a scrip on which its orders are placed. Rows come from the add-row menu,
' from a saved list, or from PopulateGrid, and each row holds a clsChoiceMM whose order events are
' wired to handlers that build OrderRequest packets and send them. Market depth, RMS checks,
' exchange confirmations and trades arrive through public methods that first marshal onto the UI
' thread and then find the row by token. A row is matched on its tracked token for depth and on
' its apply token for order traffic. Each row with an apply token gets a hosted Start/Stop button
' kept in m_StopBtns under that token's string, and these buttons are repositioned whenever the
' grid's geometry changes.
Imports C1.Win.C1FlexGrid
Imports System.Threading
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports xCharts.mdlCommon
Imports Neutrino.mdlRequests
Imports Neutrino.mdlCommon1

Public Class frmCMM

    Private Structure Separator
        Dim SepID As UInt32
        Dim SepStyle As eSepStyle
    End Structure
    ''' <summary>
    ''' Chooses which token column RowPosnInGrid searches: Track uses the tToken column and Apply
    ''' uses the aToken column.
    ''' </summary>
    Private Enum eTokenType
        Track = 1
        Apply = 2
    End Enum

    Private Enum eSepStyle
        Neutrino = 0
        ODIN = 1
    End Enum

    ''' <summary>
    ''' Each delegate matches the signature of one method below so that the method can call itself
    ''' again through Me.Invoke when it is reached from a non-UI thread.
    ''' </summary>
    Private Delegate Function dgContainsToken(ByVal iToken As UInt32) As Boolean
    Private Delegate Sub dgEnableStopStartBtn(ByVal iToken As UInt32)
    Private Delegate Sub dgOnChkdByRMS(ByVal stOrdConf As OrderConf)
    Private Delegate Sub dgOnExchConf(ByVal stExchConf As ExchConf, ByVal MsgCd As MessageCodes)
    Private Delegate Sub dgOnOrdErr(ByVal stOrdConf As OrderConf)
    Private Delegate Sub dgOnTradeConf(ByVal stTrdConf As TradeConf)
    Private Delegate Sub dgPopulateGrid(ByVal stCMMDet() As CMMDetails, ByVal bAppend As Boolean)
    Private Delegate Function dgProcMD(ByVal stMD As MktDepth) As Boolean
    Private Delegate Sub dgStopAllStrat()
    Private Delegate Sub dgUpdTickCount(ByVal iToken As UInt32, ByVal iDnTicks As Int32, ByVal iUpTicks As Int32)
    Private Delegate Sub dgUpdatePL(ByVal iToken As UInt32, ByVal sngPL As Single)
    Private Delegate Sub dgUpdLocalOrdID(ByVal OrdPkt As TinyOrdPkt, ByVal BrokerOrdID As Int32)

    Private m_RowSepID As UInt32 = 999999000
    Private m_RowSepID_ODIN As UInt32 = 999999500
    Private m_objSL As CollectionMgmt.clsSL
    ''' <summary>
    ''' Saved strategy lists are kept per user under the application folder, and the file below
    ''' serves as the default list; both paths are handed to clsSL on first save or load.
    ''' </summary>
    Private m_sStratListFile As String = Application.StartupPath + "\" + gblVar.UserID + "\CMMList.dat"
    Private m_sDefStratList As String = Application.StartupPath + "\DefCMMList.dat"
    Private m_objFS As New FormSettings.clsFormSettings
    Private m_objGS As New GridSettings.clsGridSettings
    Private m_bAltPressed As Boolean
    Private m_bCtrlPressed As Boolean
    Private m_bShiftPressed As Boolean
    Private m_LastKey As Keys
    Private m_iPrevCol As Int32
    Private m_iPrevRow As Int32
    Private m_bBeginColMove As Boolean
    Private m_bBeginRowMove As Boolean
    Private m_bRowSelector As Boolean
    Private m_bDirty As Boolean
    Private m_bDirty1 As Boolean
    Private m_bSaveMWDef As Boolean
    Private m_bDefSaved As Boolean
    Private m_aScripOrder() As UInt32
    Private m_sCMMListName As String = String.Empty
    Private m_UpStyleCurr As CellStyle
    Private m_DnStyleCurr As CellStyle
    Private m_EqStyleCurr As CellStyle
    Private m_AltStyle As CellStyle
    Private m_nmStyle As CellStyle
    Private m_ToolTip As New ToolTip
    ''' <summary>
    ''' HostedButton objects keyed by the apply token as a string; PopulateGrid, OnAddScrip2Apply
    ''' and the Delete key all rely on one entry per apply token.
    ''' </summary>
    Private m_StopBtns As New Collection
    ''' <summary>
    ''' Grid column keys; the cTTOKEN and cATOKEN columns hold the raw tokens that the row lookups
    ''' search.
    ''' </summary>
    Private Const cSCRIP2TRACK As String = "Scrip2Track"
    Private Const cLASTRATE As String = "LastRate"
    Private Const cBIDRATE As String = "BidRate"
    Private Const cASKRATE As String = "AskRate"
    Private Const cSCRIP2APPLY As String = "Scrip2Apply"
    Private Const cPARAMS As String = "Params"
    Private Const cPAUSE As String = "Pause"
    Private Const cSTOP As String = "Stop"
    Private Const cTTOKEN As String = "tToken"
    Private Const cATOKEN As String = "aToken"

    ''' <summary>
    ''' Binds one depth update to one strategy so that CheckStrat can run as a thread-pool work
    ''' item; the exception is logged here because nothing else would catch it on the pool thread.
    ''' </summary>
    Private Class clsChkStrat
        Private m_MD As MktDepth
        Private m_objCMM As Neutrino.clsChoiceMM

        Sub New(ByVal MD As MktDepth, ByVal objCMM As clsChoiceMM)
            m_MD = MD
            m_objCMM = objCMM
        End Sub

        Public Sub CheckStrat(ByVal state As Object)
            Try
                m_objCMM.CheckStrat(m_MD)
            Catch ex As Exception
                Call ErrorLog(ex)
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' rect carries the saved outer location and size; the size is turned into a client size by
    ''' removing the border and caption. For example, a 400x300 rect on a form whose Size exceeds
    ''' its ClientSize by 16x39 gives a client area of 384x261. An empty size keeps the designer
    ''' size.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)
        Dim iRowCount As Int32

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        If Not rect.Size.IsEmpty Then
            m_objFS.ClientSize = rect.Size - (Me.Size - Me.ClientSize)
        End If

        ' A black broker colour scheme switches the form to a dark grey background with light
        ' text.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
        m_objGS.ParentForm = Me
        m_objGS.UserId = gblVar.UserID
        m_objGS.GridName = "ChoiceMM"
        m_objGS.Grid = cfgCMM
        m_objGS.ContextMenuStrip = mnuStratWatch
        ' The combo-list setup in AfterFormLoad waits for this event, which follows the grid
        ' settings being applied to the grid.
        AddHandler m_objGS.AfterFormLoad, AddressOf AfterFormLoad

    End Sub
    Public ReadOnly Property Dirty() As Boolean
        Get
            Return m_bDirty1
        End Get
    End Property

    Public Property CMMListName() As String
        Get
            Return m_sCMMListName
        End Get
        Set(ByVal sCMMListName As String)
            m_sCMMListName = sCMMListName
        End Set
    End Property

    ''' <summary>
    ''' Builds the list that cmnuSave_Click stores, taking only rows where both the tracked and
    ''' applied tokens are nonzero. The array is sized for every data row and then trimmed to the
    ''' count kept: with 5 data rows of which 3 are complete it is dimensioned 0 to 4, j ends at 3,
    ''' and it is cut to 0 to 2. With no complete row it is cut to bound -1, which yields an empty
    ''' array.
    ''' </summary>
    Public ReadOnly Property CMMDetails() As CMMDetails()
        Get
            Dim stCMMDetCol(), stCMMDet() As CMMDetails
            Dim i, j As Int32
            Dim iToken As UInt32
            Dim drs As C1.Win.C1FlexGrid.RowCollection = cfgCMM.Rows

            ReDim stCMMDetCol(drs.Count - drs.Fixed - 1)
            j = 0
            For i = drs.Fixed To drs.Count - 1
                If CUInt(cfgCMM(i, cTTOKEN)) <> 0 AndAlso CUInt(cfgCMM(i, cATOKEN)) <> 0 Then
                    stCMMDetCol(j).tToken = cfgCMM(i, cTTOKEN)
                    stCMMDetCol(j).aToken = cfgCMM(i, cATOKEN)
                    stCMMDetCol(j).CMMtoRun = CType(cfgCMM(i, cPARAMS), clsChoiceMM).CMMToRun
                    j += 1
                End If
            Next
            ReDim Preserve stCMMDetCol(j - 1)

            Return stCMMDetCol
        End Get
    End Property

    Private Sub btnRepClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim rw As C1.Win.C1FlexGrid.Row

        Try
            With CType(CType(sender, Button).Tag, HostedButton)
                rw = .Row
            End With
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the row's strategy through the button's caption. Stopping sets the caption to Start
    ''' and enables the button only when StopStrat returns True. Starting changes the caption only
    ''' when StartStrat succeeds, so a failed start leaves the button as it was. Both paths recolour
    ''' the row's first cell.
    ''' </summary>
    Private Sub btnStopClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim rw As C1.Win.C1FlexGrid.Row
        Dim objCMM As clsChoiceMM
        Try
            With CType(CType(sender, Button).Tag, HostedButton)
                rw = .Row
                objCMM = CType(rw.Item(cPARAMS), clsChoiceMM)
                If .Caption.ToUpper = "STOP ALGO" Then
                    .UpdateCaption("Start")
                    CType(sender, Button).Enabled = objCMM.StopStrat
                    Call SetStateColor(objCMM, rw.Index)
                Else
                    If objCMM.StartStrat Then
                        .UpdateCaption("Stop Algo")
                        Call SetStateColor(objCMM, rw.Index)
                    End If
                End If
            End With
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete removes the current row. A row with a hosted button asks for confirmation, stopping
    ''' the strategy first if the caption shows it running, and then detaches the button's handler,
    ''' its control, the row and every event handler wired in PopulateGrid. A row without a button
    ''' is removed without a prompt, but only if its apply token is empty or zero.
    ''' </summary>
    Private Sub cfgCMM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgCMM.KeyDown
        Dim rw As C1.Win.C1FlexGrid.Row
        Dim str2Del As String
        Dim btn2Stop As HostedButton
        Dim strPrompt As String
        Dim bStopStrat As Boolean
        Dim objCMM As clsChoiceMM
        Try
            If e.KeyCode = Keys.Delete Then
                rw = cfgCMM.Rows(cfgCMM.Row)
                str2Del = Conv2Str(rw(cATOKEN))
                If m_StopBtns.Contains(str2Del) Then
                    btn2Stop = CType(m_StopBtns(str2Del), HostedButton)
                    If btn2Stop.Caption.ToUpper = "STOP ALGO" Then
                        strPrompt = "Stop the Strategy and Delete it from memory?"
                        bStopStrat = True
                    Else
                        strPrompt = "Delete Strategy from memory?"
                    End If

                    If MsgBox(strPrompt, g_mbsYesNoQues) = MsgBoxResult.Yes Then
                        objCMM = CType(rw(cPARAMS), clsChoiceMM)
                        If bStopStrat Then objCMM.StopStrat()
                        RemoveHandler btn2Stop.btn.Click, AddressOf btnStopClick
                        m_StopBtns.Remove(str2Del)
                        cfgCMM.Controls.Remove(btn2Stop.btn)
                        cfgCMM.Rows.Remove(rw.Index)
                        ' Removing a row shifts the rows beneath it, so every remaining button is
                        ' moved to its new cell.
                        Call UpdateBtnPosn()

                        RemoveHandler objCMM.PlaceBuyOrd, AddressOf PlaceBuyOrd
                        RemoveHandler objCMM.PlaceSellOrd, AddressOf PlaceSellOrd
                        RemoveHandler objCMM.ModifyOrder, AddressOf ModifyOrder
                        RemoveHandler objCMM.CancelOrder, AddressOf CancelOrder
                        RemoveHandler objCMM.EnableStopStartBtn, AddressOf EnableStopStartBtn
                        objCMM = Nothing
                    End If
                Else
                    If str2Del = "" OrElse str2Del = "0" Then
                        cfgCMM.Rows.Remove(rw.Index)
                    End If
                End If
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgCMM_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgCMM.MouseHoverCell
        Dim hti As HitTestInfo
        Try
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The hit test uses the current mouse position rather than the event arguments, so the column
    ''' under the cursor decides the action. Parameters can be edited only after an apply scrip is
    ''' set, while both scrips can be chosen only while no apply scrip exists, so a row's pair is
    ''' fixed once the apply scrip is chosen.
    ''' </summary>
    Private Sub cfgCMM_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgCMM.DoubleClick
        Dim hti As HitTestInfo
        Dim frmCMM As frmChoiceMM
        Dim objCMM As clsChoiceMM
        Dim frmSS As frmSelScrip
        Dim Segment As ExchSegment, rsT2AfrmSS As frmSelScrip
        Dim rct As System.Drawing.Rectangle

        Try
            hti = cfgCMM.HitTest(cfgCMM.PointToClient(System.Windows.Forms.Control.MousePosition))
            With hti
                If .Column = cfgCMM.Cols(cPARAMS).Index Then
                    If Conv2Int(cfgCMM.Item(.Row, cATOKEN)) = 0 Then
                        MsgBox("Please select the Scrip to Apply before setting parameters")
                    Else
                        frmCMM = New frmChoiceMM
                        objCMM = CType(cfgCMM.Item(.Row, cPARAMS), clsChoiceMM)
                        frmCMM.CMMtoRun = objCMM.CMMToRun
                        frmCMM.Token = objCMM.Token2Apply
                        ' Parameters are copied back only when the dialog returns OK; the object
                        ' is then written back into the cell.
                        If frmCMM.ShowDialog() = DialogResult.OK Then
                            objCMM.CMMToRun = frmCMM.CMMtoRun
                            cfgCMM.Item(.Row, cPARAMS) = objCMM
                        End If
                        frmCMM.Dispose()
                    End If
                ElseIf .Column = cfgCMM.Cols(cSCRIP2TRACK).Index Then
                    If Conv2Int(cfgCMM.Item(.Row, cATOKEN)) = 0 Then
                        rct = New Rectangle(0, 0, 0, 0)
                        frmSS = New frmSelScrip(rct, .Row)
                        With frmSS
                            .SegPermitNone()
                            ' Offers only the segments from NSECash through OI that the dealer
                            ' category is permitted in; the selector's AddScrip event then
                            ' delivers the chosen token with this row number.
                            For Segment = ExchSegment.NSECash To ExchSegment.OI
                                If gblVar.Segments(UserCategory.Dealer, Segment) Then
                                    .SegPermit(Segment) = True
                                End If
                            Next
                            AddHandler frmSS.AddScrip, AddressOf OnAddScrip2Track
                            .ShowInTaskbar = False
                            .BringToFront()
                            .ShowDialog()
                        End With
                        frmSS.Dispose()
                    Else
                        MsgBox("Once a Symbol to Apply has been defined you can't change the Symbol to Track" + vbCrLf + _
                        "Please delete the Row and create afresh")
                    End If
                ElseIf .Column = cfgCMM.Cols(cSCRIP2APPLY).Index Then
                    If Conv2Int(cfgCMM.Item(.Row, cATOKEN)) = 0 Then
                        rct = New Rectangle(0, 0, 0, 0)
                        rsT2AfrmSS = New frmSelScrip(rct, .Row)
                        With rsT2AfrmSS
                            .SegPermitNone()
                            For Segment = ExchSegment.NSECash To ExchSegment.OI
                                If gblVar.Segments(UserCategory.Dealer, Segment) Then
                                    rsT2AfrmSS.SegPermit(Segment) = True
                                End If
                            Next
                            AddHandler rsT2AfrmSS.AddScrip, AddressOf OnAddScrip2Apply
                            .ShowInTaskbar = False
                            .BringToFront()
                            .ShowDialog()
                        End With
                        rsT2AfrmSS.Dispose()
                    Else
                        MsgBox("Once a Symbol to Apply has been defined you can't change it" + vbCrLf + _
                        "Please delete the strategy and create afresh")
                    End If
                End If
            End With
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Receives the scrip chosen for tracking, stores it in both the strategy and the grid, closes
    ''' the selector, and subscribes to broadcast and bid/offer data so that depth updates reach
    ''' ProcMD for this row.
    ''' </summary>
    Private Sub OnAddScrip2Track(ByVal sender As Object, ByVal iToken As UInt32, ByVal iRowID As Int32)
        Dim RowCurr As C1.Win.C1FlexGrid.Row
        Dim objCMM As clsChoiceMM
        Try
            RowCurr = cfgCMM.Rows(iRowID)
            objCMM = CType(RowCurr(cPARAMS), clsChoiceMM)
            objCMM.Token2Track = iToken
            RowCurr(cTTOKEN) = iToken
            RowCurr(cSCRIP2TRACK) = g_objScripMaster.GetSymbol(iToken, "L")
            CType(sender, frmSelScrip).Close()
            Call RequestBCastData(iToken)
            Call RequestBidOffer(iToken, True)
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts the chosen apply scrip only if no other row already applies it; RowPosnInGrid
    ''' returns -1 for none, and a match on this same row is also allowed. Once accepted, the row
    ''' gets its Start Algo button, keyed by the token string, and a broadcast subscription for the
    ''' token.
    ''' </summary>
    Private Sub OnAddScrip2Apply(ByVal sender As Object, ByVal iToken As UInt32, ByVal iRowID As Int32)
        Dim RowCurr As C1.Win.C1FlexGrid.Row, iRow As Int32
        Dim objCMM As clsChoiceMM
        Dim btn As Button
        Try
            'Changing Apply scrip not possible for now
            iRow = Me.RowPosnInGrid(iToken, eTokenType.Apply)
            If iRow = -1 OrElse iRow = iRowID Then
                RowCurr = cfgCMM.Rows(iRowID)
                objCMM = CType(RowCurr(cPARAMS), clsChoiceMM)
                objCMM.Token2Apply = iToken
                RowCurr(cATOKEN) = iToken
                RowCurr(cSCRIP2APPLY) = g_objScripMaster.GetSymbol(iToken, "L")
                CType(sender, frmSelScrip).Close()

                btn = New Button
                AddHandler btn.Click, AddressOf btnStopClick
                m_StopBtns.Add(New HostedButton(cfgCMM, btn, RowCurr.Index, cfgCMM.Cols(cSTOP).Index, "Start Algo", True, iToken), iToken.ToString)
                Call RequestBCastData(iToken)

            Else
                MsgBox("This scrip/contract is already added to grid at Row " & iRow)
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The hosted buttons are child controls laid over cells, so each sort, resize, scroll or
    ''' region change must move them back over their rows.
    ''' </summary>
    Private Sub cfgCMM_AfterSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles cfgCMM.AfterSort
        Call UpdateBtnPosn()
    End Sub

    Private Sub cfgCMM_AfterResizeRowCol(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgCMM.AfterResizeRow, cfgCMM.AfterResizeColumn
        Call UpdateBtnPosn()
    End Sub

    Private Sub cfgCMM_AfterScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles cfgCMM.AfterScroll
        Call UpdateBtnPosn()
    End Sub

    Private Sub cfgCMM_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgCMM.Resize, cfgCMM.RegionChanged
        Call UpdateBtnPosn()
    End Sub

    ''' <summary>
    ''' Creates the list manager on first use, stores the current CMMDetails under the name the user
    ''' picks in its dialog, writes the file, and then adopts the chosen key as the list name and
    ''' clears the dirty flag so that the caption drops its asterisk.
    ''' </summary>
    Private Sub cmnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuSave.Click
        Try
            If m_objSL Is Nothing Then m_objSL = New CollectionMgmt.clsSL(m_sStratListFile, m_sDefStratList)
            m_objSL.DialogTitle = "Market Making List"
            m_objSL.ColumnName = "Market Making List Name"
            Call m_objSL.SaveList(Me.CMMDetails, m_sCMMListName, True)
            Call m_objSL.Save2File()

            m_sCMMListName = m_objSL.SelectedKey
            m_bDirty = False
            Call UpdateCaption()

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads a list chosen in the manager's dialog; nothing happens when no key is selected. The
    ''' entries are inserted after the current row rather than replacing the grid, and entries whose
    ''' apply token already has a button are skipped by PopulateGrid.
    ''' </summary>
    Private Sub cmnuLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuLoad.Click
        Try
            If m_objSL Is Nothing Then m_objSL = New CollectionMgmt.clsSL(m_sStratListFile, m_sDefStratList)
            m_objSL.DialogTitle = "Market Making List"
            m_objSL.ColumnName = "Market Making List Name"
            Call m_objSL.LoadList()
            If m_objSL.SelectedKey <> String.Empty Then
                PopulateGrid(CType(m_objSL.GetValue(m_objSL.SelectedKey), CMMDetails()), False)
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one blank strategy tracking the current-expiry NIFTY token with no apply token, so no
    ''' button is created until an apply scrip is chosen.
    ''' </summary>
    Private Sub cmnuAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuAddRow.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim CMMDetail(0) As CMMDetails

            CMMDetail(0).tToken = g_objScripMaster.GetCurrExpToken("NIFTY")
            CMMDetail(0).Dirty = True
            Call PopulateGrid(CMMDetail, False)
            m_bDirty = True
            Call UpdateBtnPosn()
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' While the application is logged in, a user close only hides the form so that its strategies
    ''' and buttons stay alive; any other close reason, or a closed login, lets the form close.
    ''' </summary>
    Private Sub frmSW2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If e.CloseReason = CloseReason.UserClosing AndAlso _
                gblVar.AppLoginStatus Then
                Me.Hide()
                e.Cancel = True
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try

    End Sub

    Private Sub frmSW2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_ToolTip.BackColor = Color.FromArgb(236, 255, 217)
            m_ToolTip.UseAnimation = True
            m_ToolTip.UseFading = True
            m_ToolTip.SetToolTip(cfgCMM, "Tick Strategy Parameters")
            ' Drops any data rows so that the grid starts with only its fixed rows.
            Me.cfgCMM.Rows.Count = cfgCMM.Rows.Fixed
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting ComboList to an ellipsis shows a button in these columns' cells instead of an
    ''' editor; the double-click handler supplies the actual selection.
    ''' </summary>
    Private Sub AfterFormLoad()
        Try
            cfgCMM.Cols(cTTOKEN).ComboList = "..."
            cfgCMM.Cols(cATOKEN).ComboList = "..."
            cfgCMM.Cols(cPARAMS).ComboList = "..."
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The four order handlers below are attached to each strategy's events in PopulateGrid. Place
    ''' and modify ignore zero quantities before delegating to PlaceOrder with the matching request
    ''' type.
    ''' </summary>
    Private Sub PlaceBuyOrd(ByVal OrdPkt As TinyOrdPkt)
        Try

            If OrdPkt.OrdQty <> 0 Then Call PlaceOrder(OrdPkt, eRequestType.Place)
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub
    Private Sub PlaceSellOrd(ByVal OrdPkt As TinyOrdPkt)
        Try
            If OrdPkt.OrdQty <> 0 Then Call PlaceOrder(OrdPkt, eRequestType.Place)
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub
    Private Sub ModifyOrder(ByVal OrdPkt As TinyOrdPkt)
        Try
            If OrdPkt.OrdQty <> 0 Then Call PlaceOrder(OrdPkt, eRequestType.Modify)
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Cancel does not filter here, but PlaceOrder still returns early when the packet's quantity
    ''' is zero.
    ''' </summary>
    Private Sub CancelOrder(ByVal OrdPkt As TinyOrdPkt)
        Try
            Call PlaceOrder(OrdPkt, eRequestType.Cancel)
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a strategy's compact order packet into a full OrderRequest, sends it, and passes the
    ''' broker order ID back to the strategy. A zero quantity returns before anything is built.
    ''' Modify and cancel carry the existing broker and exchange order IDs and time. Fields differ
    ''' by segment: NSE cash and F&amp;O set symbol, series and disclosed quantity equal to the
    ''' order quantity, while currency sets instrument details and zero disclosed quantity.
    ''' </summary>
    Private Sub PlaceOrder(ByVal OrdPkt As TinyOrdPkt, _
                    ByVal ReqTyp As eRequestType)
        Dim LocalOrdID As Int32, BrokerOrdID As Int32
        Dim iRow As Int32
        Dim stOrdPkt As GalneVex.Custom.OrderRequest
        Dim sInstrument As String
        Dim objCMM As clsChoiceMM
        Try

            If OrdPkt.OrdQty = 0 Then Exit Sub
            stOrdPkt = New OrderRequest
            stOrdPkt.ReqType = ReqTyp

            Select Case ReqTyp
                Case eRequestType.Cancel, eRequestType.Modify
                    stOrdPkt.OldBrokerOrderID = OrdPkt.BrokerOrdID
                    stOrdPkt.ExchOrderID = OrdPkt.ExchOrdID
                    stOrdPkt._ExchOrderTime = OrdPkt.ExchTime
                    stOrdPkt._LastModifiedTime = OrdPkt.ExchTime
            End Select

            stOrdPkt.Segment = g_objScripMaster.GetSegment(OrdPkt.Token)
            stOrdPkt.OrderType = OrdPkt.OrdTyp
            stOrdPkt.ProdType = eProdType.IntraDay
            stOrdPkt.Token = OrdPkt.Token
            If stOrdPkt.Segment = ExchSegment.NSECash OrElse stOrdPkt.Segment = ExchSegment.NSEFO Then
                stOrdPkt.Symbol = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                stOrdPkt.Series = g_objScripMaster.GetSeries(OrdPkt.Token)
                stOrdPkt.DiscQty = OrdPkt.OrdQty
            ElseIf stOrdPkt.Segment = ExchSegment.NSECurr Then
                sInstrument = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                ' The symbol is the listing text up to its first space; if there is no space,
                ' Substring throws and the error handler logs it, so no order is sent.
                stOrdPkt.Symbol = sInstrument.Substring(0, sInstrument.IndexOf(" "))
                stOrdPkt.ScripName = sInstrument
                stOrdPkt.SecID = sInstrument
                stOrdPkt.InstType = g_objScripMaster.InstType(OrdPkt.Token)
                stOrdPkt.UnderlyingType = g_objScripMaster.GetUnderlyingType(OrdPkt.Token)
                stOrdPkt._ExpiryDate = CType(g_objScripMaster.GetValue(OrdPkt.Token, "Expiry"), Int32)
                stOrdPkt.StrikePrice = CType(g_objScripMaster.GetValue(OrdPkt.Token, "StrikePrice"), Single)
                If stOrdPkt.StrikePrice = 0 Then stOrdPkt.StrikePrice = -0.01
                stOrdPkt.DiscQty = 0
            End If
            stOrdPkt.OldQty = OrdPkt.OldQty
            stOrdPkt.Qty = OrdPkt.OrdQty
            ' A limit price of zero or less means a market order and is sent as 0. For example, -1
            ' gives LimitPrice 0 with AtMarket True, and any trigger price above 0 marks a
            ' stop-loss.
            stOrdPkt.LimitPrice = System.Math.Max(OrdPkt.LimitPrice, 0)
            stOrdPkt.TriggerPrice = OrdPkt.TrigPrice
            stOrdPkt.AtMarket = OrdPkt.LimitPrice <= 0
            stOrdPkt.StopLoss = OrdPkt.TrigPrice > 0
            stOrdPkt.IOC = OrdPkt.IOC
            stOrdPkt.ProdType = eProdType.IntraDay
            stOrdPkt.AfterHours = False
            stOrdPkt.ClientCode = gblVar.ClientCode
            stOrdPkt.OrderRequesterCode = gblVar.UserID
            stOrdPkt.ProCli = eProCli.Client
            stOrdPkt.LocalOrderTime = GetDate()
            stOrdPkt.StratID = OrdPkt.StratID

            stOrdPkt.TrdQty = 0
            ' A new request starts with nothing traded and its whole quantity pending.
            stOrdPkt.PendQty = OrdPkt.OrdQty
            stOrdPkt.MarketLot = g_objScripMaster.GetMarketLot(OrdPkt.Token)
            stOrdPkt.NNFField = Conv2Lng(gblVar.UserInfo(stOrdPkt.Segment).UserInfo)

            BrokerOrdID = ReqPlaceOrd(stOrdPkt)

            Call UpdLocalOrdID(OrdPkt, BrokerOrdID)
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread because it reads the grid, finds the strategy by the packet's apply
    ''' token, and records the broker order ID against the packet's leg; a token with no row is
    ''' ignored.
    ''' </summary>
    Private Sub UpdLocalOrdID(ByVal OrdPkt As TinyOrdPkt, ByVal BrokerOrdID As Int32)
        Dim iRow As Int32
        Dim objCMM As clsChoiceMM
        Try
            If InvokeRequired Then
                Me.Invoke(New dgUpdLocalOrdID(AddressOf UpdLocalOrdID), OrdPkt, BrokerOrdID)
            Else
                iRow = Me.RowPosnInGrid(OrdPkt.Token, eTokenType.Apply)
                If iRow <> -1 Then
                    objCMM = CType(cfgCMM.Item(iRow, cPARAMS), clsChoiceMM)
                    objCMM.UpdLocalOrdID(OrdPkt.Leg, BrokerOrdID)
                End If
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    Private Sub UpdateBtnPosn()
        Dim btn As HostedButton
        Try
            For Each btn In m_StopBtns
                btn.UpdatePosition()
            Next
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first row at or after iRowStart whose tracked or applied token column matches
    ''' the token, or -1 when there is none or the search throws. Callers that loop over every match
    ''' pass the previous hit plus one.
    ''' </summary>
    Private Function RowPosnInGrid(ByVal iToken As UInt32, _
                               Optional ByVal TokenType As eTokenType = eTokenType.Track, _
                               Optional ByVal iRowStart As Int32 = 0) As Int32
        Dim iRow As Int32
        Try
            If TokenType = eTokenType.Track Then
                iRow = cfgCMM.FindRow(Conv2Int(iToken), iRowStart, cfgCMM.Cols(cTTOKEN).Index, False)
            Else
                iRow = cfgCMM.FindRow(Conv2Int(iToken), iRowStart, cfgCMM.Cols(cATOKEN).Index, False)
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
            iRow = -1
        End Try
        Return iRow
    End Function

    ''' <summary>
    ''' Counts data rows whose caption is not a non-breaking space and builds a title such as
    ''' "MyList* :: [3 Scrips]", where the asterisk marks unsaved changes; a parent control, if
    ''' present, gets the same text.
    ''' </summary>
    Private Sub UpdateCaption()
        Try

            Dim iCount As Int32, sNewCaption As String

            For i As Int32 = cfgCMM.Rows.Fixed To cfgCMM.Rows.Count - 1
                If cfgCMM.Rows.Item(i).Caption <> Chr(160) Then _
                    iCount += 1
            Next

            sNewCaption = m_sCMMListName
            If m_bDirty Then sNewCaption &= "*"
            Me.Text = sNewCaption & " :: [" & iCount & " Scrips]"
            If Not IsNothing(Me.Parent) Then Me.Parent.Text = Me.Text
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Colours the row's first cell red when the strategy reports it is stopped and dark green
    ''' otherwise; StyleNew gives that cell its own style, so other rows are unaffected.
    ''' </summary>
    Private Sub SetStateColor(ByVal objCMM As clsChoiceMM, ByVal iRow As Int32)
        Dim clrBack As Color
        Try
            If objCMM.StratStopped Then
                clrBack = Color.Red
            Else
                clrBack = Color.DarkGreen
            End If
            cfgCMM.GetCellRange(iRow, 0).StyleNew.BackColor = clrBack
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one grid row per entry and fills it with tokens, symbols and a new clsChoiceMM wired
    ''' to the order handlers. Rows go after the current row (at least the first data row) or at the
    ''' end when appending. Entries are skipped when their apply token already has a button, and the
    ''' unused inserted rows are removed afterwards. For example, 3 entries with 1 duplicate insert
    ''' 3 rows, fill 2, and remove 1 at iRowFirst + 2.
    ''' </summary>
    Public Sub PopulateGrid( _
                    ByVal stCMMDet() As CMMDetails, _
                    Optional ByVal bAppend As Boolean = False)
        Dim iRowFirst As Int32, i As Int32, iCtr As Int32
        Dim row As C1.Win.C1FlexGrid.Row, iToken As UInt32
        Dim objCMM As clsChoiceMM
        Dim dgPG As dgPopulateGrid
        Dim btn As Button, r As CMMToRun

        Try
            If InvokeRequired Then
                dgPG = New dgPopulateGrid(AddressOf PopulateGrid)
                Me.Invoke(dgPG, stCMMDet, bAppend)
            Else
                iRowFirst = Math.Max(cfgCMM.Row + 1, cfgCMM.Rows.Fixed)
                If bAppend Then iRowFirst = cfgCMM.Rows.Count
                cfgCMM.Rows.InsertRange(iRowFirst, stCMMDet.Length)
                iCtr = 0
                For i = 0 To stCMMDet.Length - 1
                    iToken = stCMMDet(i).tToken
                    ' An entry whose apply token already has a row is skipped, since buttons are
                    ' keyed by apply token.
                    If stCMMDet(i).aToken <> 0 AndAlso m_StopBtns.Contains(stCMMDet(i).aToken.ToString) Then Continue For
                    iCtr += 1
                    row = cfgCMM.Rows(iRowFirst + iCtr - 1)
                    row(cTTOKEN) = iToken
                    ' Token 200000 is not looked up in the scrip master; its text is the name of
                    ' eIndices member 1, the result of 200000 - 199999.
                    If iToken = 200000 Then
                        row(cSCRIP2TRACK) = CType(iToken - 199999, eIndices).ToString
                    Else
                        row(cSCRIP2TRACK) = g_objScripMaster.GetSymbol(iToken, "L")
                    End If

                    row(cATOKEN) = stCMMDet(i).aToken
                    row(cSCRIP2APPLY) = g_objScripMaster.GetSymbol(stCMMDet(i).aToken, "L")
                    r = stCMMDet(i).CMMtoRun
                    objCMM = New clsChoiceMM(r, stCMMDet(i).tToken, stCMMDet(i).aToken)

                    AddHandler objCMM.PlaceBuyOrd, AddressOf PlaceBuyOrd
                    AddHandler objCMM.PlaceSellOrd, AddressOf PlaceSellOrd
                    AddHandler objCMM.ModifyOrder, AddressOf ModifyOrder
                    AddHandler objCMM.CancelOrder, AddressOf CancelOrder
                    AddHandler objCMM.EnableStopStartBtn, AddressOf EnableStopStartBtn

                    Call SetStateColor(objCMM, row.Index)
                    row(cPARAMS) = objCMM

                    ' Only an entry with an apply token gets a Start Algo button and an apply-side
                    ' subscription; the tracked token is always subscribed.
                    If stCMMDet(i).aToken <> 0 Then
                        btn = New Button
                        AddHandler btn.Click, AddressOf btnStopClick
                        m_StopBtns.Add(New HostedButton(cfgCMM, btn, row.Index, cfgCMM.Cols(cSTOP).Index, _
                            "Start Algo", True, stCMMDet(i).aToken), stCMMDet(i).aToken.ToString)
                        Call RequestBCastData(stCMMDet(i).aToken)

                    End If
                    Call RequestBCastData(iToken)
                Next
                With cfgCMM.Rows
                    If iCtr < stCMMDet.Length Then .RemoveRange(iRowFirst + iCtr, stCMMDet.Length - iCtr)
                End With

                ' Moves the cursor to the first new row so that a following insert lands after it.
                If cfgCMM.Rows.Count > iRowFirst Then cfgCMM.Row = iRowFirst
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    Public Sub UpdatePL(ByVal iToken As UInt32, ByVal sngPL As Single)
        Dim dgPL As dgUpdatePL
        Try
            If InvokeRequired Then
                dgPL = New dgUpdatePL(AddressOf UpdatePL)
                Me.Invoke(dgPL, iToken, sngPL)
            Else

            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Marshals to the UI thread, finds the row by apply token, and enables the control read from
    ''' that row's Stop cell; a token with no row does nothing.
    ''' </summary>
    Private Sub EnableStopStartBtn(ByVal iToken As UInt32)
        Dim iRow As Int32
        Dim btn As Button
        Dim dgESSB As dgEnableStopStartBtn

        Try
            If InvokeRequired Then
                dgESSB = New dgEnableStopStartBtn(AddressOf EnableStopStartBtn)
                Me.Invoke(dgESSB, iToken)
            Else
                iRow = RowPosnInGrid(iToken, eTokenType.Apply)
                If iRow <> -1 Then
                    btn = CType(cfgCMM.Item(iRow, cSTOP), Button)
                    btn.Enabled = True
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Applies one depth update to every row tracking its token. Starting from row 1, each search
    ''' begins just after the previous hit, so two rows tracking the same token both update. Each
    ''' hit writes the prices of depth entries 0 and 5 into the bid and ask columns when they exist,
    ''' and queues that row's strategy check on the thread pool so the UI thread is not held.
    ''' Returns True if any row matched.
    ''' </summary>
    Public Function ProcMD(ByVal stMD As MktDepth) As Boolean
        Dim dgPMD As dgProcMD
        Dim iRowID As Int32
        Dim rw As C1.Win.C1FlexGrid.Row
        Dim bReturn As Boolean
        Dim objCMM As clsChoiceMM
        Dim objChkStrat As clsChkStrat

        Try
            If InvokeRequired Then
                dgPMD = New dgProcMD(AddressOf ProcMD)
                Return CType(Me.Invoke(dgPMD, stMD), Boolean)
            Else
                iRowID = 0
                Do
                    iRowID = RowPosnInGrid(stMD.Token, eTokenType.Track, iRowID + 1)
                    If iRowID <> -1 Then
                        bReturn = True
                        rw = cfgCMM.Rows(iRowID)
                        If cfgCMM.Cols(cBIDRATE).Index <> -1 Then rw(cBIDRATE) = stMD.Data(0).Price
                        If cfgCMM.Cols(cASKRATE).Index <> -1 Then rw(cASKRATE) = stMD.Data(5).Price

                        objCMM = CType(rw(cPARAMS), clsChoiceMM)
                        objChkStrat = New clsChkStrat(stMD, objCMM)

                        ThreadPool.QueueUserWorkItem(AddressOf objChkStrat.CheckStrat)
                    End If
                Loop While iRowID <> -1

                Return bReturn
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reports whether any row tracks the token; iRowID is still 0 here, so the search starts at
    ''' row 1.
    ''' </summary>
    Public Function ContainsToken(ByVal iToken As UInt32) As Boolean
        Dim dgCT As dgContainsToken, iRowID As Int32
        Try
            If InvokeRequired Then
                dgCT = New dgContainsToken(AddressOf ContainsToken)
                Return CType(Me.Invoke(dgCT, iToken), Boolean)
            Else
                iRowID = RowPosnInGrid(iToken, eTokenType.Track, iRowID + 1)
                Return (iRowID <> -1)
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Routes an order error to the strategy applying the token, but only when the confirmation's
    ''' StratID equals the strategy's, so errors for another strategy on the same scrip are ignored.
    ''' The request type selects the place, modify or cancel reject callback.
    ''' </summary>
    Public Sub OnOrdErr(ByVal stOrdConf As OrderConf)
        Dim dgOOE As dgOnOrdErr
        Dim idx As Int32
        Dim rw As C1.Win.C1FlexGrid.Row
        Dim objCMM As clsChoiceMM

        Try
            If InvokeRequired Then
                dgOOE = New dgOnOrdErr(AddressOf OnOrdErr)
                Me.Invoke(dgOOE, stOrdConf)
            Else
                idx = RowPosnInGrid(stOrdConf.Token, eTokenType.Apply)
                If idx <> -1 Then
                    rw = cfgCMM.Rows(idx)
                    objCMM = CType(rw(cPARAMS), clsChoiceMM)
                    If objCMM.StratID = stOrdConf.StratID Then
                        If stOrdConf.ReqType = eRequestType.Place Then
                            objCMM.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID)
                        ElseIf stOrdConf.ReqType = eRequestType.Modify Then
                            objCMM.OnModifyReject(stOrdConf.BrokerOrderID)
                        ElseIf stOrdConf.ReqType = eRequestType.Cancel Then
                            objCMM.OnCancelReject(stOrdConf.OrderType, "", stOrdConf.LocalOrderID)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Routes the risk check result to the strategy applying the token without a StratID check.
    ''' Status 0 is treated as accepted for place and modify, with no exchange ID and time 0, while
    ''' any other status is a reject; a rejected place passes broker order ID 0.
    ''' </summary>
    Public Sub OnChkdByRMS(ByVal stOrdConf As OrderConf)
        Dim dgOOE As dgOnChkdByRMS
        Dim idx As Int32
        Dim rw As C1.Win.C1FlexGrid.Row
        Dim objCMM As clsChoiceMM

        Try
            If InvokeRequired Then
                dgOOE = New dgOnChkdByRMS(AddressOf OnChkdByRMS)
                Me.Invoke(dgOOE, stOrdConf)
            Else
                idx = RowPosnInGrid(stOrdConf.Token, eTokenType.Apply)
                If idx <> -1 Then
                    rw = cfgCMM.Rows(idx)
                    objCMM = CType(rw(cPARAMS), clsChoiceMM)
                    If stOrdConf.Status = 0 Then
                        If stOrdConf.ReqType = eRequestType.Place Then
                            objCMM.OnPlaceSuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
                        ElseIf stOrdConf.ReqType = eRequestType.Modify Then
                            objCMM.OnModifySuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
                        End If
                    Else
                        If stOrdConf.ReqType = eRequestType.Place Then
                            objCMM.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, 0)
                        ElseIf stOrdConf.ReqType = eRequestType.Modify Then
                            objCMM.OnModifyReject(stOrdConf.BrokerOrderID)
                        ElseIf stOrdConf.ReqType = eRequestType.Cancel Then
                            objCMM.OnCancelReject(stOrdConf.OrderType, "", stOrdConf.LocalOrderID)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Routes exchange responses to the strategy applying the token, passing -1 as the local order
    ''' ID since only broker and exchange IDs are known here. Place and modify both tell success
    ''' from rejection by the place-ack and place-reject message codes. A cancel is always reported
    ''' as successful whatever MsgCd is.
    ''' </summary>
    Public Sub OnExchConf(ByVal stExchConf As ExchConf, ByVal MsgCd As MessageCodes)
        Dim dgOEC As dgOnExchConf
        Dim idx As Int32, iTime As Int32
        Dim rw As C1.Win.C1FlexGrid.Row
        Dim objCMM As clsChoiceMM

        Try
            If InvokeRequired Then
                dgOEC = New dgOnExchConf(AddressOf OnExchConf)
                Me.Invoke(dgOEC, stExchConf, MsgCd)
            Else
                idx = RowPosnInGrid(stExchConf.Token, eTokenType.Apply)
                If idx <> -1 Then
                    rw = cfgCMM.Rows(idx)
                    objCMM = CType(rw(cPARAMS), clsChoiceMM)
                    iTime = stExchConf._ExchOrderTime
                    If stExchConf.ReqType = eRequestType.Place Then
                        If MsgCd = MessageCodes.MsgExchPlaceAck Then
                            objCMM.OnPlaceSuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, iTime)
                        ElseIf MsgCd = MessageCodes.MsgExchPlaceRej Then
                            objCMM.OnPlaceRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, iTime)
                        End If
                    ElseIf stExchConf.ReqType = eRequestType.Modify Then
                        If MsgCd = MessageCodes.MsgExchPlaceAck Then
                            objCMM.OnModifySuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, iTime)
                        ElseIf MsgCd = MessageCodes.MsgExchPlaceRej Then
                            objCMM.OnModifyRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, iTime)
                        End If
                    ElseIf stExchConf.ReqType = eRequestType.Cancel Then
                        objCMM.OnCancelSuccess(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, iTime)
                    End If
                End If
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards a fill to the strategy applying the traded token, with its exchange order ID as
    ''' text, quantity, price and exchange trade time.
    ''' </summary>
    Public Sub OnTradeConf(ByVal stTrdConf As TradeConf)
        Dim dgOTC As dgOnTradeConf
        Dim idx As Int32
        Dim rw As C1.Win.C1FlexGrid.Row
        Dim objCMM As clsChoiceMM

        Try
            If InvokeRequired Then
                dgOTC = New dgOnTradeConf(AddressOf OnTradeConf)
                Me.Invoke(dgOTC, stTrdConf)
            Else
                idx = RowPosnInGrid(stTrdConf.Token, eTokenType.Apply)
                If idx <> -1 Then
                    rw = cfgCMM.Rows(idx)
                    objCMM = CType(rw(cPARAMS), clsChoiceMM)
                    objCMM.OnTrade(stTrdConf.OrderType, stTrdConf.ExchOrderID.ToString, stTrdConf.TrdQty, stTrdConf.TrdPrice, stTrdConf._ExchTradeTime)
                End If
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Calls StopStrat on the strategy in every data row; an exception on any row ends the loop,
    ''' leaving later rows running.
    ''' </summary>
    Public Sub StopAllStrat()
        Dim dgSAS As dgStopAllStrat
        Dim i As Int32
        Dim rw As C1.Win.C1FlexGrid.Row
        Dim objCMM As clsChoiceMM

        Try

            For i = cfgCMM.Rows.Fixed To cfgCMM.Rows.Count - 1
                rw = cfgCMM.Rows(i)
                objCMM = CType(rw(cPARAMS), clsChoiceMM)
                Call objCMM.StopStrat()
            Next
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Marshals to the UI thread and walks every row tracking the token, starting from row 1 and
    ''' restarting each search after the previous hit.
    ''' </summary>
    Public Sub UpdTickCount(ByVal iToken As UInt32, ByVal iDnTicks As Int32, ByVal iUpTicks As Int32)
        Dim dgUTC As dgUpdTickCount
        Dim idx As Int32
        Dim rw As C1.Win.C1FlexGrid.Row
        Try
            If InvokeRequired Then
                dgUTC = New dgUpdTickCount(AddressOf UpdTickCount)
                Me.Invoke(dgUTC, iToken, iDnTicks, iUpTicks)
            Else
                idx = 0
                Do
                    idx = RowPosnInGrid(iToken, eTokenType.Track, idx + 1)
                    If idx <> -1 Then rw = cfgCMM.Rows(idx)
                Loop While idx <> -1
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Sub
End Class
