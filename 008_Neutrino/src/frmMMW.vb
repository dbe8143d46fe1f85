Imports Neutrino.mdlCommon1
Imports ClassLibrary.mdlCommon
Imports xCharts.mdlCommon
Imports GalneVex
Imports GalneVex.Custom

''' <summary>
''' Each grid row holds a clsMktMkg object in the Params cell and a hosted Start/Stop button keyed
''' by the row's NCDEX token. The grid itself is the only store of strategies, and lookups go by
''' token, never by row index.
''' </summary>
Public Class frmMMW
    Dim m_RowSepID As UInteger = 999999000
    Dim m_RowSepID_ODIN As UInteger = 999999500

    Dim m_objSL As CollectionMgmt.clsSL
    Dim m_sStratListFile As String = Application.StartupPath & "\" & gblVar.UserID & "\MMList.dat"
    Dim m_sDefStratList As String = Application.StartupPath & "\" & "DefMMList.dat"
    Dim m_objFS As New FormSettings.clsFormSettings
    Dim m_objGS As New GridSettings.clsGridSettings

    Dim m_bAltPressed As Boolean
    Dim m_bCtrlPressed As Boolean
    Dim m_bShiftPressed As Boolean
    Dim m_LastKey As Keys
    Dim m_iPrevCol As Integer
    Dim m_iPrevRow As Integer
    Dim m_bBeginColMove As Boolean
    Dim m_bBeginRowMove As Boolean
    Dim m_bRowSelector As Boolean

    Dim m_bDirty As Boolean
    Dim m_bDirty1 As Boolean
    Dim m_bSaveMWDef As Boolean
    Dim m_bDefSaved As Boolean

    'Array to hold the custom scrip order
    Private m_aScripOrder() As UInteger
    Private m_sMMListName As String = String.Empty

    Dim m_UpStyleCurr As C1.Win.C1FlexGrid.CellStyle
    Dim m_DnStyleCurr As C1.Win.C1FlexGrid.CellStyle
    Dim m_EqStyleCurr As C1.Win.C1FlexGrid.CellStyle

    Dim m_AltStyle As C1.Win.C1FlexGrid.CellStyle
    Dim m_nmStyle As C1.Win.C1FlexGrid.CellStyle

    Dim m_ToolTip As New ToolTip
    Dim m_StopBtns As New Collection

    Const cMCXTOKEN As String = "MCXToken"
    Const cNCDEXTOKEN As String = "NCDEXToken"
    Const cNCDEXCONTRACT As String = "NCDEXContract"
    Const cMCXBID As String = "MCXBid"
    Const cMCXASK As String = "MCXAsk"
    Const cNCDEXBID As String = "NCDEXBid"
    Const cNCDEXASK As String = "NCDEXAsk"
    Const cPARAMS As String = "Params"
    Const cPAUSE As String = "Pause"
    Const cMCXCONTRACT As String = "MCXContract"

    Const cSTOP As String = "Stop"


    Dim m_ProCli As GalneVex.Custom.eProCli = 0 'ltd

    Public Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        If Not rect.Size.IsEmpty Then
            ' Converts the saved outer size into a client size by removing the border and caption.
            ' If the frame adds 16x39, a rect of 800x400 gives a client area of 784x361.
            m_objFS.ClientSize = rect.Size - (Me.Size - Me.ClientSize)

        End If

        ' Colors are compared by ToArgb because Color equality also compares names, so a named
        ' Black and an ARGB black would not match with =.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

        m_objGS.ParentForm = Me
        m_objGS.UserId = gblVar.UserID
        m_objGS.GridName = "MktMkgWatch"
        m_objGS.Grid = cfgMMW
        m_objGS.ContextMenuStrip = mnuStratWatch
        'set the 'AfterFormLoad' event after setting the form,necessary property & fx of clsGridSettings Obj before calling the 1st function
        AddHandler m_objGS.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

    Public ReadOnly Property Dirty() As Boolean
        Get
            Return m_bDirty
        End Get
    End Property

    'Returns / Sets current Market Mkg strat name
    Public Property MMListName() As String
        Get
            Return m_sMMListName
        End Get
        Set(ByVal value As String)
            m_sMMListName = value
        End Set
    End Property


    'Returns the saved strategy details
    Public ReadOnly Property MMDetails() As MMDetails()
        Get
            Dim objFG As C1.Win.C1FlexGrid.RowCollection
            Dim i As Integer
            Dim stMMDetails() As MMDetails
            Dim iPosn As Integer

            objFG = cfgMMW.Rows
            ' The array is sized for every non-fixed row, then trimmed to the rows actually
            ' filled.
            ReDim stMMDetails(objFG.Count - objFG.Fixed - 1)
            iPosn = 0
            For i = objFG.Fixed To objFG.Count - 1
                ' Only complete pairs are saved. A row missing either token, or holding an empty
                ' cell (which CUInt turns into 0), is skipped.
                If CUInt(cfgMMW(i, cMCXTOKEN)) <> 0 AndAlso CUInt(cfgMMW(i, cNCDEXTOKEN)) <> 0 Then

                    stMMDetails(iPosn).MMToken = cfgMMW(i, cMCXTOKEN)
                    stMMDetails(iPosn).NMToken = cfgMMW(i, cNCDEXTOKEN)
                    stMMDetails(iPosn).MMtoRun = CType(cfgMMW(i, cPARAMS), clsMktMkg).MktMkgToRun
                    iPosn += 1
                End If
            Next

            ' With no complete rows, iPosn is 0 and ReDim to -1 yields a zero-length array, not
            ' Nothing.
            ReDim Preserve stMMDetails(iPosn - 1)

            Return stMMDetails
        End Get
    End Property

    Private Sub btnRepClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim btn As Button = CType(sender, Button)
            Dim objHButton As HostedButton = CType(btn.Tag, HostedButton)
            Dim RowID As C1.Win.C1FlexGrid.Row = objHButton.Row
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub btnStopClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim btn As Button = CType(sender, Button)
            Dim objHButton As HostedButton = CType(btn.Tag, HostedButton)
            Dim RowID As C1.Win.C1FlexGrid.Row = objHButton.Row
            Dim objMM As clsMktMkg = CType(RowID(cPARAMS), clsMktMkg)
            ' The button caption is the only record of whether the row is running. The caption is
            ' switched before StopStrat is called, whatever that call returns.
            If objHButton.Caption.ToUpper = "STOP ALGO" Then
                objHButton.UpdateCaption("Start Algo")

                ' If StopStrat returns False, the button stays disabled until clsMktMkg raises
                ' EnableStopStartBtn.
                btn.Enabled = objMM.StopStrat()

                SetStateColor(objMM, RowID.Index)
            Else
                ' The caption changes only when StartStrat returns True, so a failed start leaves
                ' the row showing "Start Algo".
                If objMM.StartStrat() Then

                    objHButton.UpdateCaption("Stop Algo")

                    SetStateColor(objMM, RowID.Index)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    'If we set the row Idx = -1 then F5 press to refresh the current values actually
    'shall be only a soft reset .While entering a number in the particular cell
    'shall be treated like a actual reset & refresh everything from scratch

    Private Sub cfgMMW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgMMW.KeyDown
        Dim HitOne As C1.Win.C1FlexGrid.HitTestInfo
        Dim objMM As clsMktMkg
        Try
            If e.Control AndAlso e.KeyCode = Keys.F5 Then
                'Little confused between refresh or Reset? In FOSys PrceWatch it is refresh
                HitOne = cfgMMW.HitTest(cfgMMW.PointToClient(Control.MousePosition))
                ' Uses the row under the mouse, not the selection. Misses and fixed rows give an
                ' index below Rows.Fixed and are ignored.
                If Not HitOne.Row < cfgMMW.Rows.Fixed Then
                    'just a reset which afftects the current row
                    objMM = CType(cfgMMW(HitOne.Row, cPARAMS), clsMktMkg)
                    ' Only the row under the mouse is reinitialised. Other rows keep their state.
                    objMM.InitStratVars()

                    'tick by tick market conditions shld be insta refreshed instead of waiting for market move
                    'On buy & sell side since its all inbuil what is getting initialised is only the level reinits
                    'So while reseting we shall not set the  objMM.ContextInit2DOM = True?

                End If

            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub cfgMMW_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMMW.MouseHoverCell
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgMMW_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMMW.DoubleClick
        Try
            Dim HitCell As C1.Win.C1FlexGrid.HitTestInfo = cfgMMW.HitTest(cfgMMW.PointToClient(Cursor.Position))
            Dim objFrm As frmSelScrip
            Dim frm As frmMMWParams
            Dim objMM As clsMktMkg

            'MCX Stuff
            If HitCell.Column = cfgMMW.Cols.Item(cPARAMS).Index Then
                frm = New frmMMWParams
                objMM = CType(cfgMMW(HitCell.Row, cPARAMS), clsMktMkg)
                frm.MMtoRun = objMM.MktMkgToRun
                frm.MMToken = objMM.MMToken
                frm.NMToken = objMM.NMToken
                ' Parameters change only when the dialog returns OK.
                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    objMM.MktMkgToRun = frm.MMtoRun
                    m_bDirty = True
                    cfgMMW(HitCell.Row, cPARAMS) = objMM
                End If
            ElseIf HitCell.Column = cfgMMW.Cols.Item(cMCXTOKEN).Index Then
                'If the NCDEX Token has already been set then we cant change MCX Token.But since there is no other contract specifically defined for MCX the only changable is NCDEX
                ' Or we can let it be here for usibility & take care of it in InstantPrevention in frmBA
                If Conv2Int(cfgMMW(HitCell.Row, cNCDEXTOKEN)) = 0 Then
                    Dim tmp As New Drawing.Rectangle(0, 0, 0, 0)
                    ' The row index passed here comes back as iRowID in the AddScrip handler. The
                    ' handler closes the dialog.
                    objFrm = New frmSelScrip(tmp, HitCell.Row)
                    With objFrm
                        .SegPermitNone()
                        .MCX = True
                        .Segment = ExchSegment.MCXComm

                        AddHandler objFrm.AddScrip, AddressOf OnAddMCXScrip

                        .ShowInTaskbar = False
                        .BringToFront()

                        .ShowDialog()
                    End With
                Else
                    MsgBox("Once NCDEX Symbol has been defined you can't change MCX Symbol" & vbCrLf & "Please delete the Row and create afresh")
                End If
                'NCDEX stuff
            ElseIf HitCell.Column = cfgMMW.Cols.Item(cNCDEXTOKEN).Index Then

                'If the NCDEX Token has already been set then we cant change MCX Token.But since there is no other contract specifically defined for MCX the only changable is NCDEX
                ' Or we can let it be here for usibility & take care of it in InstantPrevention in frmBA
                If Conv2Int(cfgMMW(HitCell.Row, cNCDEXTOKEN)) = 0 Then

                    Dim tmp As New Drawing.Rectangle(0, 0, 0, 0)
                    objFrm = New frmSelScrip(tmp, HitCell.Row)
                    With objFrm
                        .SegPermitNone()

                        .MCX = False

                        .Segment = ExchSegment.NCDEXComm

                        AddHandler objFrm.AddScrip, AddressOf OnAddNCDEXScrip

                        .ShowInTaskbar = False
                        .BringToFront()

                        .ShowDialog()
                    End With
                Else
                    MsgBox("Once NCDEX Symbol has been defined you can't change it" & vbCrLf & "Please delete the Row and create afresh")
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub OnAddMCXScrip(ByVal sender As Object, ByVal iToken As UInteger, ByVal iRowID As Integer)
        Try
            Dim objFG As C1.Win.C1FlexGrid.Row = cfgMMW.Rows.Item(iRowID)
            Dim objMM As clsMktMkg

            objMM = CType(objFG(cPARAMS), clsMktMkg)
            objMM.MMToken = iToken
            objFG(cMCXTOKEN) = iToken

            RequestBCastData(iToken)
            objFG(cMCXCONTRACT) = g_objScripMaster.GetSymbol(iToken, "L")

            CType(sender, frmSelScrip).Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub OnAddNCDEXScrip(ByVal sender As Object, ByVal iToken As UInteger, ByVal iRowID As Integer)
        Try
            'Search if the the token has already been added for illegal addition
            'Row Token Couldn't be same as any of preexisting rows apart from the current one
            'As the name suggest it assigns the rowIdx of the input token first occurance

            Dim PosnInGrid As Integer = RowPosnInGrid(iToken, eTokenType.NCDEX)

            ' The NCDEX token is the key of m_StopBtns and of all order, confirmation and trade
            ' routing, so it must be unique across rows. Collection.Add throws on a duplicate key,
            ' and a second row with the same token would never get events, because RowPosnInGrid
            ' returns the first match.
            If PosnInGrid = -1 OrElse PosnInGrid = iRowID Then
                Dim objFG As C1.Win.C1FlexGrid.Row = cfgMMW.Rows.Item(iRowID)
                Dim objMM As clsMktMkg

                objMM = CType(objFG(cPARAMS), clsMktMkg)
                objMM.NMToken = iToken
                objFG(cNCDEXTOKEN) = iToken

                objFG(cNCDEXCONTRACT) = g_objScripMaster.GetSymbol(iToken, "L")
                CType(sender, frmSelScrip).Close()

                Dim btn As New Button
                AddHandler btn.Click, AddressOf btnStopClick

                ' The key is the NCDEX token as a string. mnuDel and the caption checks look the
                ' button up by this same key.
                m_StopBtns.Add(New HostedButton(cfgMMW, btn, objFG.Index, cfgMMW.Cols.Item(cSTOP).Index, "Start Algo", True, iToken), iToken.ToString, Nothing, Nothing)

                RequestBCastData(iToken)
            Else
                ' The number shown is the grid row index, which counts the fixed rows.
                MsgBox("This scrip/contract is already added to grid at Row " & PosnInGrid)
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub cfgMMW_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles cfgMMW.AfterSort

        ' Hosted buttons are separate controls laid over cells, so every sort, scroll and resize
        ' must reposition them.
        Call UpdateBtnPosn()
    End Sub

    Private Sub cfgMMW_AfterResizeRowCol(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgMMW.AfterResizeRow, cfgMMW.AfterResizeColumn

        Call UpdateBtnPosn()

    End Sub

    Private Sub cfgMMW_AfterScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles cfgMMW.AfterScroll

        Call UpdateBtnPosn()

    End Sub

    Private Sub cfgMMW_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgMMW.RegionChanged, cfgMMW.Resize

        UpdateBtnPosn()

    End Sub

    Private Sub cmnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuSave.Click
        Try

            ' Created on first use and reused for later saves and loads.
            If m_objSL Is Nothing Then m_objSL = New CollectionMgmt.clsSL(m_sStratListFile, m_sDefStratList)

            m_objSL.DialogTitle = "Market Making List"

            m_objSL.ColumnName = "Market Making List Name"
            m_objSL.SaveList(MMDetails, m_sMMListName, True)
            m_objSL.Save2File()
            ' The list name is taken from whatever key the user chose in the save dialog.
            m_sMMListName = m_objSL.SelectedKey
            m_bDirty = False
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmnuLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuLoad.Click
        Try
            If m_objSL Is Nothing Then m_objSL = New CollectionMgmt.clsSL(m_sStratListFile, m_sDefStratList)

            'Set the dialog title to appropritate value
            m_objSL.DialogTitle = "Market Making List"

            m_objSL.ColumnName = "Market Making List Name"
            m_objSL.LoadList()

            If m_objSL.SelectedKey <> String.Empty Then
                ' A loaded list is inserted below the selected row, not in place of the grid
                ' contents.
                PopulateGrid(CType(m_objSL.GetValue(m_objSL.SelectedKey), MMDetails()))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cmnuAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuAddRow.Click

        Try
            ' A single blank row is added. Its tokens are 0, so it has no button until an NCDEX
            ' contract is picked.
            Dim objMM(0) As MMDetails

            Cursor = Cursors.WaitCursor


            objMM(0).Dirty = True
            'Notes: defaults only the Replace Order on Fill is set to True, rest of fields (for e.g. number of fields & reverse trding) are set to False
            objMM(0).MMtoRun.ReplaceOnFill = True
            PopulateGrid(objMM)

            m_bDirty = True
            Call UpdateBtnPosn()
            Cursor = Cursors.Default

        Catch ex As Exception

            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDel.Click
        Try
            ' Deletion acts on the selected row, not on the row under the mouse.
            Dim objRow As C1.Win.C1FlexGrid.Row = cfgMMW.Rows(cfgMMW.Row)
            Dim sToken As String = Conv2Str(objRow(cNCDEXTOKEN))

            Dim bStopped As Boolean
            ' Rows with no hosted button (NCDEX token never set) are removed at once, without a
            ' prompt.
            If m_StopBtns.Contains(sToken) Then
                Dim objHBtn As HostedButton
                objHBtn = CType(m_StopBtns.Item(sToken), HostedButton)

                'Allow to delete only if the strat has been stopped or is non-existent
                Dim sMsg As String
                ' The caption, not the strategy object, decides whether the strategy must be
                ' stopped before deletion.
                If objHBtn.Caption.ToUpper = "STOP ALGO" Then
                    sMsg = "Stop the Strategy and Delete it from memory?"
                    bStopped = True
                Else
                    sMsg = "Delete Strategy from memory?"
                End If
                If MsgBox(sMsg, g_mbsYesNoQues) = MsgBoxResult.Yes Then
                    Dim objMM As clsMktMkg = CType(objRow(cPARAMS), clsMktMkg)
                    If bStopped Then
                        objMM.StopStrat()
                    End If

                    'Delete the button associated with this row
                    RemoveHandler objHBtn.btn.Click, AddressOf btnStopClick
                    m_StopBtns.Remove(sToken)
                    Me.cfgMMW.Controls.Remove(objHBtn.btn)

                    cfgMMW.Rows.Remove(objRow.Index)

                    ' Deleting a row shifts later rows up, so the remaining hosted buttons must be
                    ' moved.
                    UpdateBtnPosn()

                    ' Unhooking the strategy's events stops it placing, modifying or cancelling
                    ' orders through this form once the row is gone.
                    RemoveHandler objMM.PlaceBuyOrd, AddressOf PlaceBuyOrd
                    RemoveHandler objMM.PlaceSellOrd, AddressOf PlaceSellOrd
                    RemoveHandler objMM.ModifyOrder, AddressOf ModifyOrder
                    RemoveHandler objMM.CancelOrder, AddressOf CancelOrder
                    RemoveHandler objMM.EnableStopStartBtn, AddressOf EnableStopStartBtn

                    objMM = Nothing
                End If
            Else
                cfgMMW.Rows.Remove(objRow.Index)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMMW_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' A user close while logged in only hides the form, so the strategies and their event
            ' handlers stay alive. Any other close reason, or a close after logout, closes the
            ' form.
            If e.CloseReason = CloseReason.UserClosing AndAlso gblVar.AppLoginStatus = True Then
                Me.Hide()
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmMMW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_ToolTip.BackColor = Color.FromArgb(236, 255, 217)
            m_ToolTip.UseAnimation = True
            m_ToolTip.UseFading = True
            m_ToolTip.SetToolTip(cfgMMW, "Market Making Parameters")

            ' Clears the rows set in the designer, leaving only the fixed rows.
            cfgMMW.Rows.Count = cfgMMW.Rows.Fixed
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AfterFormLoad()
        'This is stupid to be hard coded, but since we dont save the button col width we need to explicitly set this
        'This event shld be called only after the Preloading the Row & Col in the grid considered after its load
        ' to initialise the btn col width & rest of the values again from scratch
        Try
            ' Reapplied after grid settings load because those settings do not keep these column
            ' setups. "..." shows an ellipsis button in the cell, which leads to the double-click
            ' pickers. A missing column name throws and is logged.
            Me.cfgMMW.Cols.Item(cMCXTOKEN).ComboList = "..."
            Me.cfgMMW.Cols.Item(cNCDEXTOKEN).ComboList = "..."
            Me.cfgMMW.Cols.Item(cPARAMS).ComboList = "..."
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlaceBuyOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        'v imp
        '1st off in case the scrip is enabled it shld ot be the case that the AutoSql is On simoultanously
        Try
            ' Zero-quantity place requests are dropped here, and PlaceOrder drops them again.
            If OrdPkt.OrdQty <> 0 Then
                PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Place)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Sub PlaceSellOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            If OrdPkt.OrdQty <> 0 Then
                PlaceOrder(OrdPkt, GalneVex.Custom.eRequestType.Place)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ModifyOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            If OrdPkt.OrdQty <> 0 Then
                PlaceOrder(OrdPkt, eRequestType.Modify)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub CancelOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            ' Cancels go through PlaceOrder, which returns at once when OrdQty is 0, so a cancel
            ' packet must carry a nonzero OrdQty or no request is sent.
            PlaceOrder(OrdPkt, eRequestType.Cancel)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlaceOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt, ByVal ReqTyp As eRequestType)
        Try

            'As per the logic , qty=0 => CancelReq, Should we allow to put an order with Qty=0

            If OrdPkt.OrdQty = 0 Then Exit Sub


            Dim RtnVal As Integer
            Dim objOrdReq As New GalneVex.Custom.OrderRequest
            objOrdReq.ReqType = ReqTyp


            'strange hack to assign revevant order ids
            'SET THE ORDER IDs
            'ExchOrder is retrived from OrderConf
            'ExchTime is picked up from the same Conf

            Select Case ReqTyp
                ' Modify and cancel must carry the identity of the existing order taken from its
                ' earlier confirmation. New orders leave these fields unset.
                Case eRequestType.Cancel, eRequestType.Modify
                    objOrdReq.OldBrokerOrderID = OrdPkt.BrokerOrdID
                    objOrdReq.ExchOrderID = OrdPkt.ExchOrdID
                    objOrdReq._ExchOrderTime = OrdPkt.ExchTime
                    objOrdReq._LastModifiedTime = OrdPkt.ExchTime
                    objOrdReq.TrdQty = OrdPkt.TrdQty
                    objOrdReq.PendQty = OrdPkt.PendQty
            End Select
            'After the user turns off the Auto to Manual state. Mode is so-so but shld proly be 3=P
            objOrdReq.ProCli = OrdPkt.ProCli

            objOrdReq.Segment = g_objScripMaster.GetSegment(OrdPkt.Token)
            objOrdReq.OrderType = OrdPkt.OrdTyp
            ' Every order from this window is sent with product type M.
            objOrdReq.ProdType = GalneVex.Custom.eProdType.IntraDay

            objOrdReq.Token = OrdPkt.Token
            'Stck trds shld be executing only for Retmkt
            If objOrdReq.Segment = GalneVex.Custom.ExchSegment.MCXComm _
               OrElse objOrdReq.Segment = GalneVex.Custom.ExchSegment.NCDEXComm Then
                objOrdReq.Symbol = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                objOrdReq.Series = g_objScripMaster.GetSeries(OrdPkt.Token)

                ' For MCX and NCDEX the disclosed quantity equals the full order quantity. The FO
                ' and CD branches send 0.
                objOrdReq.DiscQty = OrdPkt.OrdQty
            ElseIf objOrdReq.Segment = GalneVex.Custom.ExchSegment.NSEFO Then
                'As we cant reload iceberg ord once the open ord is off, to avoid the need of further ModCancel once the ord is off
                Dim SymbolName As String = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                ' Symbol is the text before the first space, so "ABC FUT" gives "ABC". With no
                ' space, IndexOf returns -1, Substring throws, and the catch below logs it without
                ' sending the order.
                objOrdReq.Symbol = SymbolName.Substring(0, SymbolName.IndexOf(" "))
                objOrdReq.ScripName = SymbolName
                objOrdReq.SecID = SymbolName

                objOrdReq.InstType = g_objScripMaster.InstType(OrdPkt.Token)
                objOrdReq.UnderlyingType = g_objScripMaster.GetUnderlyingType(OrdPkt.Token) 'Infotyp=GetUnderlying(Not used yet)
                objOrdReq._ExpiryDate = CInt(g_objScripMaster.GetValue(OrdPkt.Token, "Expiry"))
                objOrdReq.StrikePrice = CSng(g_objScripMaster.GetValue(OrdPkt.Token, "StrikePrice"))

                'this isnt required? indx,fut will alwys hav a na field representing ExchProfile
                If objOrdReq.StrikePrice = 0 Then objOrdReq.StrikePrice = -0.01
                objOrdReq.DiscQty = 0
            ElseIf objOrdReq.Segment = GalneVex.Custom.ExchSegment.NSECurr Then
                Dim SymbolName As String = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                objOrdReq.Symbol = SymbolName.Substring(0, SymbolName.IndexOf(" "))
                objOrdReq.ScripName = SymbolName
                objOrdReq.SecID = SymbolName

                objOrdReq.InstType = g_objScripMaster.InstType(OrdPkt.Token)
                objOrdReq.UnderlyingType = g_objScripMaster.GetUnderlyingType(OrdPkt.Token) 'Infotyp=GetUnderlying(Not used yet)
                objOrdReq._ExpiryDate = CInt(g_objScripMaster.GetValue(OrdPkt.Token, "Expiry"))

                ' StrikePrice is not loaded from the scrip master in this branch, so this acts on
                ' whatever value objOrdReq already holds.
                If objOrdReq.StrikePrice = 0 Then objOrdReq.StrikePrice = -0.01

                objOrdReq.DiscQty = 0
            End If

            objOrdReq.Qty = OrdPkt.OrdQty
            ' Negative limits are clamped to 0, while AtMarket is taken from the unclamped value.
            ' For example, LimitPrice -1 gives LimitPrice 0 and AtMarket True, and LimitPrice 0
            ' also gives AtMarket True.
            objOrdReq.LimitPrice = Math.Max(OrdPkt.LimitPrice, 0) 'AtMarket mans BuyPrice = ZE7ROE7O
            objOrdReq.TriggerPrice = OrdPkt.TrigPrice

            objOrdReq.AtMarket = (OrdPkt.LimitPrice <= 0)
            objOrdReq.StopLoss = (OrdPkt.TrigPrice > 0)

            'For SL order type set IOC = 1 , to identify when to trigger stop loss order
            objOrdReq.IOC = OrdPkt.IOC


            objOrdReq.AfterHours = False
            objOrdReq.ClientCode = gblVar.ClientCode
            objOrdReq.OrderRequesterCode = gblVar.UserID
            objOrdReq.LocalOrderTime = GetDate() 'vital data so checked @ the exchange & vice verce, basically to streamline the logs by counter checking timestamps


            'Not needed here anyway
            objOrdReq.StratID = OrdPkt.StratID
            objOrdReq.MarketLot = g_objScripMaster.GetMarketLot(OrdPkt.Token)
            ' The NNF field comes from the per-segment user info, so the segment must be set
            ' before this line.
            objOrdReq.NNFField = Conv2Lng(gblVar.UserInfo(objOrdReq.Segment).UserInfo)

            ' The value returned by ReqPlaceOrd is kept as the local order id for the leg.
            RtnVal = ReqPlaceOrd(objOrdReq)

            ' The local order id is only recorded when the order's token is some row's NCDEX
            ' token. An order on any other token is still sent, but its RtnVal is not stored.
            Dim PosnInGrid As Integer = RowPosnInGrid(OrdPkt.Token, eTokenType.NCDEX)
            If PosnInGrid <> -1 Then
                With cfgMMW
                    Dim objMM As clsMktMkg = CType(.Item(PosnInGrid, cPARAMS), clsMktMkg)
                    objMM.UpdLocalOrdID(OrdPkt.Leg, RtnVal)
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub UpdateBtnPosn()
        'There is only single main grid form which shuffles btwn diff contracts being sorted
        'Its a single main grid which handles multiple contracts i.e. the way it is
        Try
            For Each objHBtn As HostedButton In m_StopBtns
                objHBtn.UpdatePosition()
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Enum eTokenType
        MCX = 1
        NCDEX = 2
    End Enum

    'If the input arg iRowStart=-1 & it does not form the end part of the FindRow loop during iteration
    'It automatically reassigns the InputStart Value to 0 thus no need of doing a pre-preprocessing to evaluate the InputStart 
    Private Function RowPosnInGrid(ByVal iToken As UInteger, Optional ByVal TokenType As eTokenType = eTokenType.MCX, Optional ByVal iRowStart As Integer = 0) As Integer
        Try
            If TokenType = eTokenType.MCX Then
                ' Returns the first matching row at or after iRowStart, or -1 when none matches or
                ' an error is logged.
                Return cfgMMW.FindRow(Conv2Int(iToken), iRowStart, cfgMMW.Cols(cMCXTOKEN).Index, False)
            Else
                Return cfgMMW.FindRow(Conv2Int(iToken), iRowStart, cfgMMW.Cols(cNCDEXTOKEN).Index, False)
            End If

        Catch ex As Exception
            ErrorLog(ex)
            Return -1
        End Try
    End Function

    Private Sub UpdateCaption()
        Try
            Dim iDirtyCount As Integer

            For i As Integer = cfgMMW.Rows.Fixed To cfgMMW.Rows.Count - 1
                ' Rows whose caption is a non-breaking space are not counted as scrips.
                If cfgMMW.Rows(i).Caption <> Chr(160) Then iDirtyCount += 1
            Next


            Dim strCaption As String = m_sMMListName
            If m_bDirty Then
                strCaption &= "*"
            End If
            Me.Text = strCaption & " :: [" & iDirtyCount & " Scrips]"

            ' When the form is hosted in a container, the container takes the same title.
            If Not IsNothing(Parent) Then
                Parent.Text = Me.Text
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SetStateColor(ByVal objMM As clsMktMkg, ByVal iRow As Integer)

        Dim rngFG As C1.Win.C1FlexGrid.CellRange
        Dim clrState As Color

        Try
            If objMM.StratStopped Then
                clrState = Color.Red
            Else
                clrState = Color.DarkGreen
            End If
            ' Only the cell in column 0 shows the state: red when stopped, dark green when
            ' running.
            rngFG = cfgMMW.GetCellRange(iRow, 0)
            rngFG.StyleNew.BackColor = clrState


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgPopulateGrid(ByVal stMMDet() As MMDetails, ByVal bAppend As Boolean)

    Public Sub PopulateGrid(ByVal stMMDet() As MMDetails, Optional ByVal bAppend As Boolean = False)
        Try
            ' Calls from feed threads are marshalled to the UI thread, and Invoke blocks the
            ' caller until the grid is updated.
            If Me.InvokeRequired Then
                Dim d As New dgPopulateGrid(AddressOf PopulateGrid)
                Me.Invoke(d, New Object() {stMMDet, bAppend})
            Else
                ' Rows go below the selection, or right after the fixed rows when nothing is
                ' selected. With Fixed = 1, Row = -1 inserts at 1 and Row = 4 inserts at 5.
                Dim iStartRow As Integer = Math.Max(cfgMMW.Row + 1, cfgMMW.Rows.Fixed)
                If bAppend Then
                    iStartRow = cfgMMW.Rows.Count
                End If

                cfgMMW.Rows.InsertRange(iStartRow, stMMDet.Length)
                Dim iTotInsRows As Integer = 0
                Dim iToken As UInteger

                For ctr As Integer = 0 To stMMDet.Length - 1
                    iToken = stMMDet(ctr).MMToken
                    iTotInsRows += 1

                    Dim objFGridRow As C1.Win.C1FlexGrid.Row = cfgMMW.Rows(iStartRow + ctr)
                    objFGridRow(cMCXTOKEN) = iToken

                    ' Token 200000 is named from eIndices value 1 (200000 - 199999) instead of
                    ' from the scrip master.
                    If iToken = 200000 Then
                        objFGridRow(cMCXCONTRACT) = CType(CShort(iToken - 199999), eIndices).ToString
                    Else
                        objFGridRow(cMCXCONTRACT) = g_objScripMaster.GetSymbol(iToken, "L")
                    End If

                    Dim iNMToken As UInteger = stMMDet(ctr).NMToken
                    If m_StopBtns.Contains(iNMToken.ToString) Then iNMToken = 0
                    objFGridRow(cNCDEXTOKEN) = iNMToken
                    objFGridRow(cNCDEXCONTRACT) = g_objScripMaster.GetSymbol(iNMToken, "L")

                    Dim stSymInfo As xCharts.mdlCommon.MMToRun = stMMDet(ctr).MMtoRun

                    'Buyside AutoExec, MinProf & Qty is Instantiateed to Soft,0,0 by default,
                    'shld b instantiated with stored values
                    'For better visualisation the user should be able to see the values on the grid
                    'instead of displaying the PriceLabel & assigning these values later


                    '*****Direclty storing the details in the grid from the load data instead of reentering everyting thru params


                    Dim objMM As New clsMktMkg(stSymInfo, stMMDet(ctr).MMToken, iNMToken)

                    AddHandler objMM.PlaceBuyOrd, AddressOf PlaceBuyOrd
                    AddHandler objMM.PlaceSellOrd, AddressOf PlaceSellOrd
                    AddHandler objMM.ModifyOrder, AddressOf ModifyOrder
                    AddHandler objMM.CancelOrder, AddressOf CancelOrder
                    AddHandler objMM.EnableStopStartBtn, AddressOf EnableStopStartBtn

                    ' Every new strategy starts stopped, to match its "Start Algo" caption and red
                    ' state cell.
                    objMM.StopStrat()

                    SetStateColor(objMM, objFGridRow.Index)

                    objFGridRow(cPARAMS) = objMM

                    'this may be false when you click on that ADCheckbox
                    If iNMToken <> 0 Then
                        Dim btn As New Button
                        AddHandler btn.Click, AddressOf btnStopClick

                        m_StopBtns.Add(New HostedButton(cfgMMW, btn, objFGridRow.Index, cfgMMW.Cols.Item(cSTOP).Index, "Start Algo", True, iNMToken), iNMToken.ToString, Nothing, Nothing)

                        RequestBCastData(iNMToken)
                    End If
                    ' The MCX feed is always requested, because MCX ticks are what drive
                    ' CheckStrat.
                    RequestBCastData(iToken)
                Next

                With cfgMMW.Rows
                    .Count -= (stMMDet.Length - iTotInsRows)
                    'Just change back the position of the Selected Row which may change in case RowSep had been added but its value is removed subsequently
                End With

                ' Selects the first inserted row when any rows were added.
                If cfgMMW.Rows.Count > iStartRow Then cfgMMW.Row = iStartRow
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgUpdatePL(ByVal iToken As UInteger, ByVal sngPL As Single)

    Public Sub UpdatePL(ByVal iToken As UInteger, ByVal sngPL As Single)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgUpdatePL(AddressOf UpdatePL)
                Me.Invoke(d, New Object() {iToken, sngPL})
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgEnableStopStartBtn(ByVal iToken As UInteger)

    Private Sub EnableStopStartBtn(ByVal iToken As UInteger)
        Dim btn As Button

        Try
            If Me.InvokeRequired Then
                Dim d As New dgEnableStopStartBtn(AddressOf EnableStopStartBtn)
                Me.Invoke(d, New Object() {iToken})
            Else
                Dim PosnInGrid As Integer = RowPosnInGrid(iToken, eTokenType.NCDEX)

                If PosnInGrid <> -1 Then
                    btn = CType(cfgMMW(PosnInGrid, cSTOP), Button)
                    btn.Enabled = True
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Function dgProcMW(ByVal stMW As MktWatch) As Boolean

    ''' <summary>
    ''' Only the MCX leg drives the strategy: an MCX tick updates the price cells and calls
    ''' CheckStrat, while an NCDEX tick only updates the display. Returns True when the token
    ''' belongs to some row. On an exception it returns the default False.
    ''' </summary>
    Public Function ProcMW(ByVal stMW As MktWatch) As Boolean
        Try
            If Me.InvokeRequired Then
                Dim d As New dgProcMW(AddressOf ProcMW)
                Return CType(Me.Invoke(d, New Object() {stMW}), Boolean)
            Else
                Dim iRowIdx As Integer = 0
                Dim objFGridRow As C1.Win.C1FlexGrid.Row
                Dim objMM As clsMktMkg
                Dim bFound As Boolean = False

                'MCX stuff
                ' Every row tracking this MCX token gets the tick.
                iRowIdx = RowPosnInGrid(stMW.Token, eTokenType.MCX)
                Do While iRowIdx <> -1
                    bFound = True
                    objFGridRow = cfgMMW.Rows(iRowIdx)
                    objFGridRow(cMCXBID) = stMW.BidRate
                    objFGridRow(cMCXASK) = stMW.OffRate

                    objMM = CType(objFGridRow(cPARAMS), clsMktMkg)

                    Dim stTouchLine As New TouchLineInfo()
                    stTouchLine.dt = stMW.Time
                    stTouchLine.BestBidPr = stMW.BidRate
                    stTouchLine.BestAskPr = stMW.OffRate

                    objMM.CheckStrat(stTouchLine)
                    iRowIdx = RowPosnInGrid(stMW.Token, eTokenType.MCX, iRowIdx + 1)
                Loop
                If Not bFound Then
                    iRowIdx = RowPosnInGrid(stMW.Token, eTokenType.NCDEX)

                    If iRowIdx <> -1 Then
                        bFound = True
                        objFGridRow = cfgMMW.Rows(iRowIdx)
                        objFGridRow(cNCDEXBID) = stMW.BidRate
                        objFGridRow(cNCDEXASK) = stMW.OffRate
                    End If
                End If

                Return bFound
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Private Delegate Function dgProcBBO(ByVal stBBO As BestBidOff) As Boolean

    Public Function ProcBBO(ByVal stBBO As BestBidOff) As Boolean
        Try
            If Me.InvokeRequired Then
                Dim d As New dgProcBBO(AddressOf ProcBBO)
                Return CType(Me.Invoke(d, New Object() {stBBO}), Boolean)
            Else
                Dim iRowIdx As Integer = 0
                Dim objFGridRow As C1.Win.C1FlexGrid.Row
                Dim objMM As clsMktMkg
                Dim bFound As Boolean = False
                'MCX stuff
                iRowIdx = RowPosnInGrid(stBBO.Token, eTokenType.MCX)

                ' A token found in the MCX column is never also looked up in the NCDEX column.
                If iRowIdx <> -1 Then
                    bFound = True
                    objFGridRow = cfgMMW.Rows(iRowIdx)
                    ' Data(0) is taken as the best bid and Data(1) as the best ask.
                    objFGridRow(cMCXBID) = stBBO.Data(0).Price
                    objFGridRow(cMCXASK) = stBBO.Data(1).Price

                    objMM = CType(objFGridRow(cPARAMS), clsMktMkg)

                    Dim stTouchLine As New TouchLineInfo()
                    stTouchLine.dt = stBBO.Time
                    stTouchLine.BestBidPr = stBBO.Data(0).Price
                    stTouchLine.BestAskPr = stBBO.Data(1).Price

                    objMM.CheckStrat(stTouchLine)
                Else

                    iRowIdx = RowPosnInGrid(stBBO.Token, eTokenType.NCDEX)

                    If iRowIdx <> -1 Then
                        bFound = True
                        objFGridRow = cfgMMW.Rows(iRowIdx)
                        objFGridRow(cNCDEXBID) = stBBO.Data(0).Price
                        objFGridRow(cNCDEXASK) = stBBO.Data(1).Price
                    End If
                End If

                Return bFound

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Private Delegate Sub dgOnOrdErr(ByVal stOrdConf As GalneVex.Custom.OrderConf)
    Public Sub OnOrdErr(ByVal stOrdConf As GalneVex.Custom.OrderConf)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOnOrdErr(AddressOf OnOrdErr)
                Me.Invoke(d, New Object() {stOrdConf})
            Else

                Dim PosnInGrid As Integer = RowPosnInGrid(stOrdConf.Token, eTokenType.NCDEX)

                If PosnInGrid <> -1 Then
                    Dim objFG As C1.Win.C1FlexGrid.Row = cfgMMW.Rows.Item(PosnInGrid)
                    Dim objMM As clsMktMkg = CType(objFG(cPARAMS), clsMktMkg)

                    'Please refer to the comments on ErrorConf in xstg file to know why we have used Brokerorderid rather than localOrderid in our case
                    'In xstg ErrorConf the LocalOrderID field is receiving the OrderRequesterCode
                    If objMM.StratID = stOrdConf.StratID Then
                        If stOrdConf.ReqType = eRequestType.Place Then
                            objMM.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID) 'negative brokerorderid to alert that the order has not gone thru
                        ElseIf stOrdConf.ReqType = eRequestType.Modify Then
                            objMM.OnModifyReject(stOrdConf.BrokerOrderID)
                            'Now what if for some reason this order does not get referenced in all cases we need to handle the CancelConf & PlaceConfirm
                        ElseIf stOrdConf.ReqType = eRequestType.Cancel Then
                            objMM.OnCancelReject(stOrdConf.OrderType, "", stOrdConf.LocalOrderID)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgOnChkdByRMS(ByVal stOrdConf As GalneVex.Custom.OrderConf)
    Public Sub OnChkdByRMS(ByVal stOrdConf As GalneVex.Custom.OrderConf)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOnChkdByRMS(AddressOf OnChkdByRMS)
                Me.Invoke(d, New Object() {stOrdConf})
            Else

                Dim PosnInGrid As Integer = RowPosnInGrid(stOrdConf.Token, eTokenType.NCDEX)

                If PosnInGrid <> -1 Then
                    Dim objFG As C1.Win.C1FlexGrid.Row = cfgMMW.Rows.Item(PosnInGrid)
                    Dim objMM As clsMktMkg = CType(objFG(cPARAMS), clsMktMkg)

                    'Please refer to the comments on ErrorConf in xstg file to know why we have used Brokerorderid rather than localOrderid in our case
                    'In xstg ErrorConf the LocalOrderID field is receiving the OrderRequesterCode
                    If stOrdConf.Status = 0 Then
                        If stOrdConf.ReqType = eRequestType.Place Then
                            objMM.OnPlaceSuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
                        ElseIf stOrdConf.ReqType = eRequestType.Modify Then
                            objMM.OnModifySuccess(stOrdConf.OrderType, stOrdConf.LocalOrderID, stOrdConf.BrokerOrderID, "", 0)
                            'Now what if for some reason this order does not get referenced in all cases we need to handle the CancelConf & PlaceConfirm
                        End If
                    Else
                        If stOrdConf.ReqType = eRequestType.Place Then
                            objMM.OnPlaceReject(stOrdConf.OrderType, stOrdConf.LocalOrderID, 0)
                        ElseIf stOrdConf.ReqType = eRequestType.Modify Then
                            objMM.OnModifyReject(stOrdConf.BrokerOrderID)
                            'Now what if for some reason this order does not get referenced in all cases we need to handle the CancelConf & PlaceConfirm
                        ElseIf stOrdConf.ReqType = eRequestType.Cancel Then
                            objMM.OnCancelReject(stOrdConf.OrderType, "", stOrdConf.LocalOrderID)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgOnExchConf(ByVal stExchConf As GalneVex.Custom.ExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes)
    Public Sub OnExchConf(ByVal stExchConf As GalneVex.Custom.ExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOnExchConf(AddressOf OnExchConf)
                Me.Invoke(d, New Object() {stExchConf, MsgCd})
            Else

                Dim PosnInGrid As Integer = RowPosnInGrid(stExchConf.Token, eTokenType.NCDEX)

                If PosnInGrid <> -1 Then
                    Dim objFG As C1.Win.C1FlexGrid.Row = cfgMMW.Rows.Item(PosnInGrid)
                    Dim objMM As clsMktMkg = CType(objFG(cPARAMS), clsMktMkg)

                    'Every time a revised order has to be sent & a response confirmation is received it shld be removed 
                    'Since Avg Price on TradeConf  on each order gives the Avg Execd Prc for that order but for avg tm we hav to de weigh the aves price
                    'subtract the curr Exec*prc from the avgprce* 

                    If stExchConf.ReqType = eRequestType.Place Then
                        ' MSG_NEWORD_CONF marks success for place, modify and cancel alike;
                        ' ReqType tells them apart. -1 is passed as the local order id because the
                        ' exchange confirmation does not carry one here.
                        If MsgCd = MessageCodes.MSG_NEWORD_CONF Then 'll all be passed on to PlaceConfirm ( & not neccesarily to XXX) 
                            objMM.OnPlaceSuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, stExchConf._ExchOrderTime)
                        ElseIf MsgCd = MessageCodes.MSG_REJNEWORD_CONF Then
                            objMM.OnPlaceRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, stExchConf._ExchOrderTime)
                        End If
                    ElseIf stExchConf.ReqType = eRequestType.Modify Then
                        If MsgCd = MessageCodes.MSG_NEWORD_CONF Then
                            objMM.OnModifySuccess(stExchConf.OrderType, -1, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, stExchConf._ExchOrderTime)
                        ElseIf MsgCd = MessageCodes.MSG_REJNEWORD_CONF Then
                            objMM.OnModifyRejectByExch(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, stExchConf._ExchOrderTime)

                        End If

                        'Now what if for some reason this order does not get referenced in all cases we need to handle the CancelConf & PlaceConfirm
                    ElseIf stExchConf.ReqType = eRequestType.Cancel Then
                        If MsgCd = MessageCodes.MSG_NEWORD_CONF Then
                            objMM.OnCancelSuccess(stExchConf.OrderType, stExchConf.BrokerOrderID, stExchConf.ExchOrderID.ToString, stExchConf._ExchOrderTime)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgOnSLTrigger(ByVal stConf As GalneVex.Custom.TradeConf)
    Public Sub OnSLTrigger(ByVal stConf As GalneVex.Custom.TradeConf)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOnSLTrigger(AddressOf OnSLTrigger)
                Me.Invoke(d, New Object() {stConf})
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgOnTradeConf(ByVal stTrdConf As GalneVex.Custom.TradeConf)

    Public Sub OnTradeConf(ByVal stTrdConf As GalneVex.Custom.TradeConf)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgOnTradeConf(AddressOf OnTradeConf)
                Me.Invoke(d, New Object() {stTrdConf})
            Else

                Dim PosnInGrid As Integer = RowPosnInGrid(stTrdConf.Token, eTokenType.NCDEX)

                If PosnInGrid <> -1 Then
                    Dim objFG As C1.Win.C1FlexGrid.Row = cfgMMW.Rows.Item(PosnInGrid)
                    Dim objMM As clsMktMkg = CType(objFG(cPARAMS), clsMktMkg)
                    ' Trades are matched to orders by the exchange order id as a string.
                    objMM.OnTrade(stTrdConf.OrderType, stTrdConf.ExchOrderID.ToString, stTrdConf.TrdQty, stTrdConf.TrdPrice, stTrdConf._ExchTradeTime)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Private Delegate Sub dgStopAllStrat()

    Public Sub StopAllStrat()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgStopAllStrat(AddressOf StopAllStrat))
                Exit Sub
            End If

            Dim objFGRow As C1.Win.C1FlexGrid.Row
            Dim objMM As clsMktMkg

            For ctr As Integer = cfgMMW.Rows.Fixed To cfgMMW.Rows.Count - 1
                objFGRow = cfgMMW.Rows(ctr)
                objMM = CType(objFGRow(cPARAMS), clsMktMkg)
                ' Every row is expected to hold a clsMktMkg. An exception ends the loop, so later
                ' rows are not stopped.
                Dim sToken As String = Conv2Str(objFGRow(cNCDEXTOKEN))
                If m_StopBtns.Contains(sToken) AndAlso CType(m_StopBtns.Item(sToken), HostedButton).Caption.ToUpper = "STOP ALGO" Then
                    CType(m_StopBtns.Item(sToken), HostedButton).UpdateCaption("Start Algo")
                    CType(m_StopBtns.Item(sToken), HostedButton).btn.Enabled = objMM.StopStrat()
                Else
                    objMM.StopStrat()
                End If
                SetStateColor(objMM, ctr)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
