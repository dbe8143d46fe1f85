' Adds scrips (instrument tokens) to the market watch grid and keeps their rows in step with the
' scrip master. AddScrip2MW and AddScrips2MW move onto the UI thread, enforce the admin scrip
' limit, fill rows through PopulateGrid, request feeds through RequestBCastData and set m_bDirty.
' SaveExistingStockList later checks m_bDirty before offering to save the list. UpdScripData
' refreshes every row from the scrip master, while UpdExpiry swaps an expired NSEFO row for the
' current expiry token. OpenDerivChain opens a second market watch holding the future chain of the
' selected row, optionally with its options.
Option Explicit On

Imports TickerSettings
Imports PKInfrastructure
Imports ClassLibrary
Imports ClientServer
Imports ClientServer.ClientServer
Imports FormSettings
Imports GridSettings
Imports System.Text
Imports CollectionMgmt
Imports GalneVex
Imports ClientServer.ClientServer.IBc
Imports CurrencyMW
Imports xCharts
Imports xtb
Imports Microsoft.Office.Interop.Excel
Imports TechStudies
Imports AudioButtons


Partial Public Class frmMarketWatch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prompts only when m_bDirty is set, with different wording for an unnamed list that has rows
    ''' beyond the fixed header rows. On Yes the shared g_objSL is created lazily, AllTokens is
    ''' saved under m_sStockListName and the list is written to file. The extra parentheses pass
    ''' AllTokens by value. On No the list is not saved and m_bDirty is left as it was.
    ''' </summary>
    Private Sub SaveExistingStockList()
        Dim sMsg As String
        Try
            If m_bDirty Then
                sMsg = "List of Scrips in " + m_sStockListName + " StockList has changed. Do you want to save it first?"
                If m_sStockListName = "" AndAlso cfgMarketWatch.Rows.Count > cfgMarketWatch.Rows.Fixed Then
                    sMsg = "Scrips in Stock Watch is not saved. Do you want to save it first?"
                End If
                If MsgBox(sMsg, vbYesNo) = vbYes Then
                    If g_objSL Is Nothing Then g_objSL = New clsSL(m_sStkListFile, m_sDefStkList)
                    g_objSL.DialogTitle = "StockList"
                    g_objSL.ColumnName = "Stock List Name"
                    g_objSL.SaveList((AllTokens), m_sStockListName, True)
                    g_objSL.Save2File()
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds three named grid styles copied from the up, down and equal styles of m_objGS, each with
    ''' four decimals. For example 74.5 renders as 74.5000, and 0.25 renders as .2500 because the
    ''' integer part uses #.
    ''' </summary>
    Private Sub SetUpCurrStyles()
        Try
            m_UpStyleCurr = cfgMarketWatch.Styles.Add("UpStyleCurr", m_objGS.UpStyle)
            m_UpStyleCurr.Format = "#.0000"
            m_DnStyleCurr = cfgMarketWatch.Styles.Add("DnStyleCurr", m_objGS.DnStyle)
            m_DnStyleCurr.Format = "#.0000"
            m_EqStyleCurr = cfgMarketWatch.Styles.Add("EqStyleCurr", m_objGS.EqStyle)
            m_EqStyleCurr.Format = "#.0000"

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Lookup needs cash permission and adding F&amp;O needs F&amp;O. The future chain needs any of
    ''' F&amp;O, currency or commodity, and the option chain needs F&amp;O or currency. When isDART
    ''' is set, the alert, buy, sell and separator items are hidden.
    ''' </summary>
    Private Sub ChgMenuState()
        Try
            mnuScrip_Lookup.Visible = gblVar.PermitCASH
            mnuScrip_Lookup.Enabled = gblVar.PermitCASH
            mnuScrip_AddFNO.Visible = gblVar.PermitFNO
            mnuScrip_AddFNO.Enabled = gblVar.PermitFNO
            mnuScrip_FutureChain.Visible = (gblVar.PermitFNO OrElse gblVar.PermitCurr OrElse gblVar.PermitComm)
            mnuScrip_FutureChain.Enabled = (gblVar.PermitFNO OrElse gblVar.PermitCurr OrElse gblVar.PermitComm)
            mnuScrip_OptionChain.Visible = (gblVar.PermitFNO OrElse gblVar.PermitCurr)
            mnuScrip_OptionChain.Enabled = (gblVar.PermitFNO OrElse gblVar.PermitCurr)

            mnuMarketAlert.Visible = (Not gblVar.isDART)

            mnuBuy.Visible = (Not gblVar.isDART)
            mnuSell.Visible = (Not gblVar.isDART)
            mnuSep1.Visible = (Not gblVar.isDART)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Used by UpdScripData to call itself again on the UI thread.
    ''' </summary>
    Private Delegate Sub dgUpdScripData()


    ''' <summary>
    ''' Takes Object so it fits a callback signature; state must be a MktWatch, which Struct2Bytes
    ''' serializes before g_oBCast sends it. Any other type makes CType throw, and the error is only
    ''' logged.
    ''' </summary>
    Private Sub FwdBCast(ByVal state As Object)
        Try
            Dim objMW As MktWatch = CType(state, MktWatch)
            'send bcast
            g_oBCast.Send(Struct2Bytes(objMW))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub OpenDerivChain() 'Opens the future chain of the scrip on which the user has double clicked.

        Try
            ' The selected row is Selection.r1, and its token is the key passed to GetFutureChain.
            Dim grOrg As C1.Win.C1FlexGrid.Row = cfgMarketWatch.Rows(cfgMarketWatch.Selection.r1)
            Dim a_iFNOTokens() As UInt32 = g_objScripMaster.GetFutureChain(grOrg.Item(cTOKEN))

            'Get the future chain of the selected scrip.
            Dim aTokens() As UInt32 = a_iFNOTokens
            If gblPref.AddOptionsOnCtlEnter Then 'add options of the futures tokens to the new market watch if user has set this pref in terminal pref.
                ' Each future's option chain is appended after what aTokens already holds. For
                ' example, 3 futures with 10 options each grow aTokens from 3 to 13 to 23 to 33.
                ' ReDim Preserve gives aTokens a new array, so a_iFNOTokens and the loop bound
                ' keep the original future count.
                For ctr As Integer = 0 To a_iFNOTokens.Length - 1
                    Dim aOptTokens() As UInt32 = g_objScripMaster.GetOptionChain(a_iFNOTokens(ctr), -1.0F, "")
                    Dim nLen As Integer = aTokens.Length
                    ReDim Preserve aTokens(nLen + aOptTokens.Length - 1)
                    Array.Copy(aOptTokens, 0, aTokens, nLen, aOptTokens.Length)
                Next
            End If
            ' An empty chain opens no form and only informs the user.
            If aTokens.Length > 0 Then
                'Open a new frmMarketWatch form as a child form.
                Dim objNewMW As frmMarketWatch = New frmMarketWatch(0)
                ' The form is shown and parented before AddScrips2MW appends the tokens (bAppend
                ' True). Escape then closes it, it is flagged FutureChain, the add-scrip toolbar
                ' is hidden and a Right key press is sent.
                With objNewMW
                    .RestoreTokens = False
                    .MdiParent = g_objMDINeutrino
                    .ShowInTaskbar = False
                    .Show()
                    .BringToFront()
                    .AddScrips2MW(aTokens, True)
                    .CloseOnEscapeKey = True
                    .FutureChain = True
                    .tlsAddScrip.Visible = False
                    SendKeys.Send("{Right}")
                End With
            Else
                MsgBox(grOrg.Item(cSYMBOL).ToString + " is not available in FNO segment. Or scripmaster is improper")
                Return
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the descriptive columns of every row from the scrip master, moving to the UI thread
    ''' first. Rows are walked from the bottom up to the first non-fixed row, so removing a row does
    ''' not shift indexes still to be visited.
    ''' </summary>
    Public Sub UpdScripData()
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgUpdScripData(AddressOf UpdScripData))
                Return
            End If
            For iRow As Integer = cfgMarketWatch.Rows.Count - 1 To cfgMarketWatch.Rows.Fixed Step -1
                Dim grTmp As C1.Win.C1FlexGrid.Row = cfgMarketWatch.Rows(iRow)
                Dim dr() As DataRow = g_objScripMaster.GetScripData(Conv2UInt(grTmp.Item(cTOKEN)))

                If dr.Length > 0 Then
                    Dim objDR As DataRow = dr(0)
                    ' Segment and token are rewritten from the matched row. Cash rows (exchtype C)
                    ' take the symbol straight from name, others build it with GetSymbol and
                    ' g_sSymbolFormat.
                    grTmp.Item(cSEGMENT) = GetSegmentName(objDR.Item("exch").ToString, objDR.Item("exchtype").ToString, g_sSegmentFormat)
                    grTmp.Item(cTOKEN) = objDR.Item("scripcode")
                    'if category field is not available(as in saved stocklist), then do not update the category field.
                    If (dr(0).Table.Columns.IndexOf(cCATEGORY) <> -1) Then grTmp.Item(cCATEGORY) = objDR.Item(cCATEGORY)

                    If (objDR("exchtype").ToString = "C") Then  'Print the columns wchich are available in cash segments.
                        grTmp.Item(cSYMBOL) = objDR.Item("name")
                        grTmp.Item(cSERIES) = objDR.Item("series")
                        grTmp.Item(cGROUP) = objDR.Item(cGROUP)
                        grTmp.Item(cHAIRCUT) = objDR.Item(cHAIRCUT)
                    Else  'Print the columns which are available in derv segments
                        grTmp.Item(cSYMBOL) = g_objScripMaster.GetSymbol(objDR, g_sSymbolFormat)
                        ' Derivative cells are set only when the grid has that column. An expiry
                        ' of 0 leaves the cell untouched; otherwise N2D converts it and it is
                        ' shown as ddMMMyy.
                        If cfgMarketWatch.Cols.IndexOf(cEXPIRY) <> -1 AndAlso CType(objDR.Item(cEXPIRY), UInt32) <> 0 Then
                            grTmp.Item(cEXPIRY) = N2D(CType(objDR.Item(cEXPIRY), UInt32)).ToString("ddMMMyy")
                        End If
                        If cfgMarketWatch.Cols.IndexOf(cSTRIKEPRICE) <> -1 Then grTmp.Item(cSTRIKEPRICE) = objDR.Item(cSTRIKEPRICE)
                        If cfgMarketWatch.Cols.IndexOf(cINSTTYPE) <> -1 Then
                            ' A CPTYPE of XX is shown as FUT.
                            If objDR.Item("CPTYPE").ToString <> "XX" Then
                                grTmp.Item(cINSTTYPE) = objDR.Item("CPTYPE")
                            Else
                                grTmp.Item(cINSTTYPE) = "FUT"
                            End If
                        End If
                        If cfgMarketWatch.Cols.IndexOf(cMKTTYPE) <> -1 Then grTmp.Item(cMKTTYPE) = objDR.Item("CmdtyGrp")
                    End If

                Else 'some unexpected error eg, scripmaster hasn't been downloaded, local database in autostart has something, unhandled error
                    'if scrip is not expired don't delete it from the grid(THIS PREMISE MAY BE WRONG)
                    If Conv2Str(grTmp.Item(cSEGMENT)) = ExchSegment.NSEFO.ToString AndAlso _
                       dt2secs(Conv2Date(grTmp.Item(cEXPIRY))) < dt2secs(GetDate) Then
                        ' Only NSEFO rows whose expiry is before today are dropped; rows of other
                        ' segments without scrip master data stay.
                        cfgMarketWatch.Rows.Remove(grTmp.Index)
                    End If
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Works only on an NSEFO row whose expiry is before today, asking GetCurrExpToken for the
    ''' current token of its symbol; a result of 0 does nothing. The old row becomes the current row
    ''' before the add. It is removed only when RowPosnInMW then finds the new token, so a failed
    ''' add keeps the expired row.
    ''' </summary>
    Private Sub UpdExpiry(ByVal gr As C1.Win.C1FlexGrid.Row)
        Try
            If (Conv2Str(gr.Item(cSEGMENT)) = ExchSegment.NSEFO.ToString AndAlso dt2secs(Conv2Date(gr.Item(cEXPIRY))) < dt2secs(GetDate())) Then
                Dim iToken As UInt32 = g_objScripMaster.GetCurrExpToken(Conv2Str(gr.Item(cSYMBOL)))
                If iToken > 0 Then
                    'Try to add the new scrip to the marketwatch
                    cfgMarketWatch.Row = gr.Index
                    AddScrip2MW(iToken)
                    If RowPosnInMW(iToken) <> -1 Then cfgMarketWatch.Rows.Remove(gr.Index)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgAddScrip2MW(ByVal iToken As UInt32)
    ''' <summary>
    ''' Adds one token, calling itself again on the UI thread when needed; token 0 is ignored. The
    ''' limit counts rows in all market watch windows through GetMWScrips, and a negative
    ''' MaxMWScrips turns the check off. For example, with a limit of 50 and 50 rows open, the add
    ''' is refused.
    ''' </summary>
    Public Sub AddScrip2MW(ByVal iToken As UInt32)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgAddScrip2MW(AddressOf AddScrip2MW), iToken)
                Return
            End If
            If iToken = 0 Then Exit Sub
            If gblVar.MaxMWScrips >= 0 AndAlso GetMWScrips() >= gblVar.MaxMWScrips Then
                MsgBox("The maximum no of scrips that you can add to market watch is set by Admin to " & gblVar.MaxMWScrips, MsgBoxStyle.Information, "Request Denied")
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            Dim iRow As Integer = RowPosnInMW(iToken) 'find the row position where the token's data is to be entered.
            If iRow = -1 Then 'if token is not already present, then populate its details.
                Dim dr() As DataRow = g_objScripMaster.GetScripData(iToken)
                'if more than one data_row is available then there is some problem with scripmaster, since there cannot
                'be two matching rows. Hence only the first row is passed.
                If dr.Length > 1 Then ReDim Preserve dr(0)
                ' With no scrip master row, the token-only PopulateGrid overload fills the row.
                If dr.Length > 0 Then
                    Me.PopulateGrid(dr, False)  'populate grid with details of the token.
                Else
                    Me.PopulateGrid(iToken)
                End If

                'Sending the Request
                '*******************
                RequestBCastData(iToken)
                ' Only a new row marks the list dirty and updates the caption; an existing token
                ' just becomes the current row.
                m_bDirty = True
                Me.UpdateCaption()
            Else
                cfgMarketWatch.Row = iRow
            End If

            'Add symbol to friend form ticker
            If Not IsNothing(g_objFrmTicker) Then g_objFrmTicker.AddToken(iToken)

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts non-fixed rows of every market watch. Under MDINeutrino it scans all MDI children;
    ''' otherwise it checks the first control of each tab in the frmTabsMW parent. After a logged
    ''' exception the function returns 0.
    ''' </summary>
    Private Function GetMWScrips() As Integer
        Try
            Dim iScrips As Integer = 0
            If TypeOf Me.ParentForm Is MDINeutrino Then
                Dim objForms() As Form = g_objMDINeutrino.MdiChildren
                For Each objForm As Form In objForms
                    If TypeOf objForm Is frmMarketWatch Then
                        Dim objMW As frmMarketWatch = CType(objForm, frmMarketWatch)
                        iScrips += (objMW.cfgMarketWatch.Rows.Count - objMW.cfgMarketWatch.Rows.Fixed)
                    End If
                Next
            Else
                Dim objFrm As frmTabsMW = CType(Me.ParentForm, frmTabsMW)
                For Each tb As TabPage In objFrm.tabForms.TabPages
                    If TypeOf tb.Controls(0) Is frmMarketWatch Then
                        Dim objMW As frmMarketWatch = CType(tb.Controls(0), frmMarketWatch)
                        iScrips += (objMW.cfgMarketWatch.Rows.Count - objMW.cfgMarketWatch.Rows.Fixed)
                    End If
                Next
            End If
            Return iScrips
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Private Delegate Sub dgAddScrips2MW(ByVal aTokens() As UInt32, ByVal bAppend As Boolean, ByVal bWasDirty As Boolean)
    ''' <summary>
    ''' Adds a batch after moving onto the UI thread. The limit here counts only this grid plus the
    ''' whole incoming array, including zeros and tokens already present. For example, with a limit
    ''' of 100, 90 rows and 15 incoming tokens are refused even if 10 of them are already in the
    ''' grid.
    ''' </summary>
    Public Sub AddScrips2MW(ByVal aTokens() As UInt32, Optional ByVal bAppend As Boolean = False, Optional ByVal bWasDirty As Boolean = False)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgAddScrips2MW(AddressOf AddScrips2MW), aTokens, bAppend, bWasDirty)
                Return
            End If

            ' Records whether only fixed rows existed before the add, which decides how dirtiness
            ' is set below.
            Dim bWasBlank As Boolean = cfgMarketWatch.Rows.Count = cfgMarketWatch.Rows.Fixed
            If gblVar.MaxMWScrips >= 0 AndAlso (cfgMarketWatch.Rows.Count - cfgMarketWatch.Rows.Fixed + aTokens.Length) > gblVar.MaxMWScrips Then
                MsgBox("The maximum no of scrips that you can add to market watch is set by Admin to " & gblVar.MaxMWScrips, MsgBoxStyle.Information, "Request Denied")
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            Dim sb As StringBuilder = New StringBuilder
            Dim bDirty As Boolean = False
            Dim aPortTokens() As UInt32 = GetTokens() 'get the array of symbols that already exist in portfolio.
            For Each iToken As UInt32 In aTokens  'remove the symbols that are already present.
                ' Zero tokens and tokens already in the grid are skipped, and the rest are joined
                ' into a comma list. For example, tokens 0, 22 and 17, with 17 present, give
                ' "22,", which the trim below turns into "22".
                If iToken > 0 AndAlso Array.IndexOf(aPortTokens, iToken) = -1 Then
                    sb.Append(iToken & ",")
                End If
            Next
            Dim sToken As String = sb.ToString
            If sToken.EndsWith(",") Then sToken = sToken.Substring(0, sToken.Length - 1)
            If sToken.Length > 0 Then
                Dim astrToken() As String = sToken.Split(",")
                ' The list is parsed back with Str2UInt and fetched from the scrip master as one
                ' table. Grid redraw stays off until every row is placed.
                Dim aiToken() As UInt32 = Array.ConvertAll(Of String, UInt32)(astrToken, AddressOf Str2UInt)
                cfgMarketWatch.Redraw = False
                Dim objDT As System.Data.DataTable = g_objScripMaster.GetScripDT(aiToken)

                For Each token As UInt32 In aiToken
                    'Insert the f&o separator . ODIN separator should have higher priority i.e. it should be earlier than the NFO -separator
                    If token >= 999999500 AndAlso g_objScripMaster.GetScripData(token).Length = 0 Then
                        m_RowSepID_ODIN = Math.Max(m_RowSepID_ODIN, token)
                        InsertSeparator(cfgMarketWatch.Rows.Count, True)
                    ElseIf token >= 999999000 AndAlso g_objScripMaster.GetScripData(token).Length = 0 Then
                        m_RowSepID = Math.Max(m_RowSepID, token)
                        InsertSeparator(cfgMarketWatch.Rows.Count, False)
                    Else
                        ' A real scrip is found in the fetched table by Scripcode; a token with no
                        ' row adds nothing to the grid.
                        Dim dr() As DataRow = objDT.Select("Scripcode=" & token)
                        If (dr.Length > 0) Then   'populate grid with details of the token.
                            PopulateGrid(dr, bAppend)
                        Else
                            'REMOVED THE NORMAL PASSIVE SCRIP ADDING MECHANISM AS IT IS PROBABLY GOING TO CAUSE STOCKLISTS CONTAINING EXPIRED SCRIPS TO BE DESTROYED
                        End If
                        ' Into a blank grid the caller's bWasDirty is kept, so loading a saved
                        ' list with False leaves it clean; adding to a grid that had rows always
                        ' makes it dirty. A batch of separators only leaves bDirty False.
                        If bWasBlank Then
                            bDirty = bWasDirty
                        Else
                            bDirty = True
                        End If
                        cfgMarketWatch.Col = cfgMarketWatch.Cols(cTOKEN).Index  'scroll down to trigger a scripinfo request from periodic data thread
                    End If
                Next
                cfgMarketWatch.Redraw = True

                'request for feeds and data.
                RequestBCastData(aiToken)
                ' Feeds were requested for the whole parsed array, separators included. m_bDirty
                ' is then replaced, not combined, with bDirty.
                m_bDirty = bDirty
                Me.UpdateCaption()
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
