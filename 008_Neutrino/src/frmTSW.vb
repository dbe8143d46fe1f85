' Hosts a grid of tick-count trading strategies: each data row pairs a token whose ticks are
' tracked with a token the strategy's orders go to, and holds a clsTickStrat object in the Params
' cell. Market-watch and index ticks come in through ProcMW and ProcIdx, which update the rows and
' queue each strategy's CheckStrat on the thread pool. Strategies raise order events that
' PlaceOrder turns into order requests, and the order-confirmation, exchange, stop-loss and trade
' callbacks route replies back to the strategy found by its apply token. Per-row Pause and Stop
' buttons are kept in two collections keyed by the apply token and moved by UpdateBtnPosn whenever
' the grid's layout changes. Strategy lists are saved and loaded through a clsSL object, and every
' public entry point that can be called off the UI thread marshals itself back with Invoke first.
Option Strict On
Public Class frmTSW

    Private m_RowSepID As UInt32 = 999999000
    Private m_RowSepID_ODIN As UInt32 = 999999500
    Private m_objSL As CollectionMgmt.clsSL
    ''' <summary>
    ''' Per-user list file in a folder named after the user ID under the startup path; clsSL gets it
    ''' together with the shared default list below.
    ''' </summary>
    Private m_sStratListFile As String = Application.StartupPath & "\" & gblVar.UserID & "\StratList.dat"
    Private m_sDefStratList As String = Application.StartupPath & "\" & "DefaultStratList.dat"
    Private m_objFS As New FormSettings.clsFormSettings
    Private m_objGS As New GridSettings.clsGridSettings
    ''' <summary>
    ''' Kept as form state for key handling; none of the handlers shown here read or write them.
    ''' </summary>
    Private m_bAltPressed, m_bCtrlPressed, m_bShiftPressed As Boolean
    Private m_LastKey As Keys
    Private m_iPrevCol As Int32
    Private m_iPrevRow As Int32
    Private m_bBeginColMove, m_bBeginRowMove, m_bRowSelector As Boolean
    ''' <summary>
    ''' m_bDirty drives the "*" in the caption and the Dirty property; adding a row sets it and
    ''' saving clears it.
    ''' </summary>
    Private m_bDirty, m_bDirty1, m_bSaveMWDef, m_bDefSaved As Boolean
    Private m_aScripOrder() As UInt32
    Private m_sStratListName As String = String.Empty

    Private m_UpStyleCurr, m_DnStyleCurr, m_EqStyleCurr, m_AltStyle, m_nmStyle As C1.Win.C1FlexGrid.CellStyle
    Private m_ToolTip As New ToolTip

    ''' <summary>
    ''' Both collections are keyed by the apply token as a string, so each apply token can own at
    ''' most one Pause and one Stop button. Collection.Add raises an error on a repeated key, which
    ''' is why a new apply token is checked against the grid before buttons are made for it.
    ''' </summary>
    Private m_PauseBtns, m_StopBtns As New Collection

    ''' <summary>
    ''' Column keys for the grid; rows are read and written by these names, so they must match the
    ''' column names set up for cfgTSW.
    ''' </summary>
    Private Const cSCRIP2TRACK As String = "Scrip2Track"
    Private Const cLASTRATE As String = "LastRate"
    Private Const cSCRIP2APPLY As String = "Scrip2Apply"
    Private Const cPARAMS As String = "Params"
    Private Const cUPTICKS As String = "UpTicks"
    Private Const cDNTICKS As String = "DnTicks"
    Private Const cPAUSE As String = "Pause"
    Private Const cSTOP As String = "Stop"

    ''' <summary>
    ''' Hidden token columns: tToken is searched for incoming ticks, aToken for order replies and
    ''' button lookup.
    ''' </summary>
    Private Const cTTOKEN As String = "tToken"
    Private Const cATOKEN As String = "aToken"

    Private Structure Separator
        Public SepID As UInt32
        Public SepStyle As eSepStyle
    End Structure

    ''' <summary>
    ''' Delegate types used to re-enter the matching public method on the UI thread through
    ''' Me.Invoke.
    ''' </summary>
    Private Delegate Sub dgOnChkdByRMS(ByVal stOrdConf As GalneVex.Custom.OrderConf)
    Private Delegate Sub dgOnTradeConf(ByVal stTrdConf As GalneVex.Custom.TradeConf)
    Private Delegate Sub dgOnSLTrigger(ByVal stConf As GalneVex.Custom.TradeConf)
    Private Delegate Sub dgOnExchConf(ByVal stExchConf As GalneVex.Custom.ExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes)
    Private Delegate Sub dgOnOrdErr(ByVal stOrdConf As GalneVex.Custom.OrderConf)
    Private Delegate Sub dgUpdTickCount(ByVal iToken As UInt32, _
                                ByVal iDnTicks As Int32, _
                                ByVal iUpTicks As Int32)

    Private Delegate Sub dgPopulateGrid(ByVal stTWDet() As mdlCommon1.TSDetails, ByVal bAppend As Boolean)
    Private Delegate Sub dgProcIdx(ByVal stIdx As GalneVex.Custom.Index)
    Private Delegate Function dgProcMW(ByVal stMW As GalneVex.Custom.MktWatch) As Boolean

    Private Delegate Sub dgEnableStopStartBtn(ByVal iToken As UInt32)
    Private Delegate Sub dgUpdatePL(ByVal iToken As UInt32, ByVal sngPL As Single)
    Private Delegate Sub dgStopAllStrat()


    Private Enum eSepStyle
        Neutrino = 0
        ODIN = 1
    End Enum

    Private Enum eTokenType
        Track = 1
        Apply = 2
    End Enum

    ''' <summary>
    ''' rect gives the outer bounds. The frame size (Size minus ClientSize) is taken off to get the
    ''' client size. For example, a 400x300 rect with a 16x39 frame gives a 384x261 client area. An
    ''' empty size leaves the client size to the settings object.
    ''' </summary>
    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        If Not rect.Size.IsEmpty Then m_objFS.ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
        ' The darker palette is chosen only when the broker's color scheme has exactly the ARGB
        ' value of black.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            BackColor = Color.FromArgb(90, 90, 90)
            ForeColor = Color.LightSteelBlue
        End If
        m_objGS.ParentForm = Me
        m_objGS.UserId = gblVar.UserID
        m_objGS.GridName = "TickStratWatch"
        m_objGS.Grid = cfgTSW
        m_objGS.ContextMenuStrip = mnuStratWatch
        ' Column combo settings are applied in AfterFormLoad, after the grid settings object has
        ' finished its own load.
        AddHandler m_objGS.AfterFormLoad, AddressOf Me.AfterFormLoad
    End Sub

    Public ReadOnly Property Dirty() As Boolean
        Get
            Return m_bDirty
        End Get
    End Property

    Public Property StrategyListName() As String
        Get
            Return m_sStratListName
        End Get
        Set(ByVal value As String)
            m_sStratListName = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one TSDetails per data row, skipping fixed rows. With Fixed = 1 and Count = 4 the
    ''' array has 3 entries and grid row 1 fills entry 0. Every data row must hold a clsTickStrat in
    ''' Params or the cast throws.
    ''' </summary>
    Public ReadOnly Property TSDetails() As mdlCommon1.TSDetails()
        Get
            Dim stTSDet() As mdlCommon1.TSDetails
            Dim iRow As Int32
            With cfgTSW.Rows
                ReDim stTSDet(.Count - .Fixed - 1)
                For iRow = .Fixed To (.Count - 1)
                    stTSDet(iRow - .Fixed).tToken = CUInt(cfgTSW(iRow, cTTOKEN))
                    stTSDet(iRow - .Fixed).aToken = CUInt(cfgTSW(iRow, cATOKEN))
                    stTSDet(iRow - .Fixed).TStoRun = DirectCast(cfgTSW(iRow, cPARAMS), clsTickStrat).TickStratToRun
                Next
            End With
            Return stTSDet
        End Get
    End Property

    ''' <summary>
    ''' The caption decides the action. "Pause" always pauses, but "Continue" resumes only when an
    ''' apply token is set and the parameters pass the checks below.
    ''' </summary>
    Private Sub btnPauseClick(ByVal sender As Object, _
                                ByVal e As System.EventArgs)
        Try
            Dim btn As Button = DirectCast(sender, Button)
            Dim hBtn As HostedButton = DirectCast(btn.Tag, HostedButton)
            Dim row As C1.Win.C1FlexGrid.Row = hBtn.Row
            Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)

            If hBtn.Caption.ToUpper = cPAUSE.ToUpper Then
                hBtn.UpdateCaption("Continue")
                objTS.Pause = True
                SetStateColor(objTS, row.Index)
            Else
                If objTS.Token2Apply = 0 Then
                    MsgBox("Please select scrip/contract to Apply the Algo to", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' Resuming needs a nonzero Qty no larger than MaxQty, plus nonzero up-tick and
                ' down-tick thresholds. For example, Qty 10 with MaxQty 5 is refused, and the
                ' button keeps its "Continue" caption.
                If objTS.TickStratToRun.Qty = 0 Or objTS.TickStratToRun.MaxQty < objTS.TickStratToRun.Qty OrElse _
                    objTS.TickStratToRun.UpTicks4Long = 0 OrElse objTS.TickStratToRun.DnTicks4Short = 0 Then
                    MsgBox("Either parameters are not defined or parameters are incorrect. Please check", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                Dim objTSN As xCharts.mdlCommon.TSToRun = objTS.TickStratToRun

                hBtn.UpdateCaption(cPAUSE)
                objTS.Pause = False
                SetStateColor(objTS, row.Index)

            End If

            ' Writes the same strategy object back so the Params cell reflects the changed Pause
            ' state.
            row(cPARAMS) = objTS

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnRepClick(ByVal sender As Object, _
                            ByVal e As System.EventArgs)
        Try
            Dim btn As Button = DirectCast(sender, Button)
            Dim hBtn As HostedButton = DirectCast(btn.Tag, HostedButton)
            Dim row As C1.Win.C1FlexGrid.Row = hBtn.Row


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The caption compare is case-insensitive because both sides are upper-cased.
    ''' </summary>
    Private Sub btnStopClick(ByVal sender As Object, _
                            ByVal e As System.EventArgs)
        Try
            Dim btn As Button = DirectCast(sender, Button)
            Dim hBtn As HostedButton = DirectCast(btn.Tag, HostedButton)
            Dim row As C1.Win.C1FlexGrid.Row = hBtn.Row
            Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)

            ' StopStrat's Boolean result becomes the button's Enabled state. EnableStopStartBtn
            ' turns it back on later when the strategy raises EnableStopStartBtn for this apply
            ' token.
            If hBtn.Caption.ToUpper = "STOP ALGO".ToUpper Then
                hBtn.UpdateCaption("Start")
                btn.Enabled = objTS.StopStrat
                SetStateColor(objTS, row.Index)
            Else
                hBtn.UpdateCaption("Stop Algo")
                objTS.StartStrat()
                SetStateColor(objTS, row.Index)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete removes the current row. Rows with buttons are found through their apply token and
    ''' need confirmation; rows with no apply token ("" or "0") are dropped at once.
    ''' </summary>
    Private Sub cfgTSW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgTSW.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                Dim row As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(cfgTSW.Row)
                Dim sToken As String = Conv2Str(row(cATOKEN))

                If m_StopBtns.Contains(sToken) Then
                    Dim hBtn As HostedButton = DirectCast(m_StopBtns(sToken), HostedButton)

                    Dim blnStratStop As Boolean
                    Dim sMsg As String
                    ' A running strategy (caption "Stop Algo") is stopped before it is released; a
                    ' stopped one is only removed.
                    If hBtn.Caption.ToUpper = "STOP ALGO".ToUpper Then
                        sMsg = "Stop the Strategy and Delete it from memory?"
                        blnStratStop = True
                    Else
                        sMsg = "Delete Strategy from memory?"
                    End If
                    If MsgBox(sMsg, g_mbsYesNoQues) = MsgBoxResult.Yes Then

                        Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)

                        If blnStratStop Then objTS.StopStrat()

                        ' Each button's Click handler is detached and the button is taken out of
                        ' both the collection and the grid's controls. This keeps the token keys
                        ' free for reuse and stops orphan buttons from being drawn.
                        RemoveHandler hBtn.btn.Click, AddressOf btnStopClick
                        m_StopBtns.Remove(sToken)
                        cfgTSW.Controls.Remove(hBtn.btn)

                        Dim hBtnPause As HostedButton = DirectCast(m_PauseBtns(sToken), HostedButton)

                        RemoveHandler hBtnPause.btn.Click, AddressOf btnPauseClick
                        m_PauseBtns.Remove(sToken)
                        cfgTSW.Controls.Remove(hBtnPause.btn)

                        cfgTSW.Controls.Remove(hBtnPause.btn)

                        ' The row goes before UpdateBtnPosn so the remaining buttons move to the
                        ' rows' new positions.
                        cfgTSW.Rows.Remove(row.Index)

                        UpdateBtnPosn()

                        ' The form stops listening to this strategy's order and status events so
                        ' they no longer reach the grid.
                        RemoveHandler objTS.PlaceBuyOrd, AddressOf PlaceBuyOrd
                        RemoveHandler objTS.PlaceSellOrd, AddressOf PlaceSellOrd
                        RemoveHandler objTS.ModifyOrder, AddressOf ModifyOrder
                        RemoveHandler objTS.CancelOrder, AddressOf CancelOrder
                        RemoveHandler objTS.EnableStopStartBtn, AddressOf EnableStopStartBtn
                        RemoveHandler objTS.UpdatedPL, AddressOf UpdatePL
                        objTS = Nothing


                    End If
                ElseIf sToken = "" OrElse sToken = "0" Then
                    cfgTSW.Rows.Remove(row.Index)
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgTSW_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgTSW.MouseHoverCell
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hit-tests the mouse position to see which column was double-clicked. Params opens the
    ''' parameter editor, Scrip2Track opens the track-symbol picker, and Scrip2Apply opens the
    ''' apply-symbol picker.
    ''' </summary>
    Private Sub cfgTSW_DoubleClick(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles cfgTSW.DoubleClick
        Try
            Dim hti As C1.Win.C1FlexGrid.HitTestInfo
            hti = cfgTSW.HitTest(cfgTSW.PointToClient(Control.MousePosition))

            If hti.Column = cfgTSW.Cols(cPARAMS).Index Then
                Dim objfrmTS As New frmTickStrat
                Dim objTS As clsTickStrat = DirectCast(cfgTSW(hti.Row, cPARAMS), clsTickStrat)
                objfrmTS.TStoRun = objTS.TickStratToRun
                objfrmTS.Token = objTS.Token2Apply
                objfrmTS.TickStrat = objTS

                ' Parameters are copied back only when the editor returns OK; Cancel leaves the
                ' strategy unchanged.
                If objfrmTS.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    objTS.TickStratToRun = objfrmTS.TStoRun
                    cfgTSW(hti.Row, cPARAMS) = objTS
                End If
            ElseIf hti.Column = cfgTSW.Cols(cSCRIP2TRACK).Index Then
                ' Once the apply token is nonzero the tracked symbol is locked, and the user is
                ' told to delete and recreate the row instead.
                If Conv2Int(cfgTSW(hti.Row, cSCRIP2APPLY)) <> 0 Then
                    MsgBox("Once a Symbol to Apply has been defined you can't change the Symbol to Track" & ControlChars.CrLf & _
                    "Please delete the strategy and create afresh")
                    Exit Sub
                End If
                ' The picker gets the grid row index, and AddScrip passes it back so the handler
                ' knows which row to fill.
                Dim objfrmT As New frmSelScrip(New Rectangle(0, 0, 0, 0), hti.Row)
                With objfrmT
                    .SegPermitNone()
                    ' Starts with every segment blocked, then allows each of segment values 0 to
                    ' 17 that the user's exchange permissions allow.
                    For iSeg As Int32 = 0 To 17
                        If gblVar.ExchAllowed(0, CType(iSeg, GalneVex.Custom.ExchSegment)) Then .PermitSeg(CType(iSeg, GalneVex.Custom.ExchSegment)) = True
                    Next
                    AddHandler objfrmT.AddScrip, AddressOf OnAddScrip2Track
                    .ShowInTaskbar = False
                    .BringToFront()
                    .ShowDialog()
                End With
            ElseIf hti.Column = cfgTSW.Cols(cSCRIP2APPLY).Index Then
                If Conv2Int(cfgTSW(hti.Row, cSCRIP2APPLY)) = 0 Then
                    Dim objfrmT As New frmSelScrip(New Rectangle(0, 0, 0, 0), hti.Row)
                    With objfrmT
                        .SegPermitNone()
                        For iSeg As Int32 = 0 To 17
                            If gblVar.ExchAllowed(0, CType(iSeg, GalneVex.Custom.ExchSegment)) Then .PermitSeg(CType(iSeg, GalneVex.Custom.ExchSegment)) = True
                        Next
                        AddHandler objfrmT.AddScrip, AddressOf OnAddScrip2Apply
                        .ShowInTaskbar = False
                        .BringToFront()
                        .ShowDialog()
                    End With
                Else
                    MsgBox("Once a Symbol to Apply has been defined you can't change it" & ControlChars.CrLf & _
                            "Please delete the strategy and create afresh")
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handler for the picker's AddScrip event. It updates the strategy and the hidden and visible
    ''' track cells, closes the picker, and subscribes to broadcast data for the new token so ticks
    ''' start arriving in ProcMW.
    ''' </summary>
    Private Sub OnAddScrip2Track(ByVal sender As Object, ByVal iToken As UInt32, ByVal iRowID As Int32)
        Try
            Dim objR As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iRowID)
            Dim objTS As clsTickStrat = DirectCast(objR(cPARAMS), clsTickStrat)
            objTS.Token2Track = iToken

            objR(cTTOKEN) = iToken
            objR(cSCRIP2TRACK) = g_objScripMaster.GetSymbol(iToken, "L")

            DirectCast(sender, frmSelScrip).Close()
            RequestBCastData(iToken)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' RowPosnInGrid returns -1 when the token is not yet in the aToken column. Picking the same
    ''' token again for the same row passes, but a token already used by another row is refused.
    ''' This keeps the button collection keys unique.
    ''' </summary>
    Private Sub OnAddScrip2Apply(ByVal sender As Object, ByVal iToken As UInt32, ByVal iRowID As Int32)
        Try
            Dim iRowPosn As Int32 = RowPosnInGrid(iToken, eTokenType.Apply)
            If iRowPosn <> -1 AndAlso iRowPosn <> iRowID Then
                MsgBox("This scrip/contract is already added to grid at Row " & iRowPosn)
                Exit Sub
            End If

            Dim objR As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iRowID)
            Dim objTS As clsTickStrat = DirectCast(objR(cPARAMS), clsTickStrat)
            objTS.Token2Apply = iToken

            objR(cATOKEN) = iToken
            objR(cSCRIP2APPLY) = g_objScripMaster.GetSymbol(iToken, "L")

            DirectCast(sender, frmSelScrip).Close()
            ' Buttons are created only once an apply token exists. Their captions follow the
            ' strategy's current Pause flag, so a paused strategy shows "Continue".
            Dim btnP As New Button
            AddHandler btnP.Click, AddressOf btnPauseClick
            Dim sBtnCapt As String = cPAUSE
            If objTS.Pause Then sBtnCapt = "Continue"
            m_PauseBtns.Add(New HostedButton(cfgTSW, btnP, objR.Index, cfgTSW.Cols(cPAUSE).Index, sBtnCapt, True, iToken), CStr(iToken))

            Dim btnS As New Button
            AddHandler btnS.Click, AddressOf btnStopClick
            m_StopBtns.Add(New HostedButton(cfgTSW, btnS, objR.Index, cfgTSW.Cols(cSTOP).Index, "Stop Algo", True, iToken), CStr(iToken))

            RequestBCastData(iToken)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The hosted buttons sit over cells but are separate controls, so sorting, resizing, scrolling
    ''' and region changes all have to reposition them.
    ''' </summary>
    Private Sub cfgTSW_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles cfgTSW.AfterSort
        UpdateBtnPosn()
    End Sub

    Private Sub cfgTSW_AfterResizeRowCol(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) _
        Handles cfgTSW.AfterResizeRow, cfgTSW.AfterResizeColumn
        UpdateBtnPosn()
    End Sub

    Private Sub cfgTSW_AfterScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles cfgTSW.AfterScroll
        UpdateBtnPosn()
    End Sub

    Private Sub cfgTSW_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cfgTSW.Resize, cfgTSW.RegionChanged
        UpdateBtnPosn()
    End Sub

    ''' <summary>
    ''' Creates the list manager on first use. Saves the current rows under the current list name
    ''' and writes them to file. The key the user picked becomes the form's list name.
    ''' </summary>
    Private Sub cmnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuSave.Click
        Try
            If m_objSL Is Nothing Then
                m_objSL = New CollectionMgmt.clsSL(m_sStratListFile, m_sDefStratList)
            End If
            m_objSL.DialogTitle = "Strategy List"
            m_objSL.ColumnName = "Strategy List Name"
            m_objSL.SaveList(Me.TSDetails, m_sStratListName, True)
            m_objSL.Save2File()
            m_sStratListName = m_objSL.SelectedKey
            m_bDirty = False
            UpdateCaption()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmnuLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuLoad.Click
        Try
            If m_objSL Is Nothing Then
                m_objSL = New CollectionMgmt.clsSL(m_sStratListFile, m_sDefStratList)
            End If

            m_objSL.DialogTitle = "Strategy List"
            m_objSL.ColumnName = "Strategy List Name"

            ' LoadList lets the user pick a list. An empty SelectedKey means nothing was chosen
            ' and the grid is left alone.
            m_objSL.LoadList()

            If m_objSL.SelectedKey <> String.Empty Then
                ' Loaded rows are inserted after the current row, not appended, and the rows
                ' already in the grid stay.
                PopulateGrid(DirectCast(m_objSL.GetValue(m_objSL.SelectedKey), mdlCommon1.TSDetails()))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub cmnuAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuAddRow.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' A blank row tracks token 200000, which PopulateGrid shows as an index name. It has
            ' apply token 0, so it gets no buttons until a symbol to apply is picked.
            Dim stTSdet(0) As mdlCommon1.TSDetails
            stTSdet(0).tToken = 200000
            stTSdet(0).Dirty = True

            PopulateGrid(stTSdet)
            m_bDirty = True
            UpdateBtnPosn()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' While the user is logged in, a user close only hides the form so the strategies keep
    ''' running. Closes for any other reason go ahead.
    ''' </summary>
    Private Sub frmSW2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If e.CloseReason = CloseReason.UserClosing AndAlso gblVar.AppLoginStatus Then
                Me.Hide()
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmSW2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_ToolTip.BackColor = Color.FromArgb(236, 255, 217)
            m_ToolTip.UseAnimation = True
            m_ToolTip.UseFading = True
            m_ToolTip.SetToolTip(cfgTSW, "Tick Strategy Parameters")
            ' Drops all data rows left from design time and keeps only the fixed header rows.
            cfgTSW.Rows.Count = cfgTSW.Rows.Fixed
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub AfterFormLoad()
        Try
            ' With the ComboList "..." setting, C1FlexGrid shows an ellipsis button in these
            ' columns' cells.
            cfgTSW.Cols(cTTOKEN).ComboList = "..."
            cfgTSW.Cols(cATOKEN).ComboList = "..."
            cfgTSW.Cols(cPARAMS).ComboList = "..."
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Strategy event handler. A zero quantity is ignored, and anything else goes to PlaceOrder as
    ''' a new order.
    ''' </summary>
    Private Sub PlaceBuyOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)

        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub
            PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Place)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub PlaceSellOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)

        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub
            PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Place)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub ModifyOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)

        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub
            PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Modify)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' This handler has no quantity check of its own, but PlaceOrder returns on OrdQty = 0, so a
    ''' cancel packet with zero quantity is dropped as well.
    ''' </summary>
    Private Sub CancelOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)

        Try
            PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Cancel)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Turns a strategy's compact order packet into a full order request, sends it, and reports the
    ''' returned local order ID to the strategy that owns the apply token, for the packet's leg.
    ''' </summary>
    Private Sub PlaceOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt, ByVal ReqTyp As GalneVex.Custom.eRequestType)

        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub

            Dim OrdReq As New GalneVex.Custom.OrderRequest
            With OrdReq
                .ReqType = ReqTyp
                Select Case ReqTyp
                    ' Modify and cancel have to identify the existing order, so they carry the old
                    ' broker ID, the exchange ID and the exchange time.
                    Case GalneVex.Custom.eRequestType.Modify, GalneVex.Custom.eRequestType.Cancel
                        .OldBrokerOrderID = OrdPkt.BrokerOrdID
                        .ExchOrderID = CULng(OrdPkt.ExchOrdID)
                        ._ExchOrderTime = OrdPkt.ExchTime
                        ._LastModifiedTime = OrdPkt.ExchTime
                End Select

                .Segment = g_objScripMaster.GetSegment(OrdPkt.Token)
                .OrderType = OrdPkt.OrdTyp
                .ProdType = GalneVex.Custom.eProdType.Delivery
                .Token = OrdPkt.Token

                ' Segment-specific fields. NSEFO and BSECash send symbol and series and disclose
                ' the full quantity. NCME builds its fields from the long symbol and discloses
                ' nothing. Other segments get neither block.
                If .Segment = GalneVex.Custom.ExchSegment.NSEFO OrElse .Segment = GalneVex.Custom.ExchSegment.BSECash Then
                    .Symbol = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                    .Series = g_objScripMaster.GetSeries(OrdPkt.Token)
                    .DiscQty = OrdPkt.OrdQty
                ElseIf .Segment = GalneVex.Custom.ExchSegment.NCME Then
                    Dim sSymbol As String = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                    ' Takes the text before the first space; "ABC XYZ" gives "ABC". A symbol with
                    ' no space makes IndexOf return -1, Substring throws, and the Catch logs it
                    ' with no order sent.
                    .Symbol = sSymbol.Substring(0, sSymbol.IndexOf(" "))
                    .ScripName = sSymbol
                    .SecID = sSymbol
                    .InstType = g_objScripMaster.InstType(OrdPkt.Token)
                    .UnderlyingType = g_objScripMaster.GetUnderlyingType(OrdPkt.Token)
                    ._ExpiryDate = CInt(g_objScripMaster.GetValue(OrdPkt.Token, "Expiry"))
                    .StrikePrice = CSng(g_objScripMaster.GetValue(OrdPkt.Token, "StrikePrice"))
                    ' A zero strike is sent as -0.01.
                    If .StrikePrice = 0 Then .StrikePrice = CSng(-1 / 100)
                    .DiscQty = 0
                End If

                .Qty = OrdPkt.OrdQty
                ' A limit price of zero or less means a market order with limit 0. For example,
                ' LimitPrice -5 sends LimitPrice 0 with AtMarket True. Any positive trigger price
                ' marks the order as stop-loss.
                .LimitPrice = Math.Max(OrdPkt.LimitPrice, 0)
                .TriggerPrice = OrdPkt.TrigPrice
                .AtMarket = OrdPkt.LimitPrice <= 0
                .StopLoss = OrdPkt.TrigPrice > 0

                .IOC = OrdPkt.IOC

                .ProdType = GalneVex.Custom.eProdType.Delivery
                .AfterHours = False
                .ClientCode = gblVar.ClientCode
                .OrderRequesterCode = gblVar.UserID
                .ProCli = GalneVex.Custom.eProCli.Client
                .LocalOrderTime = GetDate()
                .StratID = CUShort(OrdPkt.StratID)

                .TrdQty = 0
                .PendQty = OrdPkt.OrdQty

                .MarketLot = g_objScripMaster.GetMarketLot(OrdPkt.Token)
                ' NNFField comes from the user info stored for this order's segment.
                .NNFField = Conv2Lng(gblVar.UserInfo(.Segment).UserInfo)
            End With

            'Place/Modify Order
            Dim OrdID As Int32 = ReqPlaceOrd(OrdReq)
            ' The order ID is given to the first row whose apply token matches the packet's token.
            Dim iRowPosn As Int32 = RowPosnInGrid(OrdPkt.Token, eTokenType.Apply)

            If iRowPosn <> -1 Then
                Dim objTS As clsTickStrat = DirectCast(cfgTSW(iRowPosn, cPARAMS), clsTickStrat)
                objTS.UpdLocalOrdID(OrdPkt.Leg, OrdID)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub UpdateBtnPosn()
        Try
            For Each hbtn As HostedButton In m_PauseBtns
                hbtn.UpdatePosition()
            Next

            For Each hbtn As HostedButton In m_StopBtns
                hbtn.UpdatePosition()
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Searches one token column from iRowStart, without wrapping. The default type searches the
    ''' tracked-token column. Returns -1 when there is no match or when the search throws, so
    ''' callers only need to test for -1.
    ''' </summary>
    Private Function RowPosnInGrid(ByVal iToken As UInt32, _
                                    Optional ByVal TokenType As eTokenType = eTokenType.Track, _
                                    Optional ByVal iRowStart As Int32 = 0) As Int32
        Try
            If TokenType = eTokenType.Track Then
                Return cfgTSW.FindRow(Conv2Int(iToken), iRowStart, cfgTSW.Cols(cTTOKEN).Index, False)
            Else
                Return cfgTSW.FindRow(Conv2Int(iToken), iRowStart, cfgTSW.Cols(cATOKEN).Index, False)
            End If

        Catch ex As Exception
            ErrorLog(ex)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Counts data rows whose caption is not Chr(160) and builds text such as "MyList* :: [3
    ''' Scrips]", with the star only while the grid is dirty. A hosting parent gets the same text.
    ''' </summary>
    Private Sub UpdateCaption()
        Try
            Dim iCount As Int32
            With cfgTSW
                For iRow As Int32 = .Rows.Fixed To .Rows.Count - 1
                    If .Rows(iRow).Caption <> Chr(160) Then _
                    iCount += 1
                Next
            End With
            Dim sCaption As String = m_sStratListName
            If m_bDirty Then sCaption &= "*"
            Me.Text = sCaption & " :: [" & iCount & " Scrips]"
            If Not IsNothing(Me.Parent) Then Me.Parent.Text = Me.Text
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pause and StratStopped pick one of four colors: both set gives red, paused only gives
    ''' yellow, stopped only gives orange, neither gives dark green. Only the first column's cell of
    ''' the row is colored.
    ''' </summary>
    Private Sub SetStateColor(ByVal objTS As clsTickStrat, _
                                ByVal iRow As Int32)
        Try
            Dim clr As Color

            If objTS.Pause Then
                If objTS.StratStopped Then
                    clr = Color.Red
                Else
                    clr = Color.Yellow
                End If
            Else
                If objTS.StratStopped Then
                    clr = Color.Orange
                Else
                    clr = Color.DarkGreen
                End If
            End If

            Dim oRange As C1.Win.C1FlexGrid.CellRange = cfgTSW.GetCellRange(iRow, 0)
            oRange.StyleNew.BackColor = clr

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Can be called from any thread and re-enters itself on the UI thread. All rows are inserted
    ''' in one call and then filled, and each row gets a new clsTickStrat wired to this form's order
    ''' and status handlers.
    ''' </summary>
    Public Sub PopulateGrid(ByVal stTWDet() As mdlCommon1.TSDetails, _
                            Optional ByVal bAppend As Boolean = False)
        Try

            '-----------------------------------------------------
            'Add Row
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopulateGrid(AddressOf PopulateGrid), New Object() {stTWDet, bAppend})
            Else
                Dim iCurrRow As Int32
                ' Inserts after the selected row, but never above the fixed rows. With no
                ' selection (Row -1) and Fixed = 1 this gives max(0, 1) = 1. Appending inserts at
                ' the end instead.
                iCurrRow = Math.Max(cfgTSW.Row + 1, cfgTSW.Rows.Fixed)
                If bAppend Then iCurrRow = cfgTSW.Rows.Count
                cfgTSW.Rows.InsertRange(iCurrRow, stTWDet.Length)

                Dim iAdd As Int32 = 0
                For iRow As Int32 = 0 To stTWDet.Length - 1
                    Dim iToken As UInt32 = stTWDet(iRow).tToken
                    iAdd += 1

                    Dim objR As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iCurrRow + iRow)
                    objR(cTTOKEN) = iToken
                    ' Track token 200000 is an index, not a scrip. Its name comes from eIndices
                    ' value 200000 - 199999 = 1, matching the IndexCode + 199999 mapping in
                    ' ProcIdx.
                    If iToken = 200000 Then
                        objR(cSCRIP2TRACK) = CType(CInt(iToken) - 199999, GalneVex.Custom.eIndices).ToString
                    Else
                        objR(cSCRIP2TRACK) = g_objScripMaster.GetSymbol(iToken, "L")
                    End If

                    objR(cATOKEN) = stTWDet(iRow).aToken
                    objR(cSCRIP2APPLY) = g_objScripMaster.GetSymbol(stTWDet(iRow).aToken, "L")
                    Dim stTSTR As xCharts.mdlCommon.TSToRun = stTWDet(iRow).TStoRun
                    Dim objTS As New clsTickStrat(stTSTR, stTWDet(iRow).tToken, stTWDet(iRow).aToken)
                    AddHandler objTS.PlaceBuyOrd, AddressOf PlaceBuyOrd
                    AddHandler objTS.PlaceSellOrd, AddressOf PlaceSellOrd
                    AddHandler objTS.ModifyOrder, AddressOf ModifyOrder
                    AddHandler objTS.CancelOrder, AddressOf CancelOrder
                    AddHandler objTS.EnableStopStartBtn, AddressOf EnableStopStartBtn
                    AddHandler objTS.UpdatedPL, AddressOf UpdatePL
                    AddHandler objTS.UpdTickCount, AddressOf UpdTickCount
                    ' Every loaded strategy starts paused, so it trades only after the user
                    ' presses "Continue" and the parameter checks pass.
                    objTS.Pause = True
                    SetStateColor(objTS, objR.Index)
                    objR(cPARAMS) = objTS

                    ' Buttons and apply-token broadcast data only exist for rows with an apply
                    ' token. A repeated apply token would make Collection.Add throw, and the Catch
                    ' would end the loop for the remaining rows.
                    If stTWDet(iRow).aToken <> 0 Then
                        Dim btnP As New Button
                        AddHandler btnP.Click, AddressOf btnPauseClick
                        Dim sBtnCapt As String = cPAUSE
                        If objTS.Pause Then sBtnCapt = "Continue"
                        m_PauseBtns.Add(New HostedButton(cfgTSW, btnP, objR.Index, cfgTSW.Cols(cPAUSE).Index, sBtnCapt, True, stTWDet(iRow).aToken), stTWDet(iRow).aToken.ToString)

                        Dim btnS As New Button
                        AddHandler btnS.Click, AddressOf btnStopClick
                        m_StopBtns.Add(New HostedButton(cfgTSW, btnS, objR.Index, cfgTSW.Cols(cSTOP).Index, "Stop Algo", True, stTWDet(iRow).aToken), stTWDet(iRow).aToken.ToString)

                        RequestBCastData(stTWDet(iRow).aToken)
                    End If

                    RequestBCastData(iToken)

                Next

                'Adjust row count incase some are already present
                With cfgTSW.Rows
                    .Count -= (stTWDet.Length - iAdd)

                    ' Moves the cursor to the first inserted row when that row exists.
                    If cfgTSW.Rows.Count > iCurrRow Then cfgTSW.Row = iCurrRow
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub UpdatePL(ByVal iToken As UInt32, ByVal sngPL As Single)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdatePL(AddressOf UpdatePL), New Object() {iToken, sngPL})
            Else

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, then re-enables the Stop/Start button whose key is this apply
    ''' token. It does nothing if no row has that token.
    ''' </summary>
    Private Sub EnableStopStartBtn(ByVal iToken As UInt32)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgEnableStopStartBtn(AddressOf EnableStopStartBtn), New Object() {iToken})
            Else
                Dim iRowPosn As Int32 = RowPosnInGrid(iToken, eTokenType.Apply)

                If iRowPosn <> -1 Then
                    Dim hBtn As HostedButton = DirectCast(m_StopBtns(CStr(iToken)), HostedButton)
                    hBtn.btn.Enabled = True
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Captures one tick and its strategy so the strategy check can run as a thread-pool work item,
    ''' whose callback takes a single state object.
    ''' </summary>
    Private Class clsChkStrat
        Private m_tick As TechStudies.mdlStruct.TickData
        Private m_objTS As clsTickStrat

        Public Sub New(ByVal tick As TechStudies.mdlStruct.TickData, _
                        ByVal objTS As clsTickStrat)
            m_tick = tick
            m_objTS = objTS
        End Sub

        Public Sub CheckStrat(ByVal state As Object)
            Try
                ' Exceptions are logged here because an unhandled exception on a pool thread would
                ' end the process.
                m_objTS.CheckStrat(m_tick)
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Marshals to the UI thread with Invoke so the Boolean result comes back to the caller. Every
    ''' row tracking this token gets the last rate and its own queued CheckStrat. Returns True if at
    ''' least one row matched.
    ''' </summary>
    Public Function ProcMW(ByVal stMW As GalneVex.Custom.MktWatch) As Boolean
        Try
            If Me.InvokeRequired Then
                Return CBool(Me.Invoke(New dgProcMW(AddressOf ProcMW), New Object() {stMW}))
            Else
                Dim iStart As Int32 = 0
                Dim bRowFound As Boolean = False
                ' Each search starts one row past the last hit, so the first search begins at row
                ' 1. For hits at rows 2 and 5 it searches from 1, 3 and 6 and stops on the -1.
                Do
                    iStart = RowPosnInGrid(stMW.Token, , iStart + 1)
                    If iStart <> -1 Then
                        bRowFound = True
                        Dim row As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iStart)
                        row(cLASTRATE) = stMW.LastRate

                        Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)
                        Dim objTSCheck As New clsChkStrat(New TechStudies.mdlStruct.TickData With {.dt = stMW.Time, _
                                                            .Close = stMW.LastRate, .Vol = stMW.LastQty}, objTS)
                        ' Checks run on pool threads, and the pool gives no ordering between
                        ' queued items, so ticks for one strategy are not guaranteed to be checked
                        ' in arrival order.
                        Threading.ThreadPool.QueueUserWorkItem(AddressOf objTSCheck.CheckStrat)
                    End If
                Loop Until iStart = -1

                Return bRowFound
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Sub ProcIdx(ByVal stIdx As GalneVex.Custom.Index)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgProcIdx(AddressOf ProcIdx), New Object() {stIdx})
            Else
                Dim iStart As Int32 = 0
                Do
                    ' Index ticks are matched against the track token IndexCode + 199999; index
                    ' code 1 matches token 200000. The tick carries only the close value.
                    iStart = RowPosnInGrid(CUInt(stIdx.IndexCode + 199999), , iStart + 1)
                    If iStart <> -1 Then
                        Dim row As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iStart)
                        row(cLASTRATE) = stIdx.IndexValue

                        Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)
                        Dim objTSCheck As New clsChkStrat(New TechStudies.mdlStruct.TickData With {.Close = stIdx.IndexValue}, objTS)
                        Threading.ThreadPool.QueueUserWorkItem(AddressOf objTSCheck.CheckStrat)
                    End If
                Loop Until iStart = -1
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An order error is passed on only when the strategy ID in the reply matches the strategy on
    ''' that apply token. The request type decides which reject handler is called.
    ''' </summary>
    Public Sub OnOrdErr(ByVal stOrdConf As GalneVex.Custom.OrderConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnOrdErr(AddressOf OnOrdErr), New Object() {stOrdConf})
            Else
                Dim iRowPosn As Int32 = RowPosnInGrid(stOrdConf.Token, eTokenType.Apply)

                If iRowPosn <> -1 Then
                    Dim row As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iRowPosn)
                    Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)

                    If objTS.StratID = stOrdConf.StratID Then
                        If stOrdConf.ReqType = GalneVex.Custom.eRequestType.Place Then
                            objTS.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID)
                        ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Modify Then
                            objTS.OnModifyReject(stOrdConf.OrderType)
                        ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                            objTS.OnCancelReject(stOrdConf.OrderType, "")
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Status 0 counts as accepted, and success is reported for place and modify only. Any other
    ''' status is a reject, and a place reject passes broker ID 0.
    ''' </summary>
    Public Sub OnChkdByRMS(ByVal stOrdConf As GalneVex.Custom.OrderConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnChkdByRMS(AddressOf OnChkdByRMS), New Object() {stOrdConf})
            Else
                Dim iRowPosn As Int32 = RowPosnInGrid(stOrdConf.Token, eTokenType.Apply)

                If iRowPosn <> -1 Then
                    Dim row As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iRowPosn)
                    Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)

                    If stOrdConf.Status = 0 Then
                        If stOrdConf.ReqType = GalneVex.Custom.eRequestType.Place Then
                            objTS.OnPlaceSuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
                        ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Modify Then
                            objTS.OnModifySuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
                        End If
                    Else
                        If stOrdConf.ReqType = GalneVex.Custom.eRequestType.Place Then
                            objTS.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, 0UL)
                        ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Modify Then
                            objTS.OnModifyReject(stOrdConf.OrderType)
                        ElseIf stOrdConf.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                            objTS.OnCancelReject(stOrdConf.OrderType, "")
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exchange replies carry no local order ID, so -1 is passed in its place. The exchange order
    ''' ID goes to the strategy as text along with the exchange time.
    ''' </summary>
    Public Sub OnExchConf(ByVal stExchConf As GalneVex.Custom.ExchConf, _
                            ByVal MsgCd As GalneVex.Custom.MessageCodes)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnExchConf(AddressOf OnExchConf), New Object() {stExchConf, MsgCd})
            Else
                Dim iRowPosn As Int32 = RowPosnInGrid(stExchConf.Token, eTokenType.Apply)

                If iRowPosn <> -1 Then
                    Dim row As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iRowPosn)
                    Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)
                    Dim ltime As Int32 = stExchConf._ExchOrderTime
                    If stExchConf.ReqType = GalneVex.Custom.eRequestType.Place Then
                        ' For place and modify, MsgCd ExchConf goes to the success handler and ExchRej to
                        ' the exchange-reject handler. Any other code is ignored.
                        If MsgCd = GalneVex.Custom.MessageCodes.ExchConf Then
                            objTS.OnPlaceSuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, _
                                                stExchConf.ExchOrderID.ToString, ltime)
                        ElseIf MsgCd = GalneVex.Custom.MessageCodes.ExchRej Then
                            objTS.OnPlaceRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, _
                                                stExchConf.ExchOrderID.ToString, ltime)
                        End If
                    ElseIf stExchConf.ReqType = GalneVex.Custom.eRequestType.Modify Then
                        If MsgCd = GalneVex.Custom.MessageCodes.ExchConf Then
                            objTS.OnModifySuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, _
                                                stExchConf.ExchOrderID.ToString, ltime)
                        ElseIf MsgCd = GalneVex.Custom.MessageCodes.ExchRej Then
                            objTS.OnModifyRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, _
                                                stExchConf.ExchOrderID.ToString, ltime)
                        End If
                    ElseIf stExchConf.ReqType = GalneVex.Custom.eRequestType.Cancel Then
                        ' For cancels, every message code is reported as a successful cancel.
                        objTS.OnCancelSuccess(stExchConf.OrderType, stExchConf.BrokerOrderID, _
                                                stExchConf.ExchOrderID.ToString, ltime)
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Routes a stop-loss trigger to the strategy on the order's apply token, together with the
    ''' order type and the broker and exchange order IDs.
    ''' </summary>
    Public Sub OnSLTrigger(ByVal stConf As GalneVex.Custom.TradeConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnSLTrigger(AddressOf OnSLTrigger), New Object() {stConf})
            Else
                Dim iRowPosn As Int32 = RowPosnInGrid(stConf.Token, eTokenType.Apply)

                If iRowPosn <> -1 Then
                    Dim row As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iRowPosn)
                    Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)
                    Dim lTime As Int32 = 0
                    objTS.OnSLTrigger(stConf.OrderType, stConf.BrokerOrderID, stConf.ExchOrderID.ToString)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills go to the strategy on the apply token with the traded quantity and price.
    ''' </summary>
    Public Sub OnTradeConf(ByVal stTrdConf As GalneVex.Custom.TradeConf)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgOnTradeConf(AddressOf OnTradeConf), New Object() {stTrdConf})
            Else
                Dim iRowPosn As Int32 = RowPosnInGrid(stTrdConf.Token, eTokenType.Apply)

                If iRowPosn <> -1 Then
                    Dim row As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iRowPosn)
                    Dim objTS As clsTickStrat = DirectCast(row(cPARAMS), clsTickStrat)
                    objTS.OnTrade(stTrdConf.OrderType, stTrdConf.ExchOrderID.ToString, stTrdConf.TrdQty, stTrdConf.TrdPrice)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Calls StopStrat on every data row's strategy. Button captions and row colors are not changed
    ''' here.
    ''' </summary>
    Public Sub StopAllStrat()
        Try
            Dim row As C1.Win.C1FlexGrid.Row
            Dim objTS As clsTickStrat
            With cfgTSW
                For iRow As Int32 = .Rows.Fixed To .Rows.Count - 1
                    row = .Rows(iRow)
                    objTS = DirectCast(row(cPARAMS), clsTickStrat)

                    objTS.StopStrat()
                Next
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Updates the down and up tick counts on every row whose tracked token matches, using the same
    ''' row-by-row search as ProcMW.
    ''' </summary>
    Public Sub UpdTickCount(ByVal iToken As UInt32, _
                                ByVal iDnTicks As Int32, _
                                ByVal iUpTicks As Int32)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdTickCount(AddressOf UpdTickCount), New Object() {iToken, iDnTicks, iUpTicks})
            Else
                Dim iStart As Int32 = 0
                Do
                    iStart = RowPosnInGrid(iToken, , iStart + 1)
                    If iStart <> -1 Then
                        Dim row As C1.Win.C1FlexGrid.Row = cfgTSW.Rows(iStart)
                        row(cDNTICKS) = iDnTicks
                        row(cUPTICKS) = iUpTicks
                    End If
                Loop Until iStart = -1
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
