' Shows a grid of calendar spreads in which each row pairs a near and a far token of one
' underlying and keeps a clsCalSpd strategy object in Row.UserData. Double-clicking a token cell
' opens a scrip selector, and its AddScrip event fills that row's token and symbol. The strategy's
' PlaceBuyOrd, PlaceSellOrd, ModifyOrder and CancelOrder events are routed to handlers here, which
' turn each TinyOrdPkt into an OrderRequest in PlaceOrder and send it with ReqPlaceOrd. Hosted
' stop buttons in m_StopBtns are keyed by far token and sit on top of the grid, so they are moved
' again after every sort, scroll or resize. Save collects the complete rows through CSDetails and
' writes them with clsSL.
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.clsUtilities
Imports CollectionMgmt
Imports GalneVex
Imports GalneVex.Custom
Imports FormSettings
Imports GridSettings
Imports Neutrino.Utils
Imports Neutrino.GalneVex.Helper
Imports PKInfrastructure
Imports C1.Win.C1FlexGrid
Imports Neutrino.mdlCommon1
Imports Neutrino.mdlRequests
Imports Neutrino.mdlScripMaster
Imports Neutrino.mdlResponses
Imports xCharts


Public Class frmCSW
    ''' <summary>
    ''' Chooses which token column RowPosnInGrid searches.
    ''' </summary>
    Private Enum eTokenType
        Near = 1
        Far = 2
    End Enum
    Private m_RowSepID As UInteger = 999999000
    Private m_RowSepID_ODIN As UInteger = 999999500
    ''' <summary>
    ''' Created on the first Save or Load and reused after that, so each menu handler sets its own
    ''' dialog title and column name before using it.
    ''' </summary>
    Private m_objSL As clsSL
    ''' <summary>
    ''' Built when the field is initialised, so gblVar.UserID must already be set when the form is
    ''' constructed, or the path will point at the wrong per-user folder.
    ''' </summary>
    Private m_sStratListFile As String = Application.StartupPath & "\" & gblVar.UserID & "\CSList.dat"
    Private m_sDefStratList As String = Application.StartupPath & "\DefCSList.dat"
    Private m_objFS As clsFormSettings = New clsFormSettings
    Private m_objGS As clsGridSettings = New clsGridSettings
    Private m_bAltPressed As Boolean
    Private m_bCtrlPressed As Boolean
    Private m_bShiftPressed As Boolean
    Private m_LastKey As Keys
    Private m_iPrevCol As Integer
    Private m_iPrevRow As Integer
    Private m_bBeginColMove As Boolean
    Private m_bBeginRowMove As Boolean
    Private m_bRowSelector As Boolean
    ''' <summary>
    ''' Set by adding a row and cleared by a save; UpdateCaption shows it as a trailing asterisk.
    ''' </summary>
    Private m_bDirty As Boolean
    Private m_bDirty1 As Boolean
    Private m_bSaveMWDef As Boolean
    Private m_bDefSaved As Boolean
    Private m_aScripOrder() As UInteger
    Private m_sCSListName As String = String.Empty
    Private m_UpStyleCurr As CellStyle
    Private m_DnStyleCurr As CellStyle
    Private m_EqStyleCurr As CellStyle
    Private m_AltStyle As CellStyle
    Private m_nmStyle As CellStyle
    Private m_ToolTip As ToolTip = New ToolTip
    ''' <summary>
    ''' HostedButton entries keyed by the row's far token converted to a string, as mnuDel_Click
    ''' looks them up; each entry's button is a child control of cfgCSW.
    ''' </summary>
    Private m_StopBtns As Collection = New Collection
    'CS Watch Column Names
    Private Const cSYMBOL As String = "Symbol"
    Private Const cNRTOKEN As String = "NrToken"
    Private Const cNREXPIRY As String = "NrExpiry"
    Private Const cFARTOKEN As String = "FarToken"
    Private Const cFAREXPIRY As String = "FarExpiry"
    Private Const cNRBID As String = "NrBid"
    Private Const cNRASK As String = "NrAsk"
    Private Const cFARBID As String = "FarBid"
    Private Const cFARASK As String = "FarAsk"
    Private Const cBEARSPD As String = "BearSpd"
    Private Const cBULLSPD As String = "BullSpd"
    Private Const cEXECBEARSPD As String = "ExecBearSpd"
    Private Const cEXECBULLSPD As String = "ExecBullSpd"
    Private Const cTGTBEARSPD As String = "TgtBearSpd"
    Private Const cTGTBULLSPD As String = "TgtBullSpd"
    Private Const cQTY As String = "Qty"
    Private Const cMAXQTY As String = "MaxQty"
    Private Const cSTARTBTN As String = "StartBtn"
    Private Const cRESETBTN As String = "ResetBtn"
    Private Const cSQOFFBTN As String = "SqOffBtn"

    '----------------------------------------------------------------------------------------------------
    Public Sub New(ByVal rect As Rectangle)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'To show locations and size when the Settings are used to load the form
        m_objFS.ParentForm = Me
        m_objFS.FormName = Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        If Not rect.Size.IsEmpty Then m_objFS.ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))

        ' Colours are compared by ARGB value because Color equality also compares the colour name,
        ' so a named Black and an ARGB black would not match.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

        'To load grids according to user's rights
        m_objGS.ParentForm = Me
        m_objGS.UserId = gblVar.UserID
        m_objGS.GridName = "CalSpdWatch"

        'Different grids can point to different objects on the different tabs
        m_objGS.Grid = cfgCSW
        m_objGS.ContextMenuStrip = mnuStratWatch
        ' The token columns exist only once the grid settings have loaded, so their combo lists
        ' are set in AfterFormLoad and not here.
        AddHandler m_objGS.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

    Public ReadOnly Property Dirty() As Boolean
        Get
            Return m_bDirty
        End Get
    End Property
    Public Property CSListName() As String
        Get
            Return m_sCSListName
        End Get
        Set(ByVal value As String)
            m_sCSListName = value
        End Set
    End Property
    ''' <summary>
    ''' Sizes the array for every data row, fills it only with rows whose near and far tokens are
    ''' both nonzero, and then trims it. With 5 data rows of which 3 are complete, the result has
    ''' length 3. When no row qualifies, ReDim Preserve to -1 gives an empty array. Each qualifying
    ''' row's UserData must be a clsCalSpd or the cast throws.
    ''' </summary>
    Public ReadOnly Property CSDetails() As CSDetails()
        Get
            Dim i As Integer
            Dim j As Integer
            Dim rows As C1.Win.C1FlexGrid.RowCollection
            Dim rw As C1.Win.C1FlexGrid.Row
            Dim sdArray() As CSDetails 'Array of Strategy Details
            Dim strat As clsCalSpd
            With cfgCSW
                rows = .Rows
                ReDim sdArray(rows.Count - rows.Fixed - 1)
                j = 0 'Represents no of Rows in sdArray
                For i = rows.Fixed To rows.Count - 1
                    If Conv2UInt(.Item(i, cNRTOKEN)) <> 0 AndAlso Conv2UInt(.Item(i, cFARTOKEN)) <> 0 Then
                        sdArray(j).NrToken = .Item(i, cNRTOKEN)
                        sdArray(j).FarToken = .Item(i, cFARTOKEN)
                        sdArray(j).CStoRun = CType(.Rows(i).UserData, clsCalSpd).CalSpdToRun
                        j += 1
                    End If
                Next
                ReDim Preserve sdArray(j - 1)
            End With
            Return sdArray
        End Get
    End Property

    Private Sub btnRepClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim btn As Button = CType(sender, Button)
            Dim btnData As HostedButton = CType(btn.Tag, HostedButton)
            Dim rw As Row = btnData.Row
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles on the button caption. For "Stop Algo", the caption becomes "Start Algo" and the
    ''' button stays enabled only if StopStrat returns True. Otherwise the caption changes only when
    ''' StartStrat succeeds. Both paths then recolour the row's first cell.
    ''' </summary>
    Private Sub btnStopClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim btn As Button = CType(sender, Button)
            Dim btnData As HostedButton = CType(btn.Tag, HostedButton)
            Dim rw As Row = btnData.Row
            Dim strat As clsCalSpd = CType(rw.UserData, clsCalSpd)

            If btnData.Caption.ToUpper = "STOP ALGO" Then
                btnData.UpdateCaption("Start Algo")
                btn.Enabled = strat.StopStrat
                SetStateColor(strat, rw.Index)
            Else
                If strat.StartStrat Then
                    btnData.UpdateCaption("Stop Algo")
                    SetStateColor(strat, rw.Index)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    '************************************************************************
    'Introduced keydown on cfgCSW to reset high/low and imbalance on Ctrl+F5 
    'keystroke so that future values from then on will be considered as high/low
    'returned by the server.
    '3.0.0.33
    '************************************************************************
    Private Sub cfgCSW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgCSW.KeyDown
        Try
            ' The target is the row under the mouse pointer, not the grid's selected row.
            If e.Control AndAlso e.KeyCode = Keys.F5 Then
                Dim ht As HitTestInfo = cfgCSW.HitTest(cfgCSW.PointToClient(Control.MousePosition))
                ' A hit outside the data area, including header rows and a row of -1, is ignored.
                If ht.Row >= cfgCSW.Rows.Fixed Then
                    Dim objCStrat As clsCalSpd = CType(cfgCSW.Rows(ht.Row).UserData, clsCalSpd)
                    objCStrat.InitStratVars() 'Resets imbalance & day/week high & low
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub cfgCSW_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgCSW.MouseHoverCell
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgCSW_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgCSW.DoubleClick
        '2.50.006
        Try
            ' Uses the mouse position, like the Ctrl+F5 handler; a double-click on a header row
            ' does nothing.
            Dim ht As HitTestInfo = cfgCSW.HitTest(cfgCSW.PointToClient(Control.MousePosition))
            If ht.Row < cfgCSW.Rows.Fixed Then Exit Sub
            If ht.Column = cfgCSW.Cols(cNRTOKEN).Index Then
                Dim rct As Rectangle = New Rectangle(0, 0, 0, 0)
                ' The row index is passed into the selector, which hands it back as iRowID in
                ' AddScrip, so the chosen token lands in the clicked row.
                Dim frmSSNr As frmSelScrip = New frmSelScrip(rct, ht.Row)
                With frmSSNr
                    ' Clears all segments, then allows each segment in the enum range NSECash to
                    ' NSECurr that gblVar reports as open; this depends on the enum's numeric
                    ' order.
                    .SegPermitNone()
                    For exg As Integer = ExchSegment.NSECash To ExchSegment.NSECurr
                        If gblVar.IsSegmentOpen(0, exg) Then .Segment(exg) = True
                    Next
                    AddHandler frmSSNr.AddScrip, AddressOf OnAddNrToken
                    .ShowInTaskbar = False
                    .BringToFront()
                    .ShowDialog()
                    ' The handler is detached after the modal dialog returns, so the disposed
                    ' selector keeps no reference back to this form.
                    RemoveHandler frmSSNr.AddScrip, AddressOf OnAddNrToken
                    .Dispose()
                End With
            ElseIf ht.Column = cfgCSW.Cols(cFARTOKEN).Index Then
                Dim rct As Rectangle = New Rectangle(0, 0, 0, 0)
                Dim frmSSFar As frmSelScrip = New frmSelScrip(rct, ht.Row)
                With frmSSFar
                    .SegPermitNone()
                    For exg As Integer = ExchSegment.NSECash To ExchSegment.NSECurr
                        If gblVar.IsSegmentOpen(0, exg) Then .Segment(exg) = True
                    Next
                    AddHandler frmSSFar.AddScrip, AddressOf OnAddFarToken
                    .ShowInTaskbar = False
                    .BringToFront()
                    .ShowDialog()
                    RemoveHandler frmSSFar.AddScrip, AddressOf OnAddFarToken
                    .Dispose()
                End With
            Else
                'Nothing should be done yet!!
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts the token only when the row has no symbol yet or the token's long symbol equals the
    ''' row's symbol. For example, a row showing X and a near token whose symbol is Y gets a message
    ''' box and no change. On acceptance, the strategy, the cell, the broadcast subscription and the
    ''' symbol are all updated. The selector is closed in both cases.
    ''' </summary>
    Private Sub OnAddNrToken(ByVal sender As Object, ByVal iToken As UInteger, ByVal iRowID As Integer)
        Try
            Dim rw As Row = cfgCSW.Rows(iRowID)
            Dim sSymbol As String = g_objScripMaster.GetSymbol(iToken, "L")
            If rw(cSYMBOL).ToString = String.Empty OrElse rw(cSYMBOL).ToString = sSymbol Then
                'This is unique token. Add to the grid
                Dim objCS As clsCalSpd = CType(rw.UserData, clsCalSpd)
                objCS.NrToken = iToken
                rw(cNRTOKEN) = iToken
                RequestBCastData(iToken)
                rw(cSYMBOL) = sSymbol
            Else
                MsgBox("Underlying for both Near & Far expiries should be the same")
            End If
            CType(sender, frmSelScrip).Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors OnAddNrToken for the far leg, so both legs are held to the same underlying symbol.
    ''' </summary>
    Private Sub OnAddFarToken(ByVal sender As Object, ByVal iToken As UInteger, ByVal iRowID As Integer)
        Try
            Dim rw As Row = cfgCSW.Rows(iRowID)
            Dim sSymbol As String = g_objScripMaster.GetSymbol(iToken, "L")
            If rw(cSYMBOL).ToString = String.Empty OrElse rw(cSYMBOL).ToString = sSymbol Then
                'This is unique token. Add to the grid
                Dim objCS As clsCalSpd = CType(rw.UserData, clsCalSpd)
                objCS.FarToken = iToken
                rw(cFARTOKEN) = iToken
                RequestBCastData(iToken)
                rw(cSYMBOL) = sSymbol
            Else
                MsgBox("Underlying for both Near & Far expiries should be the same")
            End If
            CType(sender, frmSelScrip).Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hosted buttons are separate controls that do not move with the cells, so every layout change
    ''' repositions them.
    ''' </summary>
    Private Sub cfgCCW_AfterSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles cfgCSW.AfterSort
        UpdateBtnPosn()
    End Sub
    Private Sub cfgCCW_AfterResizeRowCol(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgCSW.AfterResizeRow, cfgCSW.AfterResizeColumn
        UpdateBtnPosn()
    End Sub
    Private Sub cfgCCW_AfterScroll(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles cfgCSW.AfterScroll
        UpdateBtnPosn()
    End Sub
    Private Sub cfgCCW_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cfgCSW.Resize, cfgCSW.RegionChanged
        UpdateBtnPosn()
    End Sub

    ''' <summary>
    ''' Saves the complete rows under the current list name, writes the file, and then adopts the
    ''' key chosen in the dialog as the list name. It also clears the dirty flag and refreshes the
    ''' caption.
    ''' </summary>
    Private Sub cmnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuSave.Click
        Try
            If m_objSL Is Nothing Then m_objSL = New clsSL(m_sStratListFile, m_sDefStratList)
            m_objSL.DialogTitle = "Market Making List"
            m_objSL.ColumnName = "Market Making List Name"
            m_objSL.SaveList(CSDetails, m_sCSListName, True)
            m_objSL.Save2File()
            m_sCSListName = m_objSL.SelectedKey
            m_bDirty = False
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shares the clsSL instance with Save and retitles it before calling LoadList.
    ''' </summary>
    Private Sub cmnuLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuLoad.Click
        Try
            If m_objSL Is Nothing Then m_objSL = New clsSL(m_sStratListFile, m_sDefStratList)
            m_objSL.DialogTitle = "Calendar Spread List"
            m_objSL.ColumnName = "Calendar Spread List Name"
            m_objSL.LoadList()
            If m_objSL.SelectedKey <> String.Empty Then
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets m_bDirty so that the next caption refresh shows the asterisk, and realigns the hosted
    ''' buttons.
    ''' </summary>
    Private Sub cmnuAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuAddRow.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim objCSD(0) As CSDetails
            objCSD(0).Dirty = True
            m_bDirty = True
            UpdateBtnPosn()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Acts on the grid's current row. If the row's far token has a stop button, the user is asked
    ''' to confirm, and a running strategy ("Stop Algo" caption) is stopped first. Rows without a
    ''' button are removed at once, without a prompt.
    ''' </summary>
    Private Sub mnuDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDel.Click
        Try
            Dim rw As Row = cfgCSW.Rows(cfgCSW.Row)
            Dim strFar As String = Conv2Str(rw(cFARTOKEN))
            If m_StopBtns.Contains(strFar) Then
                'This strat has been rejected by Risk & has a Stop Btn on it
                Dim hstBtn As HostedButton = m_StopBtns.Item(strFar)
                Dim sMsg As String
                Dim bStop As Boolean
                If hstBtn.Caption.ToUpper = "STOP ALGO" Then
                    sMsg = "Stop the Strategy and Delete it from memory?"
                    bStop = True
                Else
                    sMsg = "Delete Strategy from memory?"
                End If
                If MsgBox(sMsg, g_mbsYesNoQues) = MsgBoxResult.Yes Then
                    Dim strat As clsCalSpd = CType(rw.UserData, clsCalSpd)
                    ' bStop is True only when the caption showed the strategy as running.
                    If bStop Then strat.StopStrat()
                    ' The click handler is detached and the button is removed from both the
                    ' collection and the grid before the row goes, so no orphan control is left on
                    ' the grid.
                    RemoveHandler hstBtn.btn.Click, AddressOf btnStopClick
                    m_StopBtns.Remove(strFar)
                    cfgCSW.Controls.Remove(hstBtn.btn)
                    cfgCSW.Rows.Remove(rw.Index)
                    UpdateBtnPosn()
                    'Since this Strat has been rejected by Risk it can't be run now
                    'So, remove the link with all the events of Order Mgmt.
                    RemoveHandler strat.PlaceBuyOrd, AddressOf PlaceBuyOrd
                    RemoveHandler strat.PlaceSellOrd, AddressOf PlaceSellOrd
                    RemoveHandler strat.ModifyOrder, AddressOf ModifyOrder
                    RemoveHandler strat.CancelOrder, AddressOf CancelOrder
                    strat = Nothing
                End If
            Else
                cfgCSW.Rows.Remove(rw.Index)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A user close while the app is logged in only hides the form, so its strategies keep running.
    ''' Other close reasons, such as application exit, let the form close.
    ''' </summary>
    Private Sub frmCCW_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If e.CloseReason = CloseReason.UserClosing AndAlso gblVar.AppLoginStatus = True Then
                Me.Hide()
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmCCW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_ToolTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(217, Byte), Integer))
            m_ToolTip.UseAnimation = True
            m_ToolTip.UseFading = True
            m_ToolTip.SetToolTip(cfgCSW, "Calendar Spread")
            ' Removes all data rows and keeps only the fixed header rows.
            cfgCSW.Rows.Count = cfgCSW.Rows.Fixed
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AfterFormLoad()
        Try
            ' A "..." combo list shows an ellipsis button in the token cells; token values are
            ' entered through the double-click selector.
            cfgCSW.Cols(cNRTOKEN).ComboList = "..."
            cfgCSW.Cols(cFARTOKEN).ComboList = "..."
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Packets with zero quantity are dropped; buy and sell both go to PlaceOrder as new orders.
    ''' </summary>
    Private Sub PlaceBuyOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            If OrdPkt.OrdQty <> 0 Then PlaceOrder(OrdPkt)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub PlaceSellOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            If OrdPkt.OrdQty <> 0 Then PlaceOrder(OrdPkt)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub ModifyOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            If OrdPkt.OrdQty <> 0 Then PlaceOrder(OrdPkt, eRequestType.Modify)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' There is no quantity check here, but PlaceOrder exits when OrdQty is 0, so a cancel packet
    ''' must carry a nonzero OrdQty to be sent.
    ''' </summary>
    Private Sub CancelOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            PlaceOrder(OrdPkt, eRequestType.Cancel)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlaceOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt, _
                           Optional ByVal ReqTyp As eRequestType = eRequestType.Place)
        Try
            If OrdPkt.OrdQty = 0 Then Exit Sub
            Dim [or] As OrderRequest = New OrderRequest

            Dim scripDet As String
            Dim scrip As String
            [or].ReqType = ReqTyp
            Select Case ReqTyp
                ' Modify and Cancel refer to the live order by broker and exchange IDs, and the
                ' exchange time fills both the order time and the last-modified time. A new order
                ' starts with zero traded and the whole quantity pending.
                Case eRequestType.Modify, eRequestType.Cancel
                    [or].OldBrokerOrderID = OrdPkt.BrokerOrdID
                    [or].ExchOrderID = CType(OrdPkt.ExchOrdID, ULong)
                    [or]._ExchOrderTime = OrdPkt.ExchTime
                    [or]._LastModifiedTime = OrdPkt.ExchTime
                    [or].TrdQty = OrdPkt.TrdQty
                    [or].PendQty = OrdPkt.PendQty
                Case Else
                    [or].TrdQty = 0
                    [or].PendQty = OrdPkt.OrdQty
            End Select
            'here what if there are lots of tokens!!
            [or].Segment = g_objScripMaster.GetSegment(OrdPkt.Token)
            [or].OrderType = OrdPkt.OrdTyp
            [or].ProdType = eProdType.Delivery
            [or].Token = OrdPkt.Token

            ' Cash and F&O orders use the short symbol and series, and disclose the full quantity.
            If ([or].Segment = ExchSegment.NSECash OrElse [or].Segment = ExchSegment.NSEFO) Then

                [or].Symbol = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                [or].Series = g_objScripMaster.GetSeries(OrdPkt.Token)
                [or].DiscQty = OrdPkt.OrdQty

            ElseIf ([or].Segment = ExchSegment.NSECurr) Then
                ' The symbol is the long name up to its first space, so "ABC FUT" gives "ABC". A
                ' name with no space makes IndexOf return -1 and Substring throw; the exception is
                ' logged and no order is sent.
                scripDet = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                scrip = scripDet.Substring(0, scripDet.IndexOf(" "))
                [or].Symbol = scrip
                [or].ScripName = scripDet
                [or].SecID = scripDet
                [or].InstType = g_objScripMaster.InstType(OrdPkt.Token)
                [or].UnderlyingType = g_objScripMaster.GetUnderlyingType(OrdPkt.Token)
                [or]._ExpiryDate = CType(g_objScripMaster.GetValue(OrdPkt.Token, "Expiry"), Int32)
                [or].StrikePrice = CSng(g_objScripMaster.GetValue(OrdPkt.Token, "StrikePrice"))
                ' A zero strike is sent as -0.01.
                If [or].StrikePrice = 0 Then
                    [or].StrikePrice = -0.01
                End If
                [or].DiscQty = 0

            ElseIf ([or].Segment = ExchSegment.NYSEFUT) Then
                scripDet = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                scrip = scripDet.Substring(0, scripDet.IndexOf(" "))

                [or].Symbol = scrip
                [or].ScripName = scripDet
                [or].SecID = scripDet
                [or].InstType = g_objScripMaster.InstType(OrdPkt.Token)
                [or].UnderlyingType = g_objScripMaster.GetUnderlyingType(OrdPkt.Token)
                [or]._ExpiryDate = CType(g_objScripMaster.GetValue(OrdPkt.Token, "Expiry"), Int32)
                If [or].StrikePrice = 0 Then
                    [or].StrikePrice = -0.01
                End If
                [or].DiscQty = 0

            End If
            [or].Qty = OrdPkt.OrdQty
            ' A negative limit is clamped to 0 and marks the order as at market, and any positive
            ' trigger marks it stop-loss. For example, limit -5 and trigger 0 give LimitPrice 0,
            ' AtMarket True and StopLoss False.
            [or].LimitPrice = Math.Max(OrdPkt.LimitPrice, 0)
            [or].TriggerPrice = OrdPkt.TrigPrice
            [or].AtMarket = OrdPkt.LimitPrice <= 0
            [or].StopLoss = OrdPkt.TrigPrice > 0

            [or].IOC = OrdPkt.IOC
            [or].ProdType = eProdType.Delivery
            [or].AfterHours = False
            ' Orders are sent as Pro, with the global client code and the user ID as requester.
            [or].ClientCode = gblVar.ClientCode
            [or].OrderRequesterCode = gblVar.UserID
            [or].ProCli = eProCli.Pro
            [or].LocalOrderTime = GetDate()

            [or].StratID = CUShort(OrdPkt.StratID)
            [or].MarketLot = g_objScripMaster.GetMarketLot(OrdPkt.Token)
            ' The NNF field comes from the user info stored for the order's segment.
            [or].NNFField = Conv2Lng(gblVar.UserInfo([or].Segment).UserInfo)
            Dim iRet As Integer = ReqPlaceOrd([or])

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Repositions every hosted button against its row's current cell bounds.
    ''' </summary>
    Private Sub UpdateBtnPosn()
        Try
            For Each btn As HostedButton In m_StopBtns
                btn.UpdatePosition()
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    '*****************************************************************
    'New routine added to find the position of the rows in cfgCS
    'which can be the entry for either the Token or User Data passed
    '*****************************************************************
    Private Function RowPosnInGrid(ByVal iToken As UInteger, Optional ByVal TokenType As eTokenType = eTokenType.Near, Optional ByVal iRowStart As Integer = 0) As Integer
        Try
            If TokenType = eTokenType.Near Then
                Return cfgCSW.FindRow(Conv2Int(iToken), iRowStart, cfgCSW.Cols(cNRTOKEN).Index, False)
            Else
                Return cfgCSW.FindRow(Conv2Int(iToken), iRowStart, cfgCSW.Cols(cFARTOKEN).Index, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Counts data rows whose caption is not a non-breaking space. For list "Main", dirty, with 4
    ''' counted rows, the title is "Main* :: [4 Scrips]". A parent container gets the same text.
    ''' </summary>
    Private Sub UpdateCaption()
        Try
            Dim strCaption As String
            Dim iCount As Integer
            With cfgCSW
                For i As Integer = .Rows.Fixed To .Rows.Count - 1
                    If .Rows(i).Caption <> Chr(160) Then
                        iCount += 1
                    End If
                Next
            End With
            Dim sText As String = m_sCSListName
            If m_bDirty Then sText &= "*"
            Me.Text = sText & " :: [" & iCount & " Scrips]"
            If Not IsNothing(Me.Parent) Then Me.Parent.Text = Me.Text
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    '*****************************************************************
    'Changes the color of the cell to red if the strategy is killed
    'by the RMS client for RMS violations.
    '*****************************************************************
    Private Sub SetStateColor(ByVal objCS As clsCalSpd, ByVal iRow As Integer)
        Try
            Dim clrBack As Color
            If objCS.StratStopped Then
                'The strategy is in the set
                clrBack = Color.Red
            Else
                clrBack = Color.DarkGreen
            End If
            cfgCSW.GetCellRange(iRow, 0).StyleNew.BackColor = clrBack
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    '=============================================================================================================================================================
End Class
